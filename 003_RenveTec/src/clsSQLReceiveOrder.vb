' Reads and writes rows of the ReceiveOrder table, where each row links one order Guid with one
' product code plus received quantity, weight, batch and dates. Check and GetID both find rows by
' that order-and-product pair: Check only reports whether a row exists, while GetID also returns
' the row's ID, quantity and weight. Insert needs a fresh ReceiveOrderID from the caller, and
' Update rewrites the row with the ID it is given. Insert and Update take the same argument list
' and store NULL for each argument that is Nothing. Every method runs on a connection the caller
' passes in, and that connection must already be open.
Imports System.Data.SqlClient

Public Class clsSQLReceiveOrder


    ''' <summary>
    ''' Returns the ReceiveOrderID for the order and product and copies that row's quantity and
    ''' weight into the ByRef arguments; with no match it returns Guid.Empty and leaves decQty and
    ''' decWgt as the caller passed them.
    ''' </summary>
    Friend Shared Function GetID(ByVal cnn As SqlConnection, ByVal guidOrderID As Guid, ByVal strProductcode As String, ByRef decQty As Decimal, ByRef decWgt As Decimal) As Guid
        Dim cmdGetId As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String
        Dim guidID As Guid = Nothing

        ' Both keys are matched exactly and no row limit is set, so every duplicate row for the
        ' pair is read.
        strSQL = "SELECT ReceiveOrderID, ReceiveOrderQty, ReceiveOrderWeight FROM ReceiveOrder WHERE (OrderID = @OrderID) AND (ProductCode = @ProductCode)"
        cmdGetId = New SqlCommand(strSQL, cnn)

        With cmdGetId
            .Parameters.AddWithValue("@OrderID", guidOrderID).Value = guidOrderID
            .Parameters.AddWithValue("@ProductCode", strProductcode).Value = strProductcode
        End With

        dr = cmdGetId.ExecuteReader()
        Try
        ' Each pass overwrites all three outputs together, so with several rows the last row read
        ' supplies a consistent ID, quantity and weight.
        While dr.Read
            guidID = dr("ReceiveOrderID")
            ' Quantity and weight must be non-NULL in matching rows, because DBNull cannot convert
            ' to Decimal; if that conversion throws, the Finally still closes the reader so the
            ' connection can run its next command.
            decQty = dr("ReceiveOrderQty")
            decWgt = dr("ReceiveOrderWeight")
        End While
        Finally
        dr.Close()
        End Try
        Return guidID

    End Function

    ''' <summary>
    ''' Returns True when at least one row matches the order and product; it reads through every
    ''' matching row instead of stopping at the first.
    ''' </summary>
    Friend Shared Function Check(ByVal cnn As SqlConnection, ByVal guidOrderID As Guid, ByVal strProductcode As String) As Boolean
        Dim blnExist As Boolean = False
        Dim cmdCheckExist As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String

        ' Uses the same filter as GetID, so a False result here means GetID would return
        ' Guid.Empty for the same arguments.
        strSQL = "SELECT ReceiveOrderID FROM ReceiveOrder WHERE (OrderID = @OrderID) AND (ProductCode = @ProductCode)"
        cmdCheckExist = New SqlCommand(strSQL, cnn)

        With cmdCheckExist
            .Parameters.AddWithValue("@OrderID", guidOrderID).Value = guidOrderID
            .Parameters.AddWithValue("@ProductCode", strProductcode).Value = strProductcode
        End With

        dr = cmdCheckExist.ExecuteReader()
        While dr.Read
            blnExist = True
        End While

        dr.Close()
        Return blnExist
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Add new record to table ReceiveOrder
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection _
            , ByVal guidReceiveOrderID As System.Guid, ByVal guidOrderID As System.Guid?, ByVal dtReceiveOrderDate As System.DateTime?, ByVal strProductCode As String _
            , ByVal decReceiveOrderQty As Decimal?, ByVal decReceiveOrderWeight As Decimal? _
            , ByVal strReceiveOrderBatchNumber As String, ByVal dtReceiveOrderUsedBy As System.DateTime? _
            , ByVal strReceiveOrderType As String, ByVal strReceiveOrderNote As String)
        ' Builds one parameterised INSERT covering all ten columns; the Guid key is always sent as
        ' given, and each optional argument is checked separately.
        Dim strSQLStmt As String

        Try
            strSQLStmt = _
                "INSERT " _
                    & "INTO [ReceiveOrder] ([ReceiveOrderID], [OrderID], [ReceiveOrderDate], [ProductCode], [ReceiveOrderQty], [ReceiveOrderWeight], [ReceiveOrderBatchNumber], [ReceiveOrderUsedBy], [ReceiveOrderType], [ReceiveOrderNote]) " _
                    & "VALUES (@ReceiveOrderID, @OrderID, @ReceiveOrderDate, @ProductCode, @ReceiveOrderQty, @ReceiveOrderWeight, @ReceiveOrderBatchNumber, @ReceiveOrderUsedBy, @ReceiveOrderType, @ReceiveOrderNote)"
            Using scCommand As SqlCommand = New SqlCommand(strSQLStmt, scConnection)
                ' Thirty seconds is the limit for the statement; a slower insert throws, and the
                ' Catch below wraps that like any other failure.
                scCommand.CommandTimeout = 30

                ' Each parameter gets an explicit SqlDbType so that it keeps its column type even
                ' when its value is DBNull.
                scCommand.Parameters.Add("@ReceiveOrderID", SqlDbType.UniqueIdentifier).Value = guidReceiveOrderID
                ' A parameter whose Value is Nothing is not sent at all, and SQL Server then
                ' rejects the statement for a missing parameter; sending DBNull.Value stores NULL
                ' instead. The same pattern repeats for every optional column below.
                If guidOrderID Is Nothing Then
                    scCommand.Parameters.Add("@OrderID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@OrderID", SqlDbType.UniqueIdentifier).Value = guidOrderID
                End If
                If dtReceiveOrderDate Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderDate", SqlDbType.DateTime).Value = dtReceiveOrderDate
                End If
                If strProductCode Is Nothing Then
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    ' Because only Nothing maps to NULL, a String that holds text, however short,
                    ' is stored as that text.
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                End If
                If decReceiveOrderQty Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderQty", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderQty", SqlDbType.Decimal).Value = decReceiveOrderQty
                End If
                If decReceiveOrderWeight Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderWeight", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderWeight", SqlDbType.Decimal).Value = decReceiveOrderWeight
                End If
                If strReceiveOrderBatchNumber Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderBatchNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderBatchNumber", SqlDbType.NVarChar).Value = strReceiveOrderBatchNumber
                End If
                If dtReceiveOrderUsedBy Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderUsedBy", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderUsedBy", SqlDbType.DateTime).Value = dtReceiveOrderUsedBy
                End If
                If strReceiveOrderType Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderType", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderType", SqlDbType.NVarChar).Value = strReceiveOrderType
                End If
                If strReceiveOrderNote Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderNote", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderNote", SqlDbType.NVarChar).Value = strReceiveOrderNote
                End If


                scCommand.ExecuteNonQuery()
            End Using


        Catch errInsert As Exception
            ' Every failure, such as a timeout, a connection problem or a constraint violation, is
            ' rethrown as an ApplicationException whose message adds the original text;
            ' InnerException keeps the original exception with its stack and SQL error details.
            Throw New ApplicationException("clsIXRORIOReceiveOrder.Insert: Error inserting record to table ""ReceiveOrder"": " & errInsert.Message, errInsert)

        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Update record in table ReceiveOrder
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Friend Shared Sub Update(ByVal scConnection As SqlConnection _
            , ByVal guidReceiveOrderID As System.Guid, ByVal guidOrderID As System.Guid?, ByVal dtReceiveOrderDate As System.DateTime?, ByVal strProductCode As String _
            , ByVal decReceiveOrderQty As Decimal?, ByVal decReceiveOrderWeight As Decimal? _
            , ByVal strReceiveOrderBatchNumber As String, ByVal dtReceiveOrderUsedBy As System.DateTime? _
            , ByVal strReceiveOrderType As String, ByVal strReceiveOrderNote As String)
        ' Overwrites every non-key column of the row found by guidReceiveOrderID, so any argument
        ' passed as Nothing clears that column to NULL instead of leaving it unchanged; an ID with
        ' no row updates nothing and raises no error.
        Dim strSQL As String

        Try
            strSQL = _
                "UPDATE [ReceiveOrder] " _
                        & "SET [OrderID] = @OrderID, [ReceiveOrderDate] = @ReceiveOrderDate, [ProductCode] = @ProductCode, [ReceiveOrderQty] = @ReceiveOrderQty" _
                        & ", [ReceiveOrderWeight] = @ReceiveOrderWeight, [ReceiveOrderBatchNumber] = @ReceiveOrderBatchNumber" _
                        & ", [ReceiveOrderUsedBy] = @ReceiveOrderUsedBy, [ReceiveOrderType] = @ReceiveOrderType, [ReceiveOrderNote] = @ReceiveOrderNote " _
                            & "WHERE [ReceiveOrderID] = @ReceiveOrderID"

            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 30
                ' The ID is used only in the WHERE clause, so the key of the row itself never
                ' changes.
                scCommand.Parameters.Add("@ReceiveOrderID", SqlDbType.UniqueIdentifier).Value = guidReceiveOrderID
                ' Nothing is mapped to DBNull.Value here for the same reason as in Insert: a
                ' parameter with a Nothing value would not be sent.
                If guidOrderID Is Nothing Then
                    scCommand.Parameters.Add("@OrderID", SqlDbType.UniqueIdentifier).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@OrderID", SqlDbType.UniqueIdentifier).Value = guidOrderID
                End If
                If dtReceiveOrderDate Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderDate", SqlDbType.DateTime).Value = dtReceiveOrderDate
                End If
                If strProductCode Is Nothing Then
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                End If
                If decReceiveOrderQty Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderQty", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderQty", SqlDbType.Decimal).Value = decReceiveOrderQty
                End If
                If decReceiveOrderWeight Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderWeight", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderWeight", SqlDbType.Decimal).Value = decReceiveOrderWeight
                End If
                If strReceiveOrderBatchNumber Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderBatchNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderBatchNumber", SqlDbType.NVarChar).Value = strReceiveOrderBatchNumber
                End If
                If dtReceiveOrderUsedBy Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderUsedBy", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderUsedBy", SqlDbType.DateTime).Value = dtReceiveOrderUsedBy
                End If
                If strReceiveOrderType Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderType", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderType", SqlDbType.NVarChar).Value = strReceiveOrderType
                End If
                If strReceiveOrderNote Is Nothing Then
                    scCommand.Parameters.Add("@ReceiveOrderNote", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ReceiveOrderNote", SqlDbType.NVarChar).Value = strReceiveOrderNote
                End If


                scCommand.ExecuteNonQuery()
            End Using
        Catch errUpdate As System.Threading.ThreadAbortException
            Throw
        Catch errUpdate As Exception
            ' All other failures are wrapped the same way as in Insert, with the original
            ' exception kept as InnerException.
            Throw New ApplicationException("clsIXRORIOReceiveOrder.Update: Error updating record in table ""ReceiveOrder"": " & errUpdate.Message, errUpdate)

        End Try

    End Sub

End Class
