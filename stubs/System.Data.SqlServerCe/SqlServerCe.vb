' Stand-in for SQL Server Compact's System.Data.SqlServerCe (SqlCeConnection, SqlCeCommand, SqlCeParameter(Collection),
' SqlCeDataReader, SqlCeDataAdapter, SqlCeTransaction, SqlCeException, SqlCeEngine, SqlCeRemoteDataAccess).
' The database file is a SQLite file used through Mono.Data.Sqlite; SqlTranslator turns SQL CE / T-SQL into SQLite SQL.
Imports System.IO

Namespace System.Data.SqlServerCe

    Public Class SqlCeException
        Inherits DbException
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public NotInheritable Class SqlCeConnection
        Inherits DbConnection

        Private _connStr As String = ""
        Friend Inner As SqliteConnection
        Friend ActiveTx As SqlCeTransaction
        Private _schema As Dictionary(Of String, Dictionary(Of String, String))

        Shared Sub New()
            SqlFunctions.Register()
        End Sub
        Public Sub New(connectionString As String)
            _connStr = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _connStr
            End Get
            Set(value As String)
                _connStr = If(value, "")
            End Set
        End Property

        ''' <summary>The file named by "data source" (key case-insensitive) in a SQL CE connection string.</summary>
        Friend Shared Function FilePath(connStr As String) As String
            ' Only the data source key is read from the connection string. Other SQL Server
            ' Compact keywords such as Password or Max Database Size are ignored, so a string
            ' meant for an encrypted or size-limited database simply opens the plain SQLite file.
            For Each part In If(connStr, "").Split(";"c)
                Dim eq = part.IndexOf("="c)
                If eq < 0 Then Continue For
                Dim key = part.Substring(0, eq).Trim().ToLowerInvariant().Replace(" ", "")
                If key = "datasource" Then
                    Dim p = part.Substring(eq + 1).Trim().Trim(""""c, "'"c)
                    If Path.DirectorySeparatorChar = "/"c Then p = p.Replace("\"c, "/"c)
                    Return p
                End If
            Next
            Return ""
        End Function

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return FilePath(_connStr)
            End Get
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' This is fixed text, whereas SQL Server Compact reports the version number of its
                ' own engine.
                Return "3.5 (SQLite)"
            End Get
        End Property
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Overrides Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim p = FilePath(_connStr)
            If p = "" OrElse Not File.Exists(p) Then
                Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " & p & " ]")
            End If
            Inner = OpenFile(p)
            _schema = Nothing
        End Sub

        Friend Shared Function OpenFile(p As String) As SqliteConnection
            Dim c As New SqliteConnection("Data Source=" & p)
            Try
                c.Open()
                Using cmd As New SqliteCommand("PRAGMA case_sensitive_like = OFF", c)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                c.Dispose()
                Throw New SqlCeException(ex.Message, ex)
            End Try
            Return c
        End Function

        Public Overrides Sub Close()
            If Inner Is Nothing Then Return
            If ActiveTx IsNot Nothing Then ActiveTx.Rollback()
            Inner.Dispose()
            Inner = Nothing
            _schema = Nothing
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException("ChangeDatabase")
        End Sub

        Public Shadows Function BeginTransaction() As SqlCeTransaction
            Return DirectCast(BeginDbTransaction(IsolationLevel.ReadCommitted), SqlCeTransaction)
        End Function
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            If Inner Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            ' The requested level is only stored, for the IsolationLevel property. The SQLite
            ' transaction begins with SQLite's own default locking, unlike SQL Server Compact,
            ' which applies the requested level to the transaction.
            ActiveTx = New SqlCeTransaction(Me, Inner.BeginTransaction(), isolationLevel)
            Return ActiveTx
        End Function

        Public Shadows Function CreateCommand() As SqlCeCommand
            Return New SqlCeCommand("", Me)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        ''' <summary>Declared column types per table (both case-insensitive), read from the file when first needed.</summary>
        Friend Function Schema() As Dictionary(Of String, Dictionary(Of String, String))
            If _schema IsNot Nothing Then Return _schema
            Dim s As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
            Dim names As New List(Of String)
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table'", Inner)
                If ActiveTx IsNot Nothing Then cmd.Transaction = ActiveTx.Inner
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        names.Add(r.GetString(0))
                    End While
                End Using
            End Using
            For Each n In names
                Dim cols As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Using cmd As New SqliteCommand("PRAGMA table_info([" & n.Replace("]", "]]") & "])", Inner)
                    If ActiveTx IsNot Nothing Then cmd.Transaction = ActiveTx.Inner
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            cols(Convert.ToString(r.GetValue(1))) = Convert.ToString(r.GetValue(2))
                        End While
                    End Using
                End Using
                s(n) = cols
            Next
            _schema = s
            Return s
        End Function

        Friend Sub SchemaChanged()
            _schema = Nothing
        End Sub
    End Class

    Public NotInheritable Class SqlCeTransaction
        Inherits DbTransaction
        Private ReadOnly _conn As SqlCeConnection
        Friend Inner As SqliteTransaction
        Private ReadOnly _level As IsolationLevel

        Friend Sub New(conn As SqlCeConnection, inner As SqliteTransaction, level As IsolationLevel)
            _conn = conn
            Me.Inner = inner
            _level = level
        End Sub
        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return _level
            End Get
        End Property
        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return _conn
            End Get
        End Property
        Public Overrides Sub Commit()
            Inner.Commit()
            Done()
        End Sub
        Public Overrides Sub Rollback()
            If Inner Is Nothing Then Return
            Inner.Rollback()
            Done()
        End Sub
        Private Sub Done()
            Inner.Dispose()
            Inner = Nothing
            If _conn.ActiveTx Is Me Then _conn.ActiveTx = Nothing
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso Inner IsNot Nothing AndAlso _conn.Inner IsNot Nothing Then Rollback()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public NotInheritable Class SqlCeParameter
        Inherits DbParameter

        Private _name As String = ""
        Private _value As Object
        Private _sqlDbType As SqlDbType = SqlDbType.NVarChar
        Friend TypeSet As Boolean
        Private _dbType As DbType = DbType.String

        Public Sub New()
        End Sub
        Public Sub New(name As String, value As Object)
            _name = name
            _value = value
        End Sub
        Public Sub New(name As String, dataType As SqlDbType)
            _name = name
            SqlDbType = dataType
        End Sub

        Public Property SqlDbType As SqlDbType
            Get
                Return _sqlDbType
            End Get
            Set(value As SqlDbType)
                _sqlDbType = value
                TypeSet = True
            End Set
        End Property
        Public Overrides Property DbType As DbType
            Get
                Return _dbType
            End Get
            Set(value As DbType)
                ' Setting DbType neither changes SqlDbType nor sets TypeSet, so StoreValue ignores
                ' it. In SQL Server Compact the two properties are kept in step.
                _dbType = value
            End Set
        End Property
        Public Overrides Sub ResetDbType()
            _dbType = DbType.String
            TypeSet = False
        End Sub
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = If(value, "")
            End Set
        End Property
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                _value = value
            End Set
        End Property

        ''' <summary>The value as it is stored in SQLite: Guid as text, dates in the canonical text form, bit as 0/1.</summary>
        Friend Function StoreValue() As Object
            Dim v = _value
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If TypeSet Then v = Coerce(v, _sqlDbType)
            If TypeOf v Is Guid Then Return DirectCast(v, Guid).ToString("D")
            If TypeOf v Is DateTime Then Return SqlFunctions.CanonDate(DirectCast(v, DateTime))
            If TypeOf v Is DateTimeOffset Then Return SqlFunctions.CanonDate(DirectCast(v, DateTimeOffset).DateTime)
            If TypeOf v Is Boolean Then Return If(DirectCast(v, Boolean), 1L, 0L)
            ' A Decimal reaches SQLite as a Double, so digits beyond a Double's precision are
            ' lost. SQL Server Compact stores numeric and money values exactly.
            If TypeOf v Is Decimal Then Return CDbl(DirectCast(v, Decimal))
            If TypeOf v Is Single Then Return CDbl(CDec(DirectCast(v, Single)))
            If TypeOf v Is Double OrElse TypeOf v Is String OrElse TypeOf v Is Byte() Then Return v
            If TypeOf v Is Char Then Return v.ToString()
            If TypeOf v Is IConvertible AndAlso TypeOf v IsNot [Enum] AndAlso
               Type.GetTypeCode(v.GetType()) >= TypeCode.SByte AndAlso Type.GetTypeCode(v.GetType()) <= TypeCode.UInt64 Then
                Return Convert.ToInt64(v)
            End If
            If TypeOf v Is [Enum] Then Return Convert.ToInt64(v)
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Coerce(v As Object, t As SqlDbType) As Object
            Select Case t
                Case SqlDbType.UniqueIdentifier
                    If TypeOf v Is String Then Return New Guid(DirectCast(v, String))
                    If TypeOf v Is Byte() Then Return New Guid(DirectCast(v, Byte()))
                Case SqlDbType.DateTime, SqlDbType.SmallDateTime, SqlDbType.Date, SqlDbType.DateTime2
                    If TypeOf v Is String Then Return SqlFunctions.ParseDate(DirectCast(v, String))
                Case SqlDbType.Bit
                    If TypeOf v Is String Then
                        Dim s = DirectCast(v, String).Trim()
                        Return If(s = "1", True, If(s = "0", False, Boolean.Parse(s)))
                    End If
                    If TypeOf v IsNot Boolean Then Return Convert.ToDecimal(v) <> 0D
                Case SqlDbType.Decimal, SqlDbType.Money, SqlDbType.SmallMoney
                    Return Convert.ToDecimal(v)
                Case SqlDbType.Int, SqlDbType.BigInt, SqlDbType.SmallInt, SqlDbType.TinyInt
                    If TypeOf v Is Boolean Then Return If(DirectCast(v, Boolean), 1L, 0L)
                    Return Convert.ToInt64(v)
                Case SqlDbType.Float, SqlDbType.Real
                    Return Convert.ToDouble(v)
                Case SqlDbType.NVarChar, SqlDbType.NChar, SqlDbType.NText, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Text
                    If TypeOf v Is Guid OrElse TypeOf v Is DateTime Then Return v
                    Return Convert.ToString(v, CultureInfo.InvariantCulture)
            End Select
            Return v
        End Function

        Friend Function IsText() As Boolean
            If TypeSet Then
                Select Case _sqlDbType
                    Case SqlDbType.NVarChar, SqlDbType.NChar, SqlDbType.NText, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Text
                        Return True
                End Select
                Return False
            End If
            Return TypeOf _value Is String OrElse TypeOf _value Is Char
        End Function
    End Class

    Public NotInheritable Class SqlCeParameterCollection
        Inherits DbParameterCollection
        Private ReadOnly _list As New List(Of SqlCeParameter)

        Public Overloads Function Add(value As SqlCeParameter) As SqlCeParameter
            _list.Add(value)
            Return value
        End Function
        Public Overloads Function Add(parameterName As String, type As SqlDbType) As SqlCeParameter
            Return Add(New SqlCeParameter(parameterName, type))
        End Function
        Public Function AddWithValue(parameterName As String, value As Object) As SqlCeParameter
            Return Add(New SqlCeParameter(parameterName, value))
        End Function
        Public Overloads Overrides Function Add(value As Object) As Integer
            _list.Add(DirectCast(value, SqlCeParameter))
            Return _list.Count - 1
        End Function
        Public Overrides Sub AddRange(values As Array)
            For Each v In values
                Add(v)
            Next
        End Sub
        Default Public Shadows Property Item(index As Integer) As SqlCeParameter
            Get
                Return _list(index)
            End Get
            Set(value As SqlCeParameter)
                _list(index) = value
            End Set
        End Property
        Default Public Shadows Property Item(parameterName As String) As SqlCeParameter
            Get
                Return _list(IndexOfOrThrow(parameterName))
            End Get
            Set(value As SqlCeParameter)
                _list(IndexOfOrThrow(parameterName)) = value
            End Set
        End Property
        Private Function IndexOfOrThrow(name As String) As Integer
            Dim i = IndexOf(name)
            If i < 0 Then Throw New IndexOutOfRangeException("Parameter " & name & " not found.")
            Return i
        End Function

        ''' <summary>The parameter for a marker in the SQL: name compared without case, with or without the @.</summary>
        Friend Function Find(marker As String) As SqlCeParameter
            Dim m = marker.TrimStart("@"c)
            For Each p In _list
                If String.Equals(p.ParameterName.TrimStart("@"c), m, StringComparison.OrdinalIgnoreCase) Then Return p
            Next
            Return Nothing
        End Function

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return _list
            End Get
        End Property
        Public Overrides Sub Clear()
            _list.Clear()
        End Sub
        Public Overrides Function Contains(value As Object) As Boolean
            Return _list.Contains(TryCast(value, SqlCeParameter))
        End Function
        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function
        Public Overrides Sub CopyTo(array As Array, index As Integer)
            DirectCast(_list, Collections.ICollection).CopyTo(array, index)
        End Sub
        Public Overrides Function GetEnumerator() As Collections.IEnumerator
            Return _list.GetEnumerator()
        End Function
        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return _list(index)
        End Function
        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return Item(parameterName)
        End Function
        Public Overrides Function IndexOf(value As Object) As Integer
            Return _list.IndexOf(TryCast(value, SqlCeParameter))
        End Function
        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return _list.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Overrides Sub Insert(index As Integer, value As Object)
            _list.Insert(index, DirectCast(value, SqlCeParameter))
        End Sub
        Public Overrides Sub Remove(value As Object)
            _list.Remove(DirectCast(value, SqlCeParameter))
        End Sub
        Public Overrides Sub RemoveAt(index As Integer)
            _list.RemoveAt(index)
        End Sub
        Public Overrides Sub RemoveAt(parameterName As String)
            _list.RemoveAt(IndexOfOrThrow(parameterName))
        End Sub
        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            _list(index) = DirectCast(value, SqlCeParameter)
        End Sub
        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            _list(IndexOfOrThrow(parameterName)) = DirectCast(value, SqlCeParameter)
        End Sub
    End Class

    Public NotInheritable Class SqlCeCommand
        Inherits DbCommand

        Private _conn As SqlCeConnection
        Private _tx As SqlCeTransaction
        Private ReadOnly _params As New SqlCeParameterCollection()

        Public Sub New(commandText As String, connection As SqlCeConnection)
            Me.CommandText = commandText
            _conn = connection
        End Sub
        Public Sub New(commandText As String, connection As SqlCeConnection, transaction As SqlCeTransaction)
            Me.New(commandText, connection)
            _tx = transaction
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 0
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Public Shadows Property Connection As SqlCeConnection
            Get
                Return _conn
            End Get
            Set(value As SqlCeConnection)
                _conn = value
            End Set
        End Property
        Protected Overrides Property DbConnection As DbConnection
            Get
                Return _conn
            End Get
            Set(value As DbConnection)
                _conn = DirectCast(value, SqlCeConnection)
            End Set
        End Property
        Public Shadows Property Transaction As SqlCeTransaction
            Get
                Return _tx
            End Get
            Set(value As SqlCeTransaction)
                _tx = value
            End Set
        End Property
        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return _tx
            End Get
            Set(value As DbTransaction)
                _tx = DirectCast(value, SqlCeTransaction)
            End Set
        End Property
        Public Shadows ReadOnly Property Parameters As SqlCeParameterCollection
            Get
                Return _params
            End Get
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _params
            End Get
        End Property
        Public Shadows Function CreateParameter() As SqlCeParameter
            Return New SqlCeParameter()
        End Function
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqlCeParameter()
        End Function

        Public Overrides Sub Cancel()
        End Sub
        ''' <summary>
        ''' This is empty, so nothing is compiled ahead of time, and each execution translates and
        ''' prepares its statements again. SQL Server Compact's Prepare builds a prepared version of
        ''' the command for reuse.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Function ExecuteNonQuery() As Integer
            Dim affected As Integer
            Dim sets = Run(affected)
            Return If(affected < 0 AndAlso sets.Count = 0, 0, affected)
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Dim sets = Run(0)
            If sets.Count = 0 OrElse sets(0).Rows.Count = 0 OrElse sets(0).Names.Length = 0 Then Return Nothing
            Return sets(0).Rows(0)(0)
        End Function

        Public Shadows Function ExecuteReader() As SqlCeDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function
        ''' <summary>
        ''' Every statement runs and every row is read into memory before the reader is returned, so
        ''' SQL errors are raised here rather than during Read. SQL Server Compact's reader instead
        ''' fetches rows as Read advances.
        ''' </summary>
        Public Shadows Function ExecuteReader(behavior As CommandBehavior) As SqlCeDataReader
            Dim affected As Integer
            Dim sets = Run(affected)
            Return New SqlCeDataReader(sets, affected, If((behavior And CommandBehavior.CloseConnection) <> 0, _conn, Nothing))
        End Function
        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        ''' <summary>Translates the command text and runs each resulting statement; returns the row sets read.</summary>
        Private Function Run(ByRef affected As Integer) As List(Of SqlCeResultSet)
            If _conn Is Nothing OrElse _conn.Inner Is Nothing Then
                Throw New InvalidOperationException("The command requires an open and available connection. The connection's current state is closed.")
            End If
            ' SQL Server Compact also accepts CommandType.TableDirect, which opens a table by
            ' name, but this stub rejects it.
            If CommandType <> CommandType.Text Then Throw New SqlCeException("Only CommandType.Text is supported.")
            affected = -1
            Dim sets As New List(Of SqlCeResultSet)
            Try
                Dim statements = SqlTranslator.Translate(CommandText, AddressOf _conn.Schema, AddressOf ParamIsText)
                For Each stmtSql As String In statements
                    Using sc As New SqliteCommand(stmtSql, _conn.Inner)
                        If _conn.ActiveTx IsNot Nothing Then sc.Transaction = _conn.ActiveTx.Inner
                        For Each marker In SqlTranslator.ParamMarkers(stmtSql)
                            Dim p = _params.Find(marker)
                            If p Is Nothing Then Throw New SqlCeException("The parameterized query expects the parameter '" & marker & "', which was not supplied.")
                            sc.Parameters.Add(New SqliteParameter(marker, p.StoreValue()))
                        Next
                        Using r = sc.ExecuteReader()
                            If r.FieldCount > 0 Then
                                sets.Add(SqlCeResultSet.Read(r, stmtSql, AddressOf _conn.Schema))
                            ElseIf r.RecordsAffected >= 0 AndAlso Not SqlTranslator.ChangesSchema(stmtSql) Then
                                affected = Math.Max(affected, 0) + r.RecordsAffected
                            End If
                        End Using
                    End Using
                    If SqlTranslator.ChangesSchema(stmtSql) Then _conn.SchemaChanged()
                Next
            Catch ex As SqliteException
                Throw New SqlCeException(ex.Message, ex)
            End Try
            Return sets
        End Function

        Private Function ParamIsText(marker As String) As Boolean
            Dim p = _params.Find(marker)
            Return p IsNot Nothing AndAlso p.IsText()
        End Function
    End Class

    ''' <summary>One row set read completely from SQLite, with values and column types as SQL CE gives them.</summary>
    Friend NotInheritable Class SqlCeResultSet
        Public Names As String()
        Public Types As Type()
        Public DeclTypes As String()
        Public Rows As New List(Of Object())

        Public Shared Function Read(r As SqliteDataReader, sql As String,
                                    schema As Func(Of Dictionary(Of String, Dictionary(Of String, String)))) As SqlCeResultSet
            Dim n = r.FieldCount
            Dim rs As New SqlCeResultSet With {.Names = New String(n - 1) {}, .Types = New Type(n - 1) {}, .DeclTypes = New String(n - 1) {}}
            Dim inferred As Type() = Nothing
            For i = 0 To n - 1
                rs.Names(i) = r.GetName(i)
                rs.DeclTypes(i) = r.GetDataTypeName(i)
                rs.Types(i) = SqlTranslator.MapDeclType(rs.DeclTypes(i))
                If rs.Types(i) Is Nothing Then
                    If inferred Is Nothing Then inferred = SqlTranslator.InferSelectTypes(sql, schema, n)
                    rs.Types(i) = inferred(i)
                End If
            Next
            While r.Read()
                Dim row(n - 1) As Object
                For i = 0 To n - 1
                    Dim v As Object
                    Try
                        v = r.GetValue(i)
                    Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
                        v = r.GetString(i)
                    End Try
                    row(i) = v
                Next
                rs.Rows.Add(row)
            End While
            For i = 0 To n - 1
                If rs.Types(i) Is Nothing Then
                    For Each row In rs.Rows
                        If row(i) IsNot Nothing AndAlso TypeOf row(i) IsNot DBNull Then rs.Types(i) = row(i).GetType() : Exit For
                    Next
                    If rs.Types(i) Is Nothing Then rs.Types(i) = r.GetFieldType(i)
                End If
                For Each row In rs.Rows
                    row(i) = SqlFunctions.ToType(row(i), rs.Types(i))
                Next
            Next
            Return rs
        End Function
    End Class

    Public NotInheritable Class SqlCeDataReader
        Inherits DbDataReader

        Private ReadOnly _sets As List(Of SqlCeResultSet)
        Private ReadOnly _affected As Integer
        Private ReadOnly _closeConn As SqlCeConnection
        Private _set As Integer
        Private _row As Integer = -1
        Private _closed As Boolean

        Friend Sub New(sets As List(Of SqlCeResultSet), affected As Integer, closeConn As SqlCeConnection)
            _sets = sets
            _affected = affected
            _closeConn = closeConn
        End Sub

        Private ReadOnly Property Current As SqlCeResultSet
            Get
                If _set < _sets.Count Then Return _sets(_set)
                Return Nothing
            End Get
        End Property
        Private Function Row() As Object()
            If Current Is Nothing OrElse _row < 0 OrElse _row >= Current.Rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return Current.Rows(_row)
        End Function

        Public Overrides Function Read() As Boolean
            If Current Is Nothing Then Return False
            If _row < Current.Rows.Count Then _row += 1
            Return _row < Current.Rows.Count
        End Function
        Public Overrides Function NextResult() As Boolean
            _set += 1
            _row = -1
            Return Current IsNot Nothing
        End Function
        Public Overrides Sub Close()
            _closed = True
            If _closeConn IsNot Nothing Then _closeConn.Close()
        End Sub
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return _closed
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return _affected
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return Current IsNot Nothing AndAlso Current.Rows.Count > 0
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return If(Current Is Nothing, 0, Current.Names.Length)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property
        Public Overrides Function GetName(ordinal As Integer) As String
            Return Current.Names(ordinal)
        End Function
        Public Overrides Function GetOrdinal(name As String) As Integer
            If Current IsNot Nothing Then
                For i = 0 To Current.Names.Length - 1
                    If String.Equals(Current.Names(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
            End If
            Throw New IndexOutOfRangeException(name)
        End Function
        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return Current.Types(ordinal)
        End Function
        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Dim d = Current.DeclTypes(ordinal)
            ' When SQLite gives no declared type, this falls back to the .NET type name, for
            ' example Int64. SQL Server Compact returns its own type name, such as nvarchar.
            Return If(String.IsNullOrEmpty(d), Current.Types(ordinal).Name, d)
        End Function
        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return Row()(ordinal)
        End Function
        Public Overrides Function GetValues(values() As Object) As Integer
            Dim r = Row()
            Dim n = Math.Min(values.Length, r.Length)
            Array.Copy(r, values, n)
            Return n
        End Function
        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return TypeOf Row()(ordinal) Is DBNull
        End Function
        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return CBool(GetValue(ordinal))
        End Function
        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return CByte(GetValue(ordinal))
        End Function
        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Dim b = DirectCast(GetValue(ordinal), Byte())
            If buffer Is Nothing Then Return b.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, b.Length - dataOffset)))
            Array.Copy(b, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function
        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return CChar(GetString(ordinal))
        End Function
        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Dim s = GetString(ordinal)
            If buffer Is Nothing Then Return s.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, s.Length - dataOffset)))
            s.CopyTo(CInt(dataOffset), buffer, bufferOffset, n)
            Return n
        End Function
        Public Overrides Function GetDateTime(ordinal As Integer) As DateTime
            Return CDate(GetValue(ordinal))
        End Function
        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return CDec(GetValue(ordinal))
        End Function
        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return CDbl(GetValue(ordinal))
        End Function
        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return CSng(GetValue(ordinal))
        End Function
        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return DirectCast(GetValue(ordinal), Guid)
        End Function
        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return CShort(GetValue(ordinal))
        End Function
        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return CInt(GetValue(ordinal))
        End Function
        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return CLng(GetValue(ordinal))
        End Function
        Public Overrides Function GetString(ordinal As Integer) As String
            Return DirectCast(GetValue(ordinal), String)
        End Function
        Public Overrides Function GetEnumerator() As Collections.IEnumerator
            Return New DbEnumerator(Me)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            If Current Is Nothing Then Return Nothing
            Dim t As New DataTable("SchemaTable")
            t.Columns.Add(SchemaTableColumn.ColumnName, GetType(String))
            t.Columns.Add(SchemaTableColumn.ColumnOrdinal, GetType(Integer))
            t.Columns.Add(SchemaTableColumn.ColumnSize, GetType(Integer))
            t.Columns.Add(SchemaTableColumn.DataType, GetType(Type))
            t.Columns.Add(SchemaTableColumn.AllowDBNull, GetType(Boolean))
            t.Columns.Add(SchemaTableColumn.IsKey, GetType(Boolean))
            t.Columns.Add(SchemaTableColumn.IsUnique, GetType(Boolean))
            t.Columns.Add(SchemaTableColumn.BaseColumnName, GetType(String))
            For i = 0 To FieldCount - 1
                ' Column size is always -1, every column is marked nullable and none is marked as
                ' a key or unique. SQL Server Compact fills these from the table's definition.
                t.Rows.Add(Current.Names(i), i, -1, Current.Types(i), True, False, False, Current.Names(i))
            Next
            Return t
        End Function
    End Class

    Public NotInheritable Class SqlCeDataAdapter
        Inherits DbDataAdapter

        Public Sub New(selectCommand As SqlCeCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Sub New(selectCommandText As String, selectConnection As SqlCeConnection)
            Me.SelectCommand = New SqlCeCommand(selectCommandText, selectConnection)
        End Sub

        Public Shadows Property SelectCommand As SqlCeCommand
            Get
                Return DirectCast(MyBase.SelectCommand, SqlCeCommand)
            End Get
            Set(value As SqlCeCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
    End Class

    Public NotInheritable Class SqlCeEngine
        Implements IDisposable

        Public Property LocalConnectionString As String = ""

        Public Sub New(connectionString As String)
            LocalConnectionString = connectionString
        End Sub

        ''' <summary>Creates the (empty) database file named in LocalConnectionString; fails if it exists.</summary>
        Public Sub CreateDatabase()
            Dim p = SqlCeConnection.FilePath(LocalConnectionString)
            If p = "" Then Throw New SqlCeException("The connection string does not name a data source.")
            If File.Exists(p) Then Throw New SqlCeException("The database file already exists. [ Data Source = " & p & " ]")
            Dim dir = Path.GetDirectoryName(Path.GetFullPath(p))
            If Not Directory.Exists(dir) Then Throw New SqlCeException("The path is not valid. Check the directory for the database. [ Path = " & p & " ]")
            Using c = SqlCeConnection.OpenFile(p)
                Using cmd As New SqliteCommand("PRAGMA user_version = 1", c)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public NotInheritable Class SqlCeRemoteDataAccess
        Implements IDisposable

        Public Property InternetUrl As String = ""
        Public Property LocalConnectionString As String = ""

        ''' <summary>Remote Data Access needs the SQL Server CE Server Agent (sscesa20.dll), which does not exist here.</summary>
        Public Sub SubmitSql(sqlString As String, oleDBConnectionString As String)
            Throw New SqlCeException("SubmitSql failed: there is no SQL Server CE Server Agent at '" & InternetUrl & "' on this system.")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
