' Provides shared data-access routines for the ReceiveOrder table of a SQL Server Compact
' database. It can read every row into a DataSet, insert one row from typed arguments, and delete
' rows either all at once or by order and product. Each routine takes a SqlCeConnection from the
' caller, builds one fixed or parameterized SqlCeCommand, runs it and disposes it, and keeps no
' state between calls. Any failure is rethrown as an ApplicationException that carries the
' original exception as InnerException, so callers need to catch only that one type. Opening the
' connection for Insert and Delete, and any transaction, are left to the caller.
Option Strict On

Imports System.Data.SqlServerCe

''' <summary>
''' Has only Shared members and no fields, so it is used without creating an instance, and each
''' method depends only on its arguments and the connection.
''' </summary>
Public Class clsCEReceiveOrder

#Region " Methods "

    ''' <summary>
    ''' Gets the data from the "ReceiveOrder" table.
    ''' </summary>
    ''' <param name="scConnection">SqlCeConnection to the database.</param>
    ''' <returns>DataSet with the data from the "ReceiveOrder" table.</returns>
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlCeConnection) As DataSet

        ' Loads the whole table with no WHERE or ORDER BY, so the DataTable named ReceiveOrder
        ' holds every row in whatever order the engine returns. Fill opens a closed connection
        ' itself and restores its state afterward, so this method works whether or not the caller
        ' opened it.
        Try
            ' Set the select command text.
            Dim strSelectCommand As String = _
                "SELECT [ReceiveOrderID], [OrderID], [ReceiveOrderDate], [ProductCode]" & _
                ", [ReceiveOrderQty], [ReceiveOrderWeight], [ReceiveOrderBatchNumber]" & _
                ", [ReceiveOrderUsedBy], [ReceiveOrderType], [ReceiveOrderNote]" & _
                " FROM [ReceiveOrder]"

            ' The Using blocks dispose the command and the adapter on every path, including the
            ' early Return from inside them. The filled DataSet is not disposed and passes to the
            ' caller.
            Using scCommand As New SqlCeCommand(strSelectCommand, scConnection)

                ' Create a SqlCeDataAdapter object.
                Using scDataAdapter As New SqlCeDataAdapter(scCommand)

                    ' Create the DataSet.
                    Dim dtData = New Data.DataSet()

                    ' Fill the DataSet.
                    scDataAdapter.Fill(dtData, "ReceiveOrder")

                    ' Return the filled DataSet.
                    Return dtData

                End Using

            End Using

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsIXRORIOReceiveOrder.GetDataSet: " & _
                "Error retrieving data from table ""ReceiveOrder""" & _
                ": " & exp.Message, exp)

        End Try
    End Function

    ''' <summary>
    ''' Insert a record to the "ReceiveOrder" table.
    ''' </summary>
    ''' <param name="scConnection">SqlCeConnection to the database.</param>
    Friend Shared Sub Insert( _
            ByVal scConnection As SqlCeConnection, _
            ByVal guidReceiveOrderID As Guid, _
            ByVal guidOrderID As Guid?, _
            ByVal dtReceiveOrderDate As DateTime?, _
            ByVal strProductCode As String, _
            ByVal decReceiveOrderQty As Decimal?, _
            ByVal decReceiveOrderWeight As Decimal?, _
            ByVal strReceiveOrderBatchNumber As String, _
            ByVal dtReceiveOrderUsedBy As DateTime?, _
            ByVal strReceiveOrderType As String, _
            ByVal strReceiveOrderNote As String)

        ' Writes exactly one row. ReceiveOrderID comes from the caller and is not generated here,
        ' so a row the engine rejects, for example for a key or constraint violation, comes back
        ' as the wrapped ApplicationException. Unlike Fill, ExecuteNonQuery needs the connection
        ' to be open already.
        Try
            ' Set the insert command text.
            Dim strInsertCommand As String = _
                "INSERT INTO [ReceiveOrder] ([ReceiveOrderID], [OrderID], [ReceiveOrderDate], [ProductCode]" & _
                               ", [ReceiveOrderQty], [ReceiveOrderWeight], [ReceiveOrderBatchNumber]" & _
                               ", [ReceiveOrderUsedBy], [ReceiveOrderType], [ReceiveOrderNote])" & _
                            " VALUES (@ReceiveOrderID, @OrderID, @ReceiveOrderDate, @ProductCode" & _
                               ", @ReceiveOrderQty, @ReceiveOrderWeight, @ReceiveOrderBatchNumber" & _
                               ", @ReceiveOrderUsedBy, @ReceiveOrderType, @ReceiveOrderNote)"

            ' Each placeholder in the VALUES list gets exactly one parameter below, one per
            ' argument, and each parameter has an explicit SqlDbType rather than one inferred from
            ' its value.
            Using scCommand As New SqlCeCommand(strInsertCommand, scConnection)

                ' Set the command parameters.
                scCommand.Parameters.Add("@ReceiveOrderID", SqlDbType.UniqueIdentifier).Value = guidReceiveOrderID

                ' Each optional argument follows the same pattern: Nothing (a nullable with no
                ' value, or a null string) becomes DBNull.Value, which ADO.NET parameters use to
                ' send SQL NULL; otherwise the value itself is boxed and sent. For example,
                ' guidOrderID = Nothing stores NULL in OrderID, while a Guid value stores that
                ' Guid.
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

                ' An empty string is not Nothing, so it is stored as an empty NVarChar value and
                ' not as NULL; only a null reference produces NULL.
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

                ' Execute the command.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsIXRORIOReceiveOrder.Insert: " & _
                "Error inserting record to table ""ReceiveOrder"": " & exp.Message, exp)

        End Try
    End Sub

    ''' <summary>
    ''' Delete all records from the "ReceiveOrder" table.
    ''' </summary>
    ''' <param name="scConnection">SqlCeConnection to the database.</param>
    Friend Overloads Shared Sub Delete( _
            ByVal scConnection As SqlCeConnection)

        ' Removes every row of ReceiveOrder in one statement with no filter. Running it on an
        ' empty table succeeds and changes nothing, and no row count is returned to the caller.
        Try
            ' Set the delete command text.
            Dim strDeleteCommand As String = "DELETE FROM ReceiveOrder"

            Using scCommand As New SqlCeCommand(strDeleteCommand, scConnection)

                ' Execute the command.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsDbpAccountTransaction.Delete: " & _
                "Error deleting data from table ""pAccountTransaction"": " & exp.Message, exp)

        End Try
    End Sub

    ''' <summary>
    ''' Removes only the rows whose OrderID and ProductCode both equal the arguments. Zero, one or
    ''' many rows may match, and finding no match is not an error.
    ''' </summary>
    Friend Overloads Shared Sub Delete( _
            ByVal scConnection As SqlCeConnection, _
            ByVal guidOrderID As Guid, _
            ByVal strProductCode As String)

        Try
            ' Set the delete command text.
            Dim strDeleteCommand As String = "DELETE FROM ReceiveOrder WHERE OrderID = @OrderID AND ProductCode = @ProductCode"

            Using scCommand As New SqlCeCommand(strDeleteCommand, scConnection)
                ' AddWithValue infers each parameter type from the Guid and String values. Because
                ' the WHERE test uses =, rows whose ProductCode is NULL are never matched by this
                ' delete.
                scCommand.Parameters.AddWithValue("@OrderID", guidOrderID)
                scCommand.Parameters.AddWithValue("@ProductCode", strProductCode)

                ' Execute the command.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsDbpAccountTransaction.Delete: " & _
                "Error deleting data from table ""pAccountTransaction"": " & exp.Message, exp)

        End Try
    End Sub

#End Region

End Class
