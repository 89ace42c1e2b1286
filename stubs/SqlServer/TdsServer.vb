' Stand-in for the Microsoft SQL Server that holds the IXRORIO and SMS catalogs (reached with System.Data.SqlClient):
' a TDS 7.4 listener on 127.0.0.1 (port from the command line, default 14330) that runs SQL batches and
' sp_executesql calls on the SQLite file <data>/<catalog>.sdf through the System.Data.SqlServerCe stand-in.
Module TdsServer
    ''' <summary>
    ''' Runs as its own program: each accepted TCP client gets a Session on a background thread. The
    ''' Session reads TDS messages, answers pre-login and login, and runs batches, sp_executesql
    ''' calls and begin, commit and rollback requests on one connection opened for the login's
    ''' catalog. Catalog files are created under CreateLock, so two first logins do not both build
    ''' the same file.
    ''' </summary>
    Public Root As String, DataDir As String
    ReadOnly CreateLock As New Object

    Sub Main(args As String())
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until d.Parent Is Nothing OrElse Directory.Exists(Path.Combine(d.FullName, "stubs"))
            d = d.Parent
        Loop
        Root = d.FullName
        DataDir = If(Environment.GetEnvironmentVariable("RENVETEC_DATA"), Path.Combine(Root, ".data"))
        Dim l As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 14330))
        l.Start()
        Console.WriteLine("SQL Server stand-in on " & l.LocalEndpoint.ToString() & ", data in " & DataDir)
        Do
            Dim s As New Session(l.AcceptTcpClient())
            Dim t As New Threading.Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ' Opens <data>/<catalog>.sdf; a missing file is made from stubs/sql/<catalog>.sql and <catalog>-sample.sql.
    Function OpenCatalog(catalog As String) As DbConnection
        Dim f = Path.Combine(DataDir, catalog & ".sdf")
        SyncLock CreateLock
            If Not File.Exists(f) Then
                Directory.CreateDirectory(DataDir)
                Using e As New SqlCeEngine("Data Source=" & f) : e.CreateDatabase() : End Using
                Try
                    Using c As New SqlCeConnection("Data Source=" & f)
                        c.Open()
                        For Each script In {catalog & ".sql", catalog & "-sample.sql"}
                            Dim p = Path.Combine(Root, "stubs", "sql", script)
                            If Not File.Exists(p) Then Continue For
                            For Each part In Regex.Split(File.ReadAllText(p), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                                If part.Trim() = "" Then Continue For
                                Using cmd = c.CreateCommand()
                                    cmd.CommandText = part
                                    cmd.ExecuteNonQuery()
                                End Using
                            Next
                        Next
                    End Using
                Catch
                    File.Delete(f)
                    Throw
                End Try
            End If
        End SyncLock
        Dim cn As New SqlCeConnection("Data Source=" & f)
        cn.Open()
        Return cn
    End Function
End Module

Class Session
    ReadOnly Client As TcpClient, Net As NetworkStream
    Dim PacketSize As Integer = 4096, Conn As DbConnection, Tx As DbTransaction, Status As Byte
    Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}   ' Latin1_General_CI_AS
    Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Shared ReadOnly Base As New DateTime(1900, 1, 1)

    Sub New(c As TcpClient)
        Client = c : Net = c.GetStream()
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Byte, msg = ReadMessage(type)
                If msg Is Nothing Then Exit Do
                ' Either reset flag (0x08 or 0x10) only rolls back an open transaction here. A
                ' real SQL Server resets the whole session state, and keeps the transaction when
                ' the skip-transaction flag (0x10) is set.
                If (Status And &H18) <> 0 AndAlso Tx IsNot Nothing Then Tx.Rollback() : Tx = Nothing  ' reset connection
                Dim r As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
                Dim w As New BinaryWriter(New MemoryStream(), Encoding.Unicode)
                Select Case type
                    Case 18 : PreLogin(w)
                    Case 16 : Login(r, w)
                    Case 1 : SkipHeaders(r) : Execute(Encoding.Unicode.GetString(msg, CInt(r.BaseStream.Position), msg.Length - CInt(r.BaseStream.Position)), Nothing, False, w)
                    Case 3 : SkipHeaders(r) : Rpc(r, w)
                    Case 14 : SkipHeaders(r) : TransactionRequest(r, w)
                    ' An attention is acknowledged at once with DONE_ATTN. Each request here runs
                    ' to completion before the next message is read, so nothing is cancelled,
                    ' whereas a real server stops the running request.
                    Case 6 : Done(w, &HFD, &H20, 0, 0)
                    Case Else : Failure(w, "Unsupported TDS packet type " & type, &HFD)
                End Select
                Send(CType(w.BaseStream, MemoryStream).ToArray())
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.WriteLine(ex)
        Finally
            If Conn IsNot Nothing Then Conn.Dispose()
            Client.Close()
        End Try
    End Sub

    ' ---- packets ----
    Function ReadMessage(ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream, h(7) As Byte
        Do
            If Not ReadFull(h, 8) Then Return Nothing
            type = h(0) : Status = h(1)
            Dim body(h(2) * 256 + h(3) - 9) As Byte
            If Not ReadFull(body, body.Length) Then Return Nothing
            ms.Write(body, 0, body.Length)
        Loop Until (h(1) And 1) = 1
        Return ms.ToArray()
    End Function

    Function ReadFull(b As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = Net.Read(b, got, n - got)
            If k <= 0 Then Return False
            got += k
        End While
        Return True
    End Function

    Sub Send(data As Byte())
        Dim max = PacketSize - 8, pos = 0, id = 1
        Do
            Dim n = Math.Min(max, data.Length - pos), last = pos + n >= data.Length
            Dim p(n + 7) As Byte
            p(0) = 4 : p(1) = If(last, CByte(1), CByte(0)) : p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And 255)
            p(6) = CByte(id And 255)
            Array.Copy(data, pos, p, 8, n)
            Net.Write(p, 0, p.Length)
            pos += n : id += 1
        Loop Until pos >= data.Length
    End Sub

    ' ---- login ----
    Sub PreLogin(w As BinaryWriter)
        ' options VERSION(6) ENCRYPTION(1)=ENCRYPT_NOT_SUP INSTOPT(1) MARS(1); offsets/lengths are big-endian
        w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                            11, 0, 8, &H34, 0, 0, 2, 0, 0})
    End Sub

    Sub Login(r As BinaryReader, w As BinaryWriter)
        ' Only the database name is read from the LOGIN7 record. User name and password are never
        ' checked, unlike on a real SQL Server.
        r.BaseStream.Position = 8
        Dim size = r.ReadInt32()
        r.BaseStream.Position = 68
        Dim off = r.ReadUInt16(), len = r.ReadUInt16()
        r.BaseStream.Position = off
        Dim catalog = New String(r.ReadChars(len))
        ' An empty database name picks master here, where a real server would use the login's
        ' default database.
        If catalog = "" Then catalog = "master"
        Try
            Conn = OpenCatalog(catalog)
        Catch ex As Exception
            Failure(w, "Cannot open database """ & catalog & """ requested by the login. " & ex.Message, &HFD, 4060)
            Return
        End Try
        EnvChange(w, 1, BVar(catalog), BVar("master"))
        EnvChange(w, 7, BVarBytes(Collation), BVarBytes({}))
        Dim name = BVar("Microsoft SQL Server")
        w.Write(CByte(&HAD)) : w.Write(CUShort(10 + name.Length))
        w.Write(New Byte() {1, &H74, 0, 0, 4}) : w.Write(name) : w.Write(New Byte() {11, 0, 8, &H34})
        If size >= 512 AndAlso size <= 32767 Then
            EnvChange(w, 4, BVar(size.ToString()), BVar(PacketSize.ToString()))
            PacketSize = size
        End If
        Done(w, &HFD, 0, 0, 0)
    End Sub

    ' ---- requests ----
    Shared Sub SkipHeaders(r As BinaryReader)
        Dim total = r.ReadInt32()
        r.BaseStream.Position += total - 4
    End Sub

    Sub Rpc(r As BinaryReader, w As BinaryWriter)
        Dim nameLen = r.ReadUInt16(), proc As String
        proc = If(nameLen = &HFFFF, If(r.ReadUInt16() = 10, "sp_executesql", "procedure"), New String(r.ReadChars(nameLen)))
        r.ReadUInt16()
        Dim ps As New List(Of KeyValuePair(Of String, Object))
        While r.BaseStream.Position < r.BaseStream.Length
            Dim pname = New String(r.ReadChars(r.ReadByte()))
            r.ReadByte()
            ps.Add(New KeyValuePair(Of String, Object)(pname, ReadValue(r)))
        End While
        ' Only sp_executesql runs, where a real server runs any stored procedure by name. Its
        ' second parameter, the declaration list, is skipped without being checked.
        If Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) OrElse ps.Count = 0 Then
            Failure(w, "Only sp_executesql is supported, not " & proc, &HFE) : Return
        End If
        Execute(CStr(ps(0).Value), ps.Skip(2), True, w)
    End Sub

    Sub TransactionRequest(r As BinaryReader, w As BinaryWriter)
        ' Every transaction gets the same descriptor, 1, where a real server hands out a distinct
        ' one per transaction. Only begin (5), commit (7) and rollback (8) are served, so save
        ' points and other requests fail.
        Dim kind = r.ReadUInt16(), desc = BitConverter.GetBytes(1L)
        Try
            Select Case kind
                Case 5 : Tx = Conn.BeginTransaction() : EnvChange(w, 8, BVarBytes(desc), BVarBytes({}))
                Case 7, 8
                    If Tx IsNot Nothing Then
                        If kind = 7 Then Tx.Commit() Else Tx.Rollback()
                    End If
                    Tx = Nothing
                    EnvChange(w, If(kind = 7, 9, 10), BVarBytes({}), BVarBytes(desc))
                Case Else : Throw New NotSupportedException("Transaction request " & kind & " is not supported")
            End Select
            Done(w, &HFD, 0, 0, 0)
        Catch ex As Exception
            Failure(w, ex.Message, &HFD)
        End Try
    End Sub

    Sub Execute(sql As String, ps As IEnumerable(Of KeyValuePair(Of String, Object)), rpc As Boolean, w As BinaryWriter)
        Dim inner = If(rpc, &HFF, &HFD), hadResult = False
        If sql.Trim() = "" Then sql = "SELECT 1 WHERE 1 = 0"
        Try
            Using cmd = Conn.CreateCommand()
                cmd.CommandText = sql
                cmd.Transaction = Tx
                If ps IsNot Nothing Then
                    For Each p In ps
                        Dim q = cmd.CreateParameter()
                        q.ParameterName = p.Key
                        q.Value = If(p.Value, DBNull.Value)
                        cmd.Parameters.Add(q)
                    Next
                End If
                Dim affected As Integer
                Using rd = cmd.ExecuteReader()
                    Do
                        If rd.FieldCount > 0 Then
                            Dim n = WriteResult(rd, w)
                            Done(w, inner, &H11, &HC1, n)
                            hadResult = True
                        End If
                    Loop While rd.NextResult()
                    rd.Close()
                    affected = rd.RecordsAffected
                End Using
                If affected > 0 OrElse (affected = 0 AndAlso Not hadResult) Then
                    Done(w, inner, If(rpc, &H11, &H10), &HC3, affected)
                ElseIf rpc OrElse Not hadResult Then
                    Done(w, inner, If(rpc, 1, 0), 0, 0)
                Else
                    ' last DONE of a batch must not say MORE: rewrite the status of the DONE just written
                    w.BaseStream.Position -= 12 : w.Write(CUShort(&H10)) : w.BaseStream.Position += 10
                End If
            End Using
            If rpc Then
                w.Write(CByte(&H79)) : w.Write(0)
                Done(w, &HFE, 0, 0, 0)
            End If
        Catch ex As Exception
            Failure(w, ex.Message, If(rpc, &HFE, &HFD))
        End Try
    End Sub

    ' ---- result sets ----
    Structure Col
        Public Name As String, Kind As TypeCode, Size As Integer, Scale As Integer, Big As Boolean, IsGuid As Boolean
    End Structure

    Function WriteResult(rd As DbDataReader, w As BinaryWriter) As Integer
        Dim n = rd.FieldCount, rows As New List(Of Object())
        While rd.Read()
            Dim v(n - 1) As Object
            rd.GetValues(v)
            rows.Add(v)
        End While
        Dim cols(n - 1) As Col
        For i = 0 To n - 1
            Dim t = rd.GetFieldType(i)
            If t Is Nothing OrElse t Is GetType(Object) Then
                Dim sample = rows.Select(Function(x) x(i)).FirstOrDefault(Function(x) Not IsDBNull(x) AndAlso x IsNot Nothing)
                t = If(sample Is Nothing, GetType(String), sample.GetType())
            End If
            cols(i) = Classify(rd.GetName(i), t, rows, i)
        Next
        w.Write(CByte(&H81)) : w.Write(CUShort(n))
        For Each c In cols
            w.Write(0) : w.Write(CUShort(9))
            Select Case c.Kind
                Case TypeCode.Boolean : w.Write(New Byte() {&H68, 1})
                Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64 : w.Write(New Byte() {&H26, CByte(c.Size)})
                Case TypeCode.Single, TypeCode.Double : w.Write(New Byte() {&H6D, CByte(c.Size)})
                ' Decimals always go out with precision 38 and the largest scale seen in the
                ' column's values. A real server sends the column's declared precision and scale.
                Case TypeCode.Decimal : w.Write(New Byte() {&H6A, 17, 38, CByte(c.Scale)})
                Case TypeCode.DateTime : w.Write(If(c.Big, New Byte() {&H2A, 7}, New Byte() {&H6F, 8}))
                Case TypeCode.Object
                    If c.IsGuid Then w.Write(New Byte() {&H24, 16}) Else w.Write(CByte(&HA5)) : w.Write(If(c.Big, &HFFFFUS, 8000US))
                Case Else : w.Write(CByte(&HE7)) : w.Write(If(c.Big, &HFFFFUS, 8000US)) : w.Write(Collation)
            End Select
            w.Write(BVar(c.Name))
        Next
        For Each row In rows
            w.Write(CByte(&HD1))
            For i = 0 To n - 1
                WriteValue(w, cols(i), row(i))
            Next
        Next
        Return rows.Count
    End Function

    Shared Function Classify(name As String, t As Type, rows As List(Of Object()), i As Integer) As Col
        Dim c As New Col With {.Name = name, .Kind = Type.GetTypeCode(t)}
        Select Case c.Kind
            Case TypeCode.Boolean : c.Size = 1
            Case TypeCode.Byte : c.Size = 1
            Case TypeCode.SByte, TypeCode.Int16 : c.Kind = TypeCode.Int16 : c.Size = 2
            Case TypeCode.UInt16, TypeCode.Int32 : c.Kind = TypeCode.Int32 : c.Size = 4
            Case TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : c.Kind = TypeCode.Int64 : c.Size = 8
            Case TypeCode.Single : c.Size = 4
            Case TypeCode.Double : c.Size = 8
            Case TypeCode.Decimal, TypeCode.DateTime
            Case TypeCode.Object
                c.IsGuid = t Is GetType(Guid)
                If Not c.IsGuid AndAlso t IsNot GetType(Byte()) Then c.Kind = TypeCode.String
            Case Else : c.Kind = TypeCode.String
        End Select
        ' check every value converts; a column whose values do not fit its declared type goes out as text
        For Each row In rows
            Dim v = row(i)
            If IsDBNull(v) OrElse v Is Nothing Then Continue For
            Try
                Select Case c.Kind
                    Case TypeCode.Decimal : c.Scale = Math.Max(c.Scale, (Decimal.GetBits(Convert.ToDecimal(v, Invariant))(3) >> 16) And 255)
                    Case TypeCode.DateTime
                        Dim d = Convert.ToDateTime(v, Invariant)
                        If d.Year < 1753 Then c.Big = True
                    Case TypeCode.String : If Convert.ToString(v, Invariant).Length > 4000 Then c.Big = True
                    Case TypeCode.Object
                        If c.IsGuid Then
                            If Not TypeOf v Is Guid Then v = New Guid(v.ToString())
                        ElseIf CType(v, Byte()).Length > 8000 Then
                            c.Big = True
                        End If
                    Case Else : Convert.ChangeType(v, c.Kind, Invariant)
                End Select
                row(i) = v
            Catch ex As Exception When c.Kind <> TypeCode.String
                Return Classify(name, GetType(String), rows, i)
            End Try
        Next
        Return c
    End Function

    Shared ReadOnly Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Shared Sub WriteValue(w As BinaryWriter, c As Col, v As Object)
        Dim isNull = IsDBNull(v) OrElse v Is Nothing
        Select Case c.Kind
            Case TypeCode.String, TypeCode.Object
                If c.IsGuid Then
                    If isNull Then w.Write(CByte(0)) Else w.Write(CByte(16)) : w.Write(If(TypeOf v Is Guid, CType(v, Guid), New Guid(v.ToString())).ToByteArray())
                    Return
                End If
                Dim b = If(isNull, Nothing, If(c.Kind = TypeCode.String, Encoding.Unicode.GetBytes(Convert.ToString(v, Invariant)), CType(v, Byte())))
                If Not c.Big Then
                    If isNull Then w.Write(&HFFFFUS) Else w.Write(CUShort(b.Length)) : w.Write(b)
                ElseIf isNull Then
                    w.Write(-1L)
                Else
                    w.Write(CLng(b.Length))
                    If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                    w.Write(0)
                End If
                Return
        End Select
        If isNull Then w.Write(CByte(0)) : Return
        Select Case c.Kind
            Case TypeCode.Boolean : w.Write(CByte(1)) : w.Write(If(Convert.ToBoolean(v), CByte(1), CByte(0)))
            Case TypeCode.Byte : w.Write(CByte(1)) : w.Write(Convert.ToByte(v))
            Case TypeCode.Int16 : w.Write(CByte(2)) : w.Write(Convert.ToInt16(v))
            Case TypeCode.Int32 : w.Write(CByte(4)) : w.Write(Convert.ToInt32(v))
            Case TypeCode.Int64 : w.Write(CByte(8)) : w.Write(Convert.ToInt64(v))
            Case TypeCode.Single : w.Write(CByte(4)) : w.Write(Convert.ToSingle(v))
            Case TypeCode.Double : w.Write(CByte(8)) : w.Write(Convert.ToDouble(v))
            Case TypeCode.Decimal
                Dim d = Convert.ToDecimal(v, Invariant), bits = Decimal.GetBits(d)
                Dim m = (New BigInteger(CUInt(bits(2))) << 64) + (New BigInteger(CUInt(bits(1))) << 32) + New BigInteger(CUInt(bits(0)))
                m *= BigInteger.Pow(10, c.Scale - ((bits(3) >> 16) And 255))
                Dim mb(15) As Byte, raw = m.ToByteArray()
                Array.Copy(raw, mb, Math.Min(16, raw.Length))
                w.Write(CByte(17)) : w.Write(If(d < 0, CByte(0), CByte(1))) : w.Write(mb)
            Case TypeCode.DateTime
                Dim d = Convert.ToDateTime(v, Invariant)
                If c.Big Then
                    Dim t = BitConverter.GetBytes(d.TimeOfDay.Ticks), dd = BitConverter.GetBytes(CInt((d.Date - DateTime.MinValue).TotalDays))
                    w.Write(CByte(8)) : w.Write(t, 0, 5) : w.Write(dd, 0, 3)
                Else
                    Dim days = CInt((d.Date - Base).TotalDays), ticks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                    If ticks >= 25920000 Then ticks = 0 : days += 1
                    w.Write(CByte(8)) : w.Write(days) : w.Write(CUInt(ticks))
                End If
        End Select
    End Sub

    ' ---- parameter values (TYPE_INFO + value of an RPC parameter) ----
    Shared Function ReadValue(r As BinaryReader) As Object
        Dim t = r.ReadByte()
        Select Case t
            Case &H30 : Return r.ReadByte()
            Case &H32 : Return r.ReadByte() <> 0
            Case &H34 : Return r.ReadInt16()
            Case &H38 : Return r.ReadInt32()
            Case &H7F : Return r.ReadInt64()
            Case &H3B : Return r.ReadSingle()
            Case &H3E : Return r.ReadDouble()
            Case &H3C : Return Fixed(t, r.ReadBytes(8))
            Case &H7A : Return Fixed(t, r.ReadBytes(4))
            Case &H3D : Return Fixed(t, r.ReadBytes(8))
            Case &H3A : Return Fixed(t, r.ReadBytes(4))
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                r.ReadByte()
                Dim n = r.ReadByte()
                Return If(n = 0, Nothing, Fixed(t, r.ReadBytes(n)))
            Case &H6A, &H6C, &H37, &H3F
                r.ReadByte() : r.ReadByte()
                Dim scale = r.ReadByte(), n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim sign = r.ReadByte(), m = r.ReadBytes(n - 1)
                ReDim Preserve m(15)
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), sign = 0, scale)
            Case &H28, &H29, &H2A, &H2B
                Dim scale = If(t = &H28, 0, r.ReadByte()), n = r.ReadByte()
                If n = 0 Then Return Nothing
                Dim b = r.ReadBytes(n), tl = If(t = &H28, 0, If(scale <= 2, 3, If(scale <= 4, 4, 5)))
                Dim tm(7) As Byte, dt(7) As Byte
                Array.Copy(b, tm, tl)
                Dim ticks = BitConverter.ToInt64(tm, 0) * CLng(Math.Pow(10, 7 - scale))
                If t = &H29 Then Return New TimeSpan(ticks)
                Array.Copy(b, tl, dt, 0, 3)
                Dim d = DateTime.MinValue.AddDays(BitConverter.ToInt32(dt, 0)).AddTicks(ticks)
                If t = &H2B Then d = d.AddMinutes(BitConverter.ToInt16(b, tl + 3))   ' stored as UTC; keep local wall time
                Return d
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF
                Dim max = r.ReadUInt16()
                If t = &HA7 OrElse t = &HAF OrElse t = &HE7 OrElse t = &HEF Then r.ReadBytes(5)
                Dim b As Byte()
                If max = &HFFFF Then
                    b = ReadPlp(r)
                Else
                    Dim n = r.ReadUInt16()
                    b = If(n = &HFFFF, Nothing, r.ReadBytes(n))
                End If
                Return Bytes(t, b)
            Case &H23, &H63, &H22
                r.ReadInt32()
                If t <> &H22 Then r.ReadBytes(5)
                Dim n = r.ReadInt32()
                Return Bytes(t, If(n = -1, Nothing, r.ReadBytes(n)))
            Case Else : Throw New NotSupportedException("Parameter type 0x" & t.ToString("X2") & " is not supported")
        End Select
    End Function

    Shared Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = r.ReadInt32()
            If n = 0 Then Return ms.ToArray()
            ms.Write(r.ReadBytes(n), 0, n)
        Loop
    End Function

    Shared Function Bytes(t As Byte, b As Byte()) As Object
        If b Is Nothing Then Return Nothing
        If t = &HE7 OrElse t = &HEF OrElse t = &H63 Then Return Encoding.Unicode.GetString(b)
        If t = &HA7 OrElse t = &HAF OrElse t = &H23 Then Return Latin1.GetString(b)
        Return b
    End Function

    Shared Function Fixed(t As Byte, b As Byte()) As Object
        Select Case t
            Case &H24 : Return New Guid(b)
            Case &H68 : Return b(0) <> 0
            Case &H26
                Select Case b.Length
                    Case 1 : Return b(0)
                    Case 2 : Return BitConverter.ToInt16(b, 0)
                    Case 4 : Return BitConverter.ToInt32(b, 0)
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case &H6D : Return If(b.Length = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H3C, &H7A, &H6E
                If b.Length = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
            Case Else ' datetime / smalldatetime
                If b.Length = 4 Then Return Base.AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return Base.AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
        End Select
    End Function

    ' ---- tokens ----
    Shared Function BVar(s As String) As Byte()
        Dim b = Encoding.Unicode.GetBytes(s), o(b.Length) As Byte
        o(0) = CByte(s.Length) : b.CopyTo(o, 1)
        Return o
    End Function

    Shared Function BVarBytes(b As Byte()) As Byte()
        Dim o(b.Length) As Byte
        o(0) = CByte(b.Length) : b.CopyTo(o, 1)
        Return o
    End Function

    Shared Sub EnvChange(w As BinaryWriter, type As Byte, nv As Byte(), ov As Byte())
        w.Write(CByte(&HE3)) : w.Write(CUShort(1 + nv.Length + ov.Length)) : w.Write(type) : w.Write(nv) : w.Write(ov)
    End Sub

    Shared Sub Done(w As BinaryWriter, token As Integer, status As Integer, cmd As Integer, count As Long)
        w.Write(CByte(token)) : w.Write(CUShort(status)) : w.Write(CUShort(cmd)) : w.Write(count)
    End Sub

    ' SQL error (class 16) followed by DONE with DONE_ERROR, so SqlClient raises a SqlException
    Shared Sub Failure(w As BinaryWriter, message As String, doneToken As Integer, Optional number As Integer = 50000)
        Dim msg = Encoding.Unicode.GetBytes(message), srv = BVar("RENVETEC"), proc = BVar("")
        w.Write(CByte(&HAA)) : w.Write(CUShort(4 + 1 + 1 + 2 + msg.Length + srv.Length + proc.Length + 4))
        ' Every error carries state 1 and class 16, and number 50000 unless one is given. A real
        ' server reports the number and severity of the specific error.
        w.Write(number) : w.Write(CByte(1)) : w.Write(CByte(16))
        w.Write(CUShort(message.Length)) : w.Write(msg) : w.Write(srv) : w.Write(proc) : w.Write(1)
        Done(w, doneToken, 2, 0, 0)
    End Sub
End Class
