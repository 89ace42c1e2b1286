' Writes purchase-order data to a SQL Server Compact database and reads order detail lines back.
' Delete and Insert work on a connection the caller has already opened, while DeleteRecord opens
' and closes its own connection from strConnectionStringCE. All three wrap failures in
' ApplicationException, with the original exception kept as the inner exception. GetRecordInOrder
' returns its matches as a filled DataSet rather than an open reader.
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class clsCEPurchaseOrder

    ''' <summary>
    ''' Removes every row from PurchaseOrder on the caller's open connection.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlCeConnection)
        ' cannot log the delete

        Try

            Dim _sqlStr As String = "DELETE FROM PurchaseOrder"
            Using oCommand As New SqlCeCommand(_sqlStr, scConnection)

                oCommand.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbpAccountTransaction.Delete: Error deleting data from table ""pAccountTransaction"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the PurchasePurchaseOrder row with the given id on a private connection. If no row
    ''' matches, nothing is deleted and no error is raised, because the affected-row count is
    ''' ignored.
    ''' </summary>
    Friend Shared Sub DeleteRecord(ByVal guidPurchasePurchaseOrderID As Guid)

        ' cannot log the delete
        Dim _sqlStr As String
        Try
            _sqlStr = "DELETE FROM PurchasePurchaseOrder WHERE PurchasePurchaseOrderID = @PurchasePurchaseOrderID"
            Using scConnection = New SqlCeConnection(strConnectionStringCE)
                scConnection.Open()

                Using oCommand As New SqlCeCommand(_sqlStr, scConnection)
                    ' AddWithValue infers the parameter type from the Guid argument.
                    oCommand.Parameters.AddWithValue("@PurchasePurchaseOrderID", guidPurchasePurchaseOrderID)
                    oCommand.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbpAccountTransaction.Delete: Error deleting data from table ""pAccountTransaction"": " + ex.Message, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Inserts one PurchaseOrder row with every column supplied. Each date is a plain Date rather
    ''' than a nullable one, so the caller must pass a value even for dates that have not happened
    ''' yet.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlCeConnection _
        , ByVal guidOrderID As Guid _
        , ByVal dtOrderDate As Date _
        , ByVal dtOrderRequiredDate As Date _
        , ByVal dtOrderReceivedDate As Date _
        , ByVal intOperatorCode As Integer _
        , ByVal blnOrderIsCompleted As Boolean _
        , ByVal strOrderNote As String _
        , ByVal blnOrderIsExported As Boolean _
        , ByVal blnOrderIsLocked As Boolean _
        , ByVal dtOrderLockDatetime As Date _
        , ByVal blnOrderIsInactive As Boolean _
        , ByVal strSupplierCode As String _
        , ByVal strOrderNumber As String _
        , ByVal strOrderInvoiceNumber As String _
        , ByVal strOrderBillTo As String _
        , ByVal strOrderShipTo As String _
        , ByVal decOrderShippingCost As Decimal _
        , ByVal decOrderOtherCost As Decimal)

        Try

            Dim _sqlStr As String = "INSERT INTO [PurchaseOrder] ([PurchaseOrderID], [PurchaseOrderDate], [PurchaseOrderRequiredDate], [PurchaseOrderReceivedDate], [OperatorCode], [PurchaseOrderIsCompleted], [PurchaseOrderNote], [PurchaseOrderIsExported], [PurchaseOrderIsLocked], [PurchaseOrderLockDatetime], [PurchaseOrderIsInactive], [SupplierCode], [PurchaseOrderNumber], [PurchaseOrderInvoiceNumber], [PurchaseOrderBillTo], [PurchaseOrderShipTo], [PurchaseOrderShippingCost], [PurchaseOrderOtherCost]) VALUES (@PurchaseOrderID, @PurchaseOrderDate, @PurchaseOrderRequiredDate, @PurchaseOrderReceivedDate, @OperatorCode, @PurchaseOrderIsCompleted, @PurchaseOrderNote, @PurchaseOrderIsExported, @PurchaseOrderIsLocked, @PurchaseOrderLockDatetime, @PurchaseOrderIsInactive, @SupplierCode, @PurchaseOrderNumber, @PurchaseOrderInvoiceNumber, @PurchaseOrderBillTo, @PurchaseOrderShipTo, @PurchaseOrderShippingCost, @PurchaseOrderOtherCost)"
            Using oCommand As New SqlCeCommand(_sqlStr, scConnection)

                ' Each parameter is given an explicit SqlDbType that matches its column, such as
                ' UniqueIdentifier for the id and Bit for the Boolean flags.
                oCommand.Parameters.Add("@PurchaseOrderID", SqlDbType.UniqueIdentifier).Value = guidOrderID
                oCommand.Parameters.Add("@PurchaseOrderDate", SqlDbType.DateTime).Value = dtOrderDate
                oCommand.Parameters.Add("@PurchaseOrderRequiredDate", SqlDbType.DateTime).Value = dtOrderRequiredDate
                oCommand.Parameters.Add("@PurchaseOrderReceivedDate", SqlDbType.DateTime).Value = dtOrderReceivedDate
                oCommand.Parameters.Add("@OperatorCode", SqlDbType.Int).Value = intOperatorCode
                oCommand.Parameters.Add("@PurchaseOrderIsCompleted", SqlDbType.Bit).Value = blnOrderIsCompleted
                oCommand.Parameters.Add("@PurchaseOrderNote", SqlDbType.NVarChar).Value = strOrderNote
                oCommand.Parameters.Add("@PurchaseOrderIsExported", SqlDbType.Bit).Value = blnOrderIsExported
                oCommand.Parameters.Add("@PurchaseOrderIsLocked", SqlDbType.Bit).Value = blnOrderIsLocked
                oCommand.Parameters.Add("@PurchaseOrderLockDatetime", SqlDbType.DateTime).Value = dtOrderLockDatetime
                oCommand.Parameters.Add("@PurchaseOrderIsInactive", SqlDbType.Bit).Value = blnOrderIsInactive
                oCommand.Parameters.Add("@SupplierCode", SqlDbType.NVarChar).Value = strSupplierCode
                oCommand.Parameters.Add("@PurchaseOrderNumber", SqlDbType.NVarChar).Value = strOrderNumber
                oCommand.Parameters.Add("@PurchaseOrderInvoiceNumber", SqlDbType.NVarChar).Value = strOrderInvoiceNumber
                oCommand.Parameters.Add("@PurchaseOrderBillTo", SqlDbType.NVarChar).Value = strOrderBillTo
                oCommand.Parameters.Add("@PurchaseOrderShipTo", SqlDbType.NVarChar).Value = strOrderShipTo
                oCommand.Parameters.Add("@PurchaseOrderShippingCost", SqlDbType.Decimal).Value = decOrderShippingCost
                oCommand.Parameters.Add("@PurchaseOrderOtherCost", SqlDbType.Decimal).Value = decOrderOtherCost

                oCommand.ExecuteNonQuery()

            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsIXRORIOOrder.Insert: Error inserting record to table ""Order"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the OrderDetail rows for one order whose ProductCode matches through LIKE. Plain
    ''' codes match only equal text, while % or _ in the argument act as wildcards. The rows go into
    ''' a DataSet table named "OrderDetail", which is empty when nothing matches.
    ''' </summary>
    Friend Shared Function GetRecordInOrder(ByVal cnn As SqlCeConnection, ByVal guidOrderID As Guid, ByVal strProductCode As String) As DataSet
        Dim cmd As SqlCeCommand
        Dim dataAdapter As SqlCeDataAdapter
        Dim dsTemp As DataSet = New DataSet
        Dim strSQL As String
        strSQL = "SELECT OrderDetailID, OrderID, ProductCode, OrderDetailsQTYReceived, OrderDetailsQTYWeightReceived, OrderDetailsQTY, OrderDetailsItemType, OrderDetailsItemWeightBase FROM OrderDetail WHERE (OrderID = @OrderID) AND (ProductCode LIKE @ProductCode)"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@OrderID", guidOrderID).Value = guidOrderID
            .Parameters.AddWithValue("@ProductCode", strProductCode).Value = strProductCode
        End With
        dataAdapter = New SqlCeDataAdapter(cmd)
        ' Fill reads every matching row into memory and closes its reader. It also opens a closed
        ' connection and closes it again afterwards.
        dataAdapter.Fill(dsTemp, "OrderDetail")
        Return dsTemp

    End Function



End Class
