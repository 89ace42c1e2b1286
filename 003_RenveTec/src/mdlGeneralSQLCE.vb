' Helpers for a SQL Server Compact database that build SQL text, check whether a table exists,
' empty or drop tables, run statements, create the database file, and read a DataSet or a single
' value. Some methods work on a connection the caller has already opened, while others open and
' close their own connection using a connection string. Many of them first check that
' strSQLCEDatabase exists on disk, so a missing file gives a default result instead of a query.
' Database errors are shown in a message box and swallowed, so callers see False, Nothing or no
' effect rather than an exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlServerCe
Imports System.IO

Module mdlGeneralSQLCE

    ''' <summary>
    ''' Doubling each apostrophe lets a value sit inside a single-quoted SQL literal, so "O'Neil"
    ''' becomes "O''Neil". A Nothing input raises an exception.
    ''' </summary>
    Public Function SqlEscapeString(ByVal strString As String) As String
        Return strString.Replace("'", "''")
    End Function

    Public Function SqlEscapeStringLike(ByVal strString As String) As String
        ' Also brackets percent signs so they match literally, for example "50%" becomes "50[%]".
        Return strString.Replace("'", "''").Replace("%", "[%]")
    End Function

    ''' <summary>
    ''' The table name is matched against INFORMATION_SCHEMA.TABLES, and the method is true only
    ''' when exactly one row comes back. SQLCEDeleteTableRecords and SQLCEDropTable call it as a
    ''' guard.
    ''' </summary>
    Public Function SQLCECheckTableExists(ByVal scConnection As SqlCeConnection, ByVal strTableName As String) As Boolean
        Dim sdaAdapter As SqlCeDataAdapter = Nothing
        Dim dsTable As DataSet = New DataSet("dsTable")

        Try
            'Default to nonexistent
            SQLCECheckTableExists = False

            ' If the database file is missing, the query is skipped and the result stays False.
            If File.Exists(strSQLCEDatabase) Then
                Dim strSQL As String = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = '" & SqlEscapeString(strTableName) & "'"
                sdaAdapter = New SqlCeDataAdapter(strSQL, scConnection)
                sdaAdapter.Fill(dsTable, "dsTable")

                Dim intResult As Integer = dsTable.Tables("dsTable").Rows.Count
                If intResult = 1 Then
                    SQLCECheckTableExists = True
                    Exit Function
                End If
            End If

        Catch EX As SqlCeException
            ' Only SqlCeException is caught here, so other exception types propagate to the
            ' caller.
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        Finally
            If sdaAdapter IsNot Nothing Then sdaAdapter.Dispose()
        End Try
        ' Every path except the early exit after a match reaches this line, so a missing file, no
        ' matching row or a caught error all return False.
        SQLCECheckTableExists = False
    End Function

    ''' <summary>
    ''' Uses the caller's connection, which must be open for ExecuteNonQuery. "DELETE name" removes
    ''' every row but keeps the table. The name is concatenated without escaping, so it must be a
    ''' valid table identifier.
    ''' </summary>
    Public Sub SQLCEDeleteTableRecords(ByVal scConnection As SqlCeConnection, ByVal strTableName As String)
        Try
            If SQLCECheckTableExists(scConnection, strTableName) Then
                Dim strSQL As String = "DELETE " & strTableName
                Using sccCommand As SqlCeCommand = New SqlCeCommand(strSQL, scConnection)
                    sccCommand.ExecuteNonQuery()
                End Using
            End If

        Catch EX As SqlCeException
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' This overload opens its own connection from the given string, and Using closes it even if
    ''' the statement fails.
    ''' </summary>
    Public Sub SQLCEDeleteTableRecords(ByVal strTableName As String, ByVal strConnectionStringCE As String)
        Try
            Using scConnection As SqlCeConnection = New SqlCeConnection(strConnectionStringCE)
                scConnection.Open()
                If SQLCECheckTableExists(scConnection, strTableName) Then
                    Dim strSQL As String = "DELETE " & strTableName
                    Using scCommand As SqlCeCommand = New SqlCeCommand(strSQL, scConnection)
                        scCommand.ExecuteNonQuery()
                    End Using
                End If
                scConnection.Close()
            End Using
        Catch EX As SqlCeException
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The table is dropped only when both the database file and the table exist, so asking to drop
    ''' a missing table does nothing.
    ''' </summary>
    Public Sub SQLCEDropTable(ByVal scConnection As SqlCeConnection, ByVal strTable As String)
        Dim sccCommand As SqlCeCommand

        Try
            If File.Exists(strSQLCEDatabase) Then
                If SQLCECheckTableExists(scConnection, strTable) Then
                    Dim strSQL As String = "DROP TABLE " & strTable

                    sccCommand = New SqlCeCommand(strSQL, scConnection)
                    sccCommand.CommandType = CommandType.Text
                    sccCommand.ExecuteNonQuery()
                    sccCommand.Dispose()
                End If
            End If

        Catch EX As SqlCeException
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a statement that returns no rows on a short-lived connection. The affected-row count is
    ''' discarded, and nothing happens if the database file is missing.
    ''' </summary>
    Public Sub SQLCEExecuteSQLStatement(ByVal strSQL As String, ByVal strConnectionStringCE As String)
        Try
            If File.Exists(strSQLCEDatabase) Then
                Using scConnection As SqlCeConnection = New SqlCeConnection(strConnectionStringCE)
                    scConnection.Open()
                    Using sccCommand As SqlCeCommand = New SqlCeCommand(strSQL, scConnection)
                        sccCommand.ExecuteNonQuery()
                    End Using
                    scConnection.Close()
                End Using
            End If
        Catch EX As SqlCeException
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the connection the caller supplies and keeps open, which avoids opening a connection
    ''' per statement in a batch.
    ''' </summary>
    Public Sub SQLCEExecuteSQLStatementConnectionOpen(ByVal strSQL As String, ByVal strConnectionStringCE As String, ByVal SQLCnn As SqlCeConnection)
        Dim sccCommand As SqlCeCommand

        Try
            sccCommand = New SqlCeCommand(strSQL, SQLCnn)
            sccCommand.CommandType = CommandType.Text
            sccCommand.ExecuteNonQuery()
            sccCommand.Dispose()

        Catch EX As SqlCeException
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Recreates the database from nothing: any existing file at the path is deleted first, so its
    ''' data is lost.
    ''' </summary>
    Public Sub SQLCECreateDatabase(ByVal strNameAndPath As String, ByVal strConnectionStringCE As String)
        Dim sceEngine As SqlCeEngine = Nothing

        Try
            If File.Exists(strNameAndPath) Then
                File.Delete(strNameAndPath)
            End If

            ' The engine does not create the folder (the CE default \My Documents always exists).
            Directory.CreateDirectory(Path.GetDirectoryName(strNameAndPath))
            sceEngine = New SqlCeEngine(strConnectionStringCE)
            sceEngine.CreateDatabase()

        Catch EX As SqlCeException
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        Finally
            If sceEngine IsNot Nothing Then sceEngine.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens a connection from the shared strConnectionStringCE without checking that the file
    ''' exists. Fill puts the rows into the DataSet's default first table. The result is Nothing if
    ''' any step throws.
    ''' </summary>
    Public Function SQLCEReturnDataSet(ByVal strSQL As String) As DataSet
        Dim scConnection As SqlCeConnection = Nothing
        Dim sdqAdapter As SqlCeDataAdapter = Nothing
        Dim dstReturn As DataSet = New DataSet()
        Dim strReturn As DataSet = Nothing

        Try
            scConnection = New SqlCeConnection(strConnectionStringCE)
            scConnection.Open()
            sdqAdapter = New SqlCeDataAdapter(strSQL, scConnection)
            sdqAdapter.Fill(dstReturn)
            ' The DataSet is handed back only after Fill succeeds, so a failed query returns
            ' Nothing instead of an empty DataSet.
            strReturn = dstReturn

        Catch EX As Exception
            If EX.Message <> "" Then MessageBox.Show(EX.Message)
        Finally
            If sdqAdapter IsNot Nothing Then sdqAdapter.Dispose()
            scConnection.Close()
            scConnection.Dispose()
        End Try

        Return strReturn
    End Function

    ''' <summary>
    ''' True means the query returned at least one row whose first column is not DBNull. For
    ''' example, an aggregate such as SELECT MAX(ID) over an empty table still returns one row, but
    ''' its value is NULL, so the result is False.
    ''' </summary>
    Public Function CheckRecordsExists(ByVal strSQL As String) As Boolean
        Dim dstReturn As DataSet = New DataSet("dsData")
        Dim blnReturn As Boolean = False
        Dim sdqAdapter As SqlCeDataAdapter = Nothing
        Dim scConnection As SqlCeConnection = Nothing
        Dim intResult As Integer

        Try
            If File.Exists(strSQLCEDatabase) Then
                scConnection = New SqlCeConnection(strConnectionStringCE)
                scConnection.Open()

                sdqAdapter = New SqlCeDataAdapter(strSQL, scConnection)
                sdqAdapter.Fill(dstReturn, "Data")

                intResult = dstReturn.Tables("Data").Rows.Count

                If intResult = 0 Then
                    blnReturn = False
                Else
                    If IsDBNull(dstReturn.Tables("Data").Rows(0).Item(0)) Then
                        'Data not found
                        blnReturn = False
                    Else
                        'Data found
                        blnReturn = True
                    End If
                End If
            End If
            If sdqAdapter IsNot Nothing Then sdqAdapter.Dispose()
        Catch EX As Exception
            If EX.Message <> "" Then
                MessageBox.Show(EX.Message)
            End If
        Finally
            If scConnection IsNot Nothing Then scConnection.Close()
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' The field and table names are wrapped in brackets, but the criteria are inserted raw. For
    ''' example, ("Name", "Customers", "ID = 5") becomes SELECT [Name] FROM [Customers] WHERE (ID =
    ''' 5), and string literals in the criteria need SqlEscapeString.
    ''' </summary>
    Public Function GetFieldFromTable(ByVal strField As String, ByVal strTable As String, ByVal strCriteria As String) As Object
        Dim dstReturn As DataSet = New DataSet("dsData")
        Dim objReturn As Object = Nothing
        Dim sdqAdapter As SqlCeDataAdapter = Nothing
        Dim scConnection As SqlCeConnection = Nothing
        Dim intResult As Integer

        Dim strSQL As String = "SELECT [" & strField & "] FROM [" & strTable & "] WHERE (" & strCriteria & ")"

        Try
            If File.Exists(strSQLCEDatabase) Then
                scConnection = New SqlCeConnection(strConnectionStringCE)
                scConnection.Open()

                sdqAdapter = New SqlCeDataAdapter(strSQL, scConnection)
                sdqAdapter.Fill(dstReturn, "Data")

                intResult = dstReturn.Tables("Data").Rows.Count

                If intResult = 0 Then
                    objReturn = Nothing
                Else
                    ' A NULL in the first row is reported as Nothing, just like no rows, a missing
                    ' file or an error, so callers cannot tell these cases apart.
                    If IsDBNull(dstReturn.Tables("Data").Rows(0).Item(0)) Then
                        'Data not found
                        objReturn = Nothing
                    Else
                        'Data found
                        objReturn = (dstReturn.Tables("Data").Rows(0).Item(0))
                    End If
                End If
            End If
            If sdqAdapter IsNot Nothing Then sdqAdapter.Dispose()
        Catch EX As Exception
            If EX.Message <> "" Then
                MessageBox.Show(EX.Message)
            End If
        Finally
            If scConnection IsNot Nothing Then scConnection.Close()
        End Try

        Return objReturn
    End Function

End Module
