' Reads and writes rows of the SQL Server Batch table through ADO.NET commands on a connection the
' caller has already opened. GetID finds a batch key from its number and a description pattern.
' The four insert routines differ only in where the column values come from (separate arguments or
' a DataRow) and in whether fldBatchID is left to the server or sent by the caller. When the
' server makes the key, it is read back with SELECT @@Identity on the same connection straight
' after the insert. Each insert routine wraps any failure in an ApplicationException that keeps
' the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data.Sql
Imports System.Data.SqlClient
''' <summary>
''' Holds no fields and every member is Friend Shared, so nothing is shared between calls except the
''' connection the caller passes in; opening, closing and any transaction on it stay with the
''' caller.
''' </summary>
Public Class clsSQLBatch
    'Primary Key values should be passed in, as parameters, from outside this sub.

    Friend Shared Function GetID(ByVal cnn As SqlConnection, ByVal lngBatchNumber As Long, _
                                               ByVal strBatchNumber As String) As Long

        Dim cmdGetID As SqlCommand
        ' Stays 0 when no row matches, so callers receive 0 as the not-found result rather than an
        ' exception.
        Dim lngResult As Long = 0
        Dim drGetID As SqlDataReader
        ' Both conditions must hold: the number is compared exactly and the description by LIKE
        ' pattern.
        Dim strSQL As String = "SELECT fldBatchID" _
                             & " FROM Batch" _
                             & " WHERE (fldBatchNo = @fldBatchNo)" _
                             & " AND (fldBatchDescription LIKE @fldBatchDescription)"

        '~ create Select command and set parameters
        cmdGetID = New SqlCommand(strSQL, cnn)
        With cmdGetID
            ' AddWithValue infers the parameter type from the value, so the Long goes as bigint
            ' and the description as nvarchar. Replace is called on the description, so passing
            ' Nothing raises a NullReferenceException before any query is sent.
            .Parameters.AddWithValue("@fldBatchNo", lngBatchNumber)
            ' The description is matched with LIKE, so % and _ in the passed text act as
            ' wildcards. Text without them only matches an identical description.
            ' A [ is sent as [[] so that it is matched literally and not as a character class.
            .Parameters.AddWithValue("@fldBatchDescription", strBatchNumber.Replace("[", "[[]"))
        End With
        '~ Retrieve ID
        drGetID = cmdGetID.ExecuteReader
        ' Every matching row is read and each overwrites the previous result, so with several
        ' matches the ID of the last row returned wins. The query has no ORDER BY, so which row
        ' that is depends on the server; for example, rows 12 then 15 give 15.
        While drGetID.Read
            lngResult = CLng(drGetID(0))
        End While
        ' The reader must be closed before another command runs on this connection, because
        ' SqlClient allows only one open reader per connection unless multiple active result sets
        ' are enabled.
        drGetID.Close()

        '~ Return the ID
        GetID = lngResult

    End Function

    ' Insert new record to table.
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal lngfldBatchNo As Long, ByVal dtfldBatchDate As DateTime, ByVal strfldBatchDescription As String, ByVal strfldBatchComment As String, ByVal blnfldBatchService As Boolean, ByVal shtfldSpecieCode As Short, ByVal intfldBatchCount As Integer, ByVal decfldBatchWeight As Decimal, ByVal blnfldBatchProcessed As Boolean, ByVal decfldBatchFreight As Decimal, ByVal lngfldBatchLocationID As System.Nullable(Of Long), ByVal intfldBatchColour As System.Nullable(Of Integer), ByVal blnfldBatchActive As System.Nullable(Of Boolean), ByVal strfldBatchOperator As String, ByVal decfldBatchOverheads As System.Nullable(Of Decimal)) As Long
        ' Assigned only after both commands succeed; any failure leaves through the Catch, so the
        ' Return below only ever hands back a key that was read from the server.
        Dim lngID As Long
        Try
            ' fldBatchID is left out of the column list so the server generates it; the Sub
            ' overload below sends it explicitly instead.
            Const strSQL As String = "INSERT INTO [Batch] ([fldBatchNo], [fldBatchDate], [fldBatchDescription], [fldBatchComment], [fldBatchService], [fldSpecieCode], [fldBatchCount], [fldBatchWeight], [fldBatchProcessed], [fldBatchFreight], [fldBatchLocationID], [fldBatchColour], [fldBatchActive], [fldBatchOperator], [fldBatchOverheads]) VALUES (@fldBatchNo, @fldBatchDate, @fldBatchDescription, @fldBatchComment, @fldBatchService, @fldSpecieCode, @fldBatchCount, @fldBatchWeight, @fldBatchProcessed, @fldBatchFreight, @fldBatchLocationID, @fldBatchColour, @fldBatchActive, @fldBatchOperator, @fldBatchOverheads)"

            ' Create command object and set it's properties.
            Using scCmd As New SqlCommand(strSQL, scConnection)
                ' Seconds the server may spend on this insert before SqlClient cancels it and
                ' throws, which the Catch then wraps like any other error.
                scCmd.CommandTimeout = 30

                ' Create and add parameters to command.
                scCmd.Parameters.Add("@fldBatchNo", SqlDbType.BigInt).Value = lngfldBatchNo
                scCmd.Parameters.Add("@fldBatchDate", SqlDbType.DateTime).Value = dtfldBatchDate
                ' Description and comment are assigned as given. Unlike the operator below, a
                ' Nothing string here is not turned into DBNull, and SqlClient treats a parameter
                ' whose Value is Nothing as not supplied, so the insert then fails.
                scCmd.Parameters.Add("@fldBatchDescription", SqlDbType.VarChar).Value = strfldBatchDescription
                scCmd.Parameters.Add("@fldBatchComment", SqlDbType.VarChar).Value = strfldBatchComment
                scCmd.Parameters.Add("@fldBatchService", SqlDbType.Bit).Value = blnfldBatchService
                scCmd.Parameters.Add("@fldSpecieCode", SqlDbType.SmallInt).Value = shtfldSpecieCode
                scCmd.Parameters.Add("@fldBatchCount", SqlDbType.Int).Value = intfldBatchCount
                ' Weight is sent as money, which keeps four decimal places, while freight and
                ' overheads are sent as decimal.
                scCmd.Parameters.Add("@fldBatchWeight", SqlDbType.Money).Value = decfldBatchWeight
                scCmd.Parameters.Add("@fldBatchProcessed", SqlDbType.Bit).Value = blnfldBatchProcessed
                scCmd.Parameters.Add("@fldBatchFreight", SqlDbType.Decimal).Value = decfldBatchFreight
                ' Each Nullable argument without a value is sent as DBNull so the column stores
                ' NULL; with a value, the boxed underlying number or Boolean is sent. The same
                ' pattern repeats for colour, active and overheads.
                If lngfldBatchLocationID Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = lngfldBatchLocationID
                End If
                If intfldBatchColour Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = intfldBatchColour
                End If
                If blnfldBatchActive Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = blnfldBatchActive
                End If
                ' The operator is a plain String, so here Nothing, not an empty Nullable, is what
                ' selects NULL.
                If strfldBatchOperator Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = strfldBatchOperator
                End If
                If decfldBatchOverheads Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = decfldBatchOverheads
                End If


                ' The returned row count is ignored; a constraint or type violation raises a
                ' SqlException instead, which reaches the Catch.
                scCmd.ExecuteNonQuery() ' Execute non-query which inserts record.
            End Using

            ' Get identity key value in local database.
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                ' Must run on the same connection directly after the insert. @@Identity reports
                ' the last identity created in this session in any table, so it is the Batch key
                ' only while no trigger on Batch inserts into another table with an identity
                ' column.
                cmdIdentity.CommandTimeout = 30

                ' Execute scalar SQL to get identity.
                lngID = CLng(cmdIdentity.ExecuteScalar())
            End Using
        Catch SqlEx As Exception
            ' Any exception, not only SqlException, lands here. The message gains a prefix and the
            ' original is kept as InnerException, so callers catching SqlException directly will
            ' not see it.
            Throw New ApplicationException("clsIXRORIOBatch.Insert: Error inserting record to table ""Batch"": " & SqlEx.Message, SqlEx)
        End Try

        ' Reached only when both commands succeeded, returning the key just read back.
        Return lngID

    End Function

    ' Insert new record to table.
    Friend Shared Sub Insert( _
        ByVal scConnection As SqlConnection, ByVal lngfldBatchID As Long, ByVal lngfldBatchNo As Long, ByVal dtfldBatchDate As DateTime, ByVal strfldBatchDescription As String, ByVal strfldBatchComment As String, ByVal blnfldBatchService As Boolean, ByVal shtfldSpecieCode As Short, ByVal intfldBatchCount As Integer, ByVal decfldBatchWeight As Decimal, ByVal blnfldBatchProcessed As Boolean, ByVal decfldBatchFreight As Decimal, ByVal lngfldBatchLocationID As System.Nullable(Of Long), ByVal intfldBatchColour As System.Nullable(Of Integer), ByVal blnfldBatchActive As System.Nullable(Of Boolean), ByVal strfldBatchOperator As String, ByVal decfldBatchOverheads As System.Nullable(Of Decimal))
        '~ Table does not have an autoincrement primary key so all fields are to be inserted
        Const strSQL As String = "INSERT INTO [Batch] ([fldBatchID], [fldBatchNo], [fldBatchDate], [fldBatchDescription], [fldBatchComment], [fldBatchService], [fldSpecieCode], [fldBatchCount], [fldBatchWeight], [fldBatchProcessed], [fldBatchFreight], [fldBatchLocationID], [fldBatchColour], [fldBatchActive], [fldBatchOperator], [fldBatchOverheads]) VALUES (@fldBatchID, @fldBatchNo, @fldBatchDate, @fldBatchDescription, @fldBatchComment, @fldBatchService, @fldSpecieCode, @fldBatchCount, @fldBatchWeight, @fldBatchProcessed, @fldBatchFreight, @fldBatchLocationID, @fldBatchColour, @fldBatchActive, @fldBatchOperator, @fldBatchOverheads)"

        ' Parameters and NULL handling match the Function overload. This overload is chosen by the
        ' extra fldBatchID argument, returns nothing and reads no identity back, so the caller
        ' already holds the key.
        Try
            '~ Create command object
            Using scCmd As New SqlCommand(strSQL, scConnection)
                '~ Create command object and set properties
                scCmd.CommandTimeout = 30
                '~ Create command parameters and add parameters to the command
                scCmd.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = lngfldBatchID
                scCmd.Parameters.Add("@fldBatchNo", SqlDbType.BigInt).Value = lngfldBatchNo
                scCmd.Parameters.Add("@fldBatchDate", SqlDbType.DateTime).Value = dtfldBatchDate
                scCmd.Parameters.Add("@fldBatchDescription", SqlDbType.VarChar).Value = strfldBatchDescription
                scCmd.Parameters.Add("@fldBatchComment", SqlDbType.VarChar).Value = strfldBatchComment
                scCmd.Parameters.Add("@fldBatchService", SqlDbType.Bit).Value = blnfldBatchService
                scCmd.Parameters.Add("@fldSpecieCode", SqlDbType.SmallInt).Value = shtfldSpecieCode
                scCmd.Parameters.Add("@fldBatchCount", SqlDbType.Int).Value = intfldBatchCount
                scCmd.Parameters.Add("@fldBatchWeight", SqlDbType.Money).Value = decfldBatchWeight
                scCmd.Parameters.Add("@fldBatchProcessed", SqlDbType.Bit).Value = blnfldBatchProcessed
                scCmd.Parameters.Add("@fldBatchFreight", SqlDbType.Decimal).Value = decfldBatchFreight
                If lngfldBatchLocationID Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = lngfldBatchLocationID
                End If
                If intfldBatchColour Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = intfldBatchColour
                End If
                If blnfldBatchActive Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = blnfldBatchActive
                End If
                If strfldBatchOperator Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = strfldBatchOperator
                End If
                If decfldBatchOverheads Is Nothing Then
                    scCmd.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = Convert.DBNull
                Else
                    scCmd.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = decfldBatchOverheads
                End If

                '~ Execute the non query Command
                scCmd.ExecuteNonQuery()
            End Using
            '~ Do not have an auto number key so do not need to get it
        Catch SqlEx As Exception
            ' If fldBatchID must be unique in the table, a repeated value fails on the server and
            ' arrives here wrapped like any other error.
            Throw New ApplicationException("clsIXRORIOBatch.Insert: Error inserting record to table ""Batch"": " & SqlEx.Message, SqlEx)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts the values held in drRow and writes the server-generated key back into its
    ''' fldBatchID column, so the row and the table agree afterwards. drRow must belong to a table
    ''' that has every column read below, or indexing by name throws ArgumentException before
    ''' anything is sent.
    ''' </summary>
    Friend Shared Sub InsertAutoKeys(ByVal scConnection As SqlConnection, ByVal drRow As DataRow)
        Const strSQL As String = "INSERT INTO [Batch] ([fldBatchNo], [fldBatchDate], [fldBatchDescription], [fldBatchComment], [fldBatchService], [fldSpecieCode], [fldBatchCount], [fldBatchWeight], [fldBatchProcessed], [fldBatchFreight], [fldBatchLocationID], [fldBatchColour], [fldBatchActive], [fldBatchOperator], [fldBatchOverheads]) VALUES (@fldBatchNo, @fldBatchDate, @fldBatchDescription, @fldBatchComment, @fldBatchService, @fldSpecieCode, @fldBatchCount, @fldBatchWeight, @fldBatchProcessed, @fldBatchFreight, @fldBatchLocationID, @fldBatchColour, @fldBatchActive, @fldBatchOperator, @fldBatchOverheads)"

        Try
            '~ Create command object
            Using scCmd As New SqlCommand(strSQL, scConnection)
                '~ Create command object and set properties
                scCmd.CommandTimeout = 30
                '~ Create command parameters and add parameters to the command
                scCmd.Parameters.Add("@fldBatchNo", SqlDbType.BigInt).Value = drRow("fldBatchNo")
                scCmd.Parameters.Add("@fldBatchDate", SqlDbType.DateTime).Value = drRow("fldBatchDate")
                scCmd.Parameters.Add("@fldBatchDescription", SqlDbType.VarChar).Value = drRow("fldBatchDescription")
                scCmd.Parameters.Add("@fldBatchComment", SqlDbType.VarChar).Value = drRow("fldBatchComment")
                scCmd.Parameters.Add("@fldBatchService", SqlDbType.Bit).Value = drRow("fldBatchService")
                scCmd.Parameters.Add("@fldSpecieCode", SqlDbType.SmallInt).Value = drRow("fldSpecieCode")
                scCmd.Parameters.Add("@fldBatchCount", SqlDbType.Int).Value = drRow("fldBatchCount")
                scCmd.Parameters.Add("@fldBatchWeight", SqlDbType.Money).Value = drRow("fldBatchWeight")
                scCmd.Parameters.Add("@fldBatchProcessed", SqlDbType.Bit).Value = drRow("fldBatchProcessed")
                scCmd.Parameters.Add("@fldBatchFreight", SqlDbType.Decimal).Value = drRow("fldBatchFreight")
                ' Values come straight from the row, where an empty field is already DBNull, so no
                ' Nothing check is needed here; each value must still convert to the declared
                ' SqlDbType when the command executes.
                scCmd.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = drRow("fldBatchLocationID")
                scCmd.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = drRow("fldBatchColour")
                scCmd.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = drRow("fldBatchActive")
                scCmd.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = drRow("fldBatchOperator")
                scCmd.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = drRow("fldBatchOverheads")

                '~ Execute the non query Command
                scCmd.ExecuteNonQuery()
            End Using
            '~ Get the Key from the Local database and set it in the row
            Using cmdIdentity As New SqlCommand("SELECT @@Identity", scConnection)
                ' Runs on the same connection right after the insert so @@Identity refers to it.
                ' The value arrives as a numeric and assigning it converts it to the fldBatchID
                ' column type; the write fails if that column is read-only. Writing it also
                ' changes the row, so an Unchanged row becomes Modified while an Added row stays
                ' Added.
                cmdIdentity.CommandTimeout = 30
                '~ Get the primary key from the local database and set it in the row
                drRow("fldBatchID") = cmdIdentity.ExecuteScalar
            End Using
        Catch SqlEx As Exception
            ' Wraps failures from either command and from the write into the row. If the insert
            ' succeeded but reading the key failed, the record exists in Batch while drRow still
            ' lacks its key.
            Throw New ApplicationException("clsIXRORIOBatch.InsertAutoKeys: Error inserting record to table ""Batch"": " & SqlEx.Message, SqlEx)
        End Try

    End Sub

    ''' <summary>
    ''' Counterpart of InsertAutoKeys for callers that already hold the key: fldBatchID is read from
    ''' drRow and sent with the other columns, and the row itself is never written to.
    ''' </summary>
    Friend Shared Sub InsertManualKeys(ByVal scConnection As SqlConnection, ByVal drRow As DataRow)
        Const strSQL As String = "INSERT INTO [Batch] ([fldBatchID], [fldBatchNo], [fldBatchDate], [fldBatchDescription], [fldBatchComment], [fldBatchService], [fldSpecieCode], [fldBatchCount], [fldBatchWeight], [fldBatchProcessed], [fldBatchFreight], [fldBatchLocationID], [fldBatchColour], [fldBatchActive], [fldBatchOperator], [fldBatchOverheads]) VALUES (@fldBatchID, @fldBatchNo, @fldBatchDate, @fldBatchDescription, @fldBatchComment, @fldBatchService, @fldSpecieCode, @fldBatchCount, @fldBatchWeight, @fldBatchProcessed, @fldBatchFreight, @fldBatchLocationID, @fldBatchColour, @fldBatchActive, @fldBatchOperator, @fldBatchOverheads)"

        Try
            '~ Create command object
            Using scCmd As New SqlCommand(strSQL, scConnection)
                '~ Create command object and set properties
                scCmd.CommandTimeout = 30
                '~ Create command parameters and add parameters to the command
                scCmd.Parameters.Add("@fldBatchID", SqlDbType.BigInt).Value = drRow("fldBatchID")
                ' Column order here need not match the SQL text, since SqlClient binds these
                ' parameters by name.
                scCmd.Parameters.Add("@fldBatchNo", SqlDbType.BigInt).Value = drRow("fldBatchNo")
                scCmd.Parameters.Add("@fldBatchDate", SqlDbType.DateTime).Value = drRow("fldBatchDate")
                scCmd.Parameters.Add("@fldBatchDescription", SqlDbType.VarChar).Value = drRow("fldBatchDescription")
                scCmd.Parameters.Add("@fldBatchComment", SqlDbType.VarChar).Value = drRow("fldBatchComment")
                scCmd.Parameters.Add("@fldBatchService", SqlDbType.Bit).Value = drRow("fldBatchService")
                scCmd.Parameters.Add("@fldSpecieCode", SqlDbType.SmallInt).Value = drRow("fldSpecieCode")
                scCmd.Parameters.Add("@fldBatchCount", SqlDbType.Int).Value = drRow("fldBatchCount")
                scCmd.Parameters.Add("@fldBatchWeight", SqlDbType.Money).Value = drRow("fldBatchWeight")
                scCmd.Parameters.Add("@fldBatchProcessed", SqlDbType.Bit).Value = drRow("fldBatchProcessed")
                scCmd.Parameters.Add("@fldBatchFreight", SqlDbType.Decimal).Value = drRow("fldBatchFreight")
                scCmd.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = drRow("fldBatchLocationID")
                scCmd.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = drRow("fldBatchColour")
                scCmd.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = drRow("fldBatchActive")
                scCmd.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = drRow("fldBatchOperator")
                scCmd.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = drRow("fldBatchOverheads")

                '~ Execute the non query Command
                scCmd.ExecuteNonQuery()
            End Using
            '~ Do not have an auto number key so do not need to get it
        Catch SqlEx As Exception
            ' Errors are wrapped as in the other routines; no key is read back, so drRow is left
            ' exactly as it was passed whether the insert succeeds or fails.
            Throw New ApplicationException("clsIXRORIOBatch.Insert: Error inserting record to table ""Batch"": " & SqlEx.Message, SqlEx)
        End Try

    End Sub

End Class
