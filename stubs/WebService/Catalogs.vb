' Stand-in for the plant's two SQL Server catalogs as the web service sees them: SQLite files
' $RENVETEC_DATA/IXRORIO.sdf and SMS.sdf (default <repo>/.data) opened through the SqlServerCe stand-in.
' A missing file is created from stubs/sql/<CATALOG>.sql, then <CATALOG>-sample.sql.
Imports System.Data.SqlServerCe
Imports System.Text
Imports System.Diagnostics

Public Module Catalogs

    Public ReadOnly RepoRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public ReadOnly DataFolder As String = If(Environment.GetEnvironmentVariable("RENVETEC_DATA"), Path.Combine(RepoRoot, ".data"))

    Public Function FileOf(ByVal catalog As String) As String
        Return Path.Combine(DataFolder, catalog & ".sdf")
    End Function

    Public Function Open(ByVal catalog As String) As SqlCeConnection
        Dim cn As New SqlCeConnection("Data Source=" & FileOf(catalog))
        cn.Open()
        Return cn
    End Function

    Public Sub EnsureCreated()
        Directory.CreateDirectory(DataFolder)
        For Each catalog As String In New String() {"IXRORIO", "SMS"}
            If File.Exists(FileOf(catalog)) Then Continue For
            Dim stmts As New List(Of String)
            For Each part As String In New String() {"", "-sample"}
                Dim text As New StringBuilder()
                For Each line As String In File.ReadAllLines(Path.Combine(RepoRoot, "stubs", "sql", catalog & part & ".sql"))
                    If line.TrimStart().StartsWith("--") Then Continue For
                    If line.TrimEnd().EndsWith(";") Then
                        stmts.Add(text.Append(line.TrimEnd().TrimEnd(";"c)).ToString()) : text.Clear()
                    Else
                        text.AppendLine(line)
                    End If
                Next
            Next
            ' Built under a temporary name and then moved into place, so a server starting at the same
            ' time never sees a half-made catalog.
            Dim tmp As String = FileOf(catalog) & "." & Process.GetCurrentProcess().Id & ".tmp"
            File.Delete(tmp)
            Using engine As New SqlCeEngine("Data Source=" & tmp)
                engine.CreateDatabase()
            End Using
            Using cn As New SqlCeConnection("Data Source=" & tmp)
                cn.Open()
                For Each s As String In stmts
                    Using cmd As New SqlCeCommand(s, cn)
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
            If File.Exists(FileOf(catalog)) Then File.Delete(tmp) : Continue For
            File.Move(tmp, FileOf(catalog))
            Console.WriteLine("created " & FileOf(catalog))
        Next
    End Sub

    Private Function Command(ByVal cn As SqlCeConnection, ByVal sql As String, ByVal args() As Object) As SqlCeCommand
        Dim cmd As New SqlCeCommand(sql, cn)
        For i As Integer = 0 To args.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
        Next
        Return cmd
    End Function

    ''' <summary>Runs a query whose values are @p0, @p1 ... and returns its rows.</summary>
    Public Function Query(ByVal catalog As String, ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
        Dim t As New DataTable("Table")
        Using cn As SqlCeConnection = Open(catalog), cmd As SqlCeCommand = Command(cn, sql, args), da As New SqlCeDataAdapter(cmd)
            da.Fill(t)
        End Using
        Return t
    End Function

    Public Function Scalar(ByVal catalog As String, ByVal sql As String, ByVal ParamArray args() As Object) As Object
        Dim t As DataTable = Query(catalog, sql, args)
        If t.Rows.Count = 0 Then Return Nothing
        Return If(IsDBNull(t.Rows(0)(0)), Nothing, t.Rows(0)(0))
    End Function

    Public Function Exec(ByVal catalog As String, ByVal sql As String, ByVal ParamArray args() As Object) As Integer
        Using cn As SqlCeConnection = Open(catalog), cmd As SqlCeCommand = Command(cn, sql, args)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Runs an INSERT and returns the identity value it made.</summary>
    Public Function Insert(ByVal catalog As String, ByVal sql As String, ByVal ParamArray args() As Object) As Long
        Using cn As SqlCeConnection = Open(catalog)
            Using cmd As SqlCeCommand = Command(cn, sql, args)
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New SqlCeCommand("SELECT @@IDENTITY", cn)
                Return CLng(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Runs a T-SQL batch (the SqlCe stand-in splits it into statements) as one transaction; a failing
    ''' statement undoes the batch and throws, which the caller sees as a SOAP fault.
    ''' </summary>
    Public Sub RunBatch(ByVal catalog As String, ByVal batch As String)
        If Trim(If(batch, "")) = "" Then Return
        Using cn As SqlCeConnection = Open(catalog)
            Dim tx As SqlCeTransaction = cn.BeginTransaction()
            Using cmd As New SqlCeCommand(batch, cn, tx)
                cmd.ExecuteNonQuery()
            End Using
            tx.Commit()
        End Using
    End Sub

End Module
