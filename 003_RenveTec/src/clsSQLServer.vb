Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices

''' <summary>
''' The handheld's link to the central SQL Server: catalog IXRORIO (strConnectionStringSQL_IXRORIO)
''' and catalog SMS (strConnectionStringSQL_SMS). Downloads fill the local SQL CE tables, uploads
''' write the local work back. Purchase orders are the SMS Replenishment rows; their lines, receipts
''' and received stock are the SMS tables OrderDetail, ReceiveOrder and xStock.
''' </summary>
Public Class clsSQLServer

#Region " SQL helpers "

    Public Shared Function GetDataSetIXRORIO_SQL(ByVal strSQL As String) As DataSet
        Return SelectSQL(strConnectionStringSQL_IXRORIO, strSQL)
    End Function

    Public Shared Function GetDataSetSMS_SQL(ByVal strSQL As String) As DataSet
        Return SelectSQL(strConnectionStringSQL_SMS, strSQL)
    End Function

    ''' <summary>
    ''' Runs strSQL on one catalog. objParams holds pairs of parameter name and value.
    ''' </summary>
    Private Shared Function SelectSQL(ByVal strConnection As String, ByVal strSQL As String, ByVal ParamArray objParams() As Object) As DataSet
        Dim ds As New DataSet
        Using cn As New SqlConnection(strConnection)
            Using cmd As SqlCommand = ServerCommand(cn, strSQL, objParams)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' A command on a server connection. objParams holds pairs of parameter name and value.
    ''' </summary>
    Private Shared Function ServerCommand(ByVal cn As SqlConnection, ByVal strSQL As String, ByVal ParamArray objParams() As Object) As SqlCommand
        Dim cmd As New SqlCommand(strSQL, cn)
        For i As Integer = 0 To objParams.Length - 1 Step 2
            cmd.Parameters.AddWithValue(CStr(objParams(i)), objParams(i + 1))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Runs strSQL on an open server connection and returns the first value, if any.
    ''' </summary>
    Private Shared Function Execute(ByVal cn As SqlConnection, ByVal strSQL As String, ByVal ParamArray objParams() As Object) As Object
        Using cmd As SqlCommand = ServerCommand(cn, strSQL, objParams)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' A command on the local database. objParams holds pairs of parameter name and value.
    ''' </summary>
    Private Shared Function LocalCommand(ByVal cn As SqlCeConnection, ByVal strSQL As String, ByVal ParamArray objParams() As Object) As SqlCeCommand
        Dim cmd As New SqlCeCommand(strSQL, cn)
        For i As Integer = 0 To objParams.Length - 1 Step 2
            cmd.Parameters.AddWithValue(CStr(objParams(i)), objParams(i + 1))
        Next
        Return cmd
    End Function

    Private Shared Function LocalTable(ByVal cn As SqlCeConnection, ByVal strSQL As String, ByVal ParamArray objParams() As Object) As DataTable
        Dim ds As New DataSet
        Using da As New SqlCeDataAdapter(LocalCommand(cn, strSQL, objParams))
            da.Fill(ds)
        End Using
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Inserts a copy of drRow into strTable on the server, one parameter per column.
    ''' </summary>
    Private Shared Sub InsertRow(ByVal cn As SqlConnection, ByVal strTable As String, ByVal drRow As DataRow)
        Dim strColumns As New List(Of String)
        Dim objParams As New List(Of Object)
        For Each dc As DataColumn In drRow.Table.Columns
            strColumns.Add(dc.ColumnName)
            objParams.Add("@" & dc.ColumnName)
            objParams.Add(drRow(dc))
        Next
        Execute(cn, "INSERT INTO " & strTable & " (" & String.Join(", ", strColumns) & ") VALUES (@" & String.Join(", @", strColumns) & ")", objParams.ToArray())
    End Sub

    Private Shared Function ToGuid(ByVal objValue As Object) As Guid
        If TypeOf objValue Is Guid Then Return DirectCast(objValue, Guid)
        Return New Guid(CStr(objValue))
    End Function

    ''' <summary>
    ''' objValue, or objDefault when it is NULL.
    ''' </summary>
    Private Shared Function Nz(ByVal objValue As Object, ByVal objDefault As Object) As Object
        If IsDBNull(objValue) Then Return objDefault
        Return objValue
    End Function

    Private Shared Function NStr(ByVal objValue As Object) As String
        If IsDBNull(objValue) Then Return Nothing
        Return CStr(objValue)
    End Function

    Private Shared Function NDec(ByVal objValue As Object) As Decimal?
        If IsDBNull(objValue) Then Return Nothing
        Return CDec(objValue)
    End Function

    Private Shared Function NDate(ByVal objValue As Object) As Date?
        If IsDBNull(objValue) Then Return Nothing
        Return CDate(objValue)
    End Function

#End Region

#Region " Device time "

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SYSTEMTIME
        Public wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds As UShort
    End Structure

    <DllImport("coredll.dll")> _
    Private Shared Function SetLocalTime(ByRef lpSystemTime As SYSTEMTIME) As Boolean
    End Function

    ''' <summary>
    ''' Sets the handheld's clock to the server's. False when the server cannot be read or the
    ''' clock cannot be set.
    ''' </summary>
    Public Shared Function SetDeviceTime() As Boolean
        Try
            Dim dtServer As Date = CDate(GetDataSetIXRORIO_SQL("SELECT GETDATE()").Tables(0).Rows(0)(0))
            Dim stTime As New SYSTEMTIME
            stTime.wYear = CUShort(dtServer.Year)
            stTime.wMonth = CUShort(dtServer.Month)
            stTime.wDayOfWeek = CUShort(dtServer.DayOfWeek)
            stTime.wDay = CUShort(dtServer.Day)
            stTime.wHour = CUShort(dtServer.Hour)
            stTime.wMinute = CUShort(dtServer.Minute)
            stTime.wSecond = CUShort(dtServer.Second)
            stTime.wMilliseconds = CUShort(dtServer.Millisecond)
            Return SetLocalTime(stTime)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

#End Region

#Region " Lookup downloads "

    ''' <summary>
    ''' Reads strSQL from the server, then replaces the rows of the local table strTable with
    ''' them through fill. A failed read leaves the local rows as they were.
    ''' </summary>
    Private Shared Sub Download(ByVal strTable As String, ByVal strSQL As String, ByVal fill As Action(Of DataSet), Optional ByVal blnSMS As Boolean = False)
        Try
            Dim ds As DataSet = SelectSQL(If(blnSMS, strConnectionStringSQL_SMS, strConnectionStringSQL_IXRORIO), strSQL)
            SQLCEDeleteTableRecords(strTable, strConnectionStringCE)
            fill(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Shared Sub DownloadOperators_SQL()
        Download("Operator", "SELECT fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorMSAGraderCode, fldOperatorMaster FROM OPERATOR WHERE (fldOperatorActive = 1)", AddressOf InsertOperatorsToTable)
    End Sub

    Public Shared Sub DownloadProducts_SQL()
        Download("Products", "SELECT fldProductCode, fldProductEANBarcode, fldProductDescription, fldProductPrice, fldProductCustCode, fldProductGrade, " & _
                 "COALESCE(fldProductWeightBase, 0) AS fldProductWeightBase, COALESCE(fldProductFixWeight, 0) AS fldProductFixWeight, " & _
                 "fldPriceRetailPrice1, fldPriceRetailPrice2, fldPriceRetailPrice3, fldPriceRetailPrice4, fldPriceRetailPrice5, " & _
                 "fldPriceRetailPrice6, fldPriceRetailPrice7, fldPriceRetailPrice8, fldPriceRetailPrice9, fldPriceRetailPrice10 " & _
                 "FROM PRODUCT WHERE (fldProductActive = 1)", AddressOf InsertProductsToTable)
    End Sub

    ''' <summary>
    ''' Refresh from the job screens' Prod button; the same download as at logon.
    ''' </summary>
    Public Shared Sub DownloadProducts()
        DownloadProducts_SQL()
    End Sub

    Public Shared Sub DownloadProductBarcodes()
        Download("ProductBarcodes", "SELECT fldProductCode, fldProductAltBarcodes, fldProductAltSupplier FROM ProductBarcodes", _
            Sub(ds As DataSet)
                Using cn As New SqlCeConnection(strConnectionStringCE)
                    cn.Open()
                    For Each dr As DataRow In ds.Tables(0).Rows
                        clsCEProductBarcodes.Insert(cn, ConvertStringWithNull(dr("fldProductCode")), ConvertStringWithNull(dr("fldProductAltBarcodes")), ConvertStringWithNull(dr("fldProductAltSupplier")))
                    Next
                End Using
            End Sub)
    End Sub

    Public Shared Sub DownloadProductTypes_SQL()
        Download("ProductType", "SELECT fldProductTypeID, fldProductTypeDescription FROM PRODUCTTYPE WHERE (fldProductTypeActive = 1)", AddressOf InsertProductTypesToTable)
    End Sub

    Public Shared Sub DownloadProductLocations_SQL()
        Download("ProductLocation", "SELECT fldProductLocationID, fldProductLocationDescription FROM ProductLocation WHERE (fldProductLocationActive = 1)", AddressOf InsertProductLocationToTable)
    End Sub

    Public Shared Sub DownloadPalletLocations_SQL()
        Download("PalletLocation", "SELECT fldPalletLocationID, fldPalletLocationDescription FROM PalletLocation WHERE (fldPalletLocationActive = 1)", AddressOf InsertPalletLocationToTable)
    End Sub

    Public Shared Sub DownloadSuppliers_SQL()
        Download("Suppliers", "SELECT fldSupplierCode, fldSupplierName FROM Supplier WHERE (fldSupplierActive = 1)", _
            Sub(ds As DataSet)
                Using cn As New SqlCeConnection(strConnectionStringCE)
                    cn.Open()
                    For Each dr As DataRow In ds.Tables(0).Rows
                        InsertNewSupplier(cn, Mid(CStr(dr("fldSupplierCode")), 1, 50), Mid(ConvertStringWithNull(dr("fldSupplierName")), 1, 50))
                    Next
                End Using
            End Sub)
    End Sub

    Public Shared Sub DownloadSizes_SQL()
        Download("Size", "SELECT fldSizeID, fldSizeDescription FROM Size", _
            Sub(ds As DataSet)
                For Each dr As DataRow In ds.Tables(0).Rows
                    InsertNewSize(CLng(dr("fldSizeID")), Mid(ConvertStringWithNull(dr("fldSizeDescription")), 1, 50))
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' The five MSA lookup tables are copied column for column: the columns of each local table
    ''' are read from the server table of the same name.
    ''' </summary>
    Public Shared Sub DownloadMSAGradingData_SQL()
        For Each strTable As String In New String() {"MSAADJDAYS", "MSABONING", "MSABoningData", "MSAMUSCLE", "MSAUOSS"}
            Dim strColumns() As String
            Using cn As New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                strColumns = (From dc As DataColumn In LocalTable(cn, "SELECT * FROM " & strTable & " WHERE 1 = 0").Columns Select dc.ColumnName).ToArray()
            End Using
            Dim strInsert As String = "INSERT INTO " & strTable & " (" & String.Join(", ", strColumns) & ") VALUES (@" & String.Join(", @", strColumns) & ")"
            Download(strTable, "SELECT " & String.Join(", ", strColumns) & " FROM " & strTable, _
                Sub(ds As DataSet)
                    Using cn As New SqlCeConnection(strConnectionStringCE)
                        cn.Open()
                        For Each dr As DataRow In ds.Tables(0).Rows
                            Using cmd As SqlCeCommand = LocalCommand(cn, strInsert)
                                For Each strColumn As String In strColumns
                                    cmd.Parameters.AddWithValue("@" & strColumn, dr(strColumn))
                                Next
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                    End Using
                End Sub)
        Next
    End Sub

    Public Shared Sub DownloadCompanies_SQL()
        Download("Company", "SELECT CompanyID, CompanyName FROM Company WHERE (CompanyInactive <> 1)", AddressOf InsertSMSCompaniesToTable, True)
    End Sub

    Public Shared Sub DownloadStoktakeLocations_SQL()
        Download("StockTakeLocation", "SELECT fldStockTakeLocationID, fldStockTakeLocationDescription FROM StockTakeLocation WHERE (fldStockTakeLocationActive = 1)", AddressOf InsertStockTakeLocationsToTable)
    End Sub

#End Region

#Region " Goods Despatch and Batch Bone "

    ''' <summary>
    ''' SMS orders for the checkout date with lines still to pick. Run 0 and location 0 mean any.
    ''' </summary>
    Public Shared Function DownloadSMSPendingOrders_SQL(ByVal dteDate As Date, ByVal intRun As Integer, ByVal lngLocationID As Long) As DataSet
        Return SelectSQL(strConnectionStringSQL_SMS, _
            "SELECT Orders.OrderID, Company.CompanyName, Orders.OrderInstructions, COUNT(OrdersDetails.OrderItemNote) AS Cnt, Company.CompanyDeliveryPriority " & _
            "FROM Orders INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID " & _
            "INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " & _
            "INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " & _
            "WHERE (Orders.OrderInactive = 0) AND (OrdersDetails.ProductPick = 0) AND (Orders.OrderCheckoutDate = @OrderCheckoutDate) " & _
            "AND (@Run = 0 OR Company.CompanyTruckRunNo = @Run) AND (@LocationID = 0 OR Product.ProductLocationID = @LocationID) " & _
            "GROUP BY Orders.OrderID, Company.CompanyName, Orders.OrderInstructions, Company.CompanyDeliveryPriority " & _
            "ORDER BY Company.CompanyDeliveryPriority", _
            "@OrderCheckoutDate", dteDate.Date, "@Run", intRun, "@LocationID", lngLocationID)
    End Function

    ''' <summary>
    ''' Fills the local GoodsDespatched table with the order's lines still to pick (location 0 means
    ''' any). Lines whose product is not in the local Products table are left out.
    ''' </summary>
    Public Shared Sub DownloadSMSOrder_SQL(ByVal lngOrderID As Long, ByVal lngLocationID As Long)
        Dim dt As DataTable = SelectSQL(strConnectionStringSQL_SMS, _
            "SELECT OrdersDetails.OrderID, OrdersDetails.ProductID, Product.ProductPLUCode, OrdersDetails.OrderItemType, " & _
            "OrdersDetails.ItemQuantity, OrdersDetails.OrderItemWeight, OrdersDetails.OrderItemQuantity, Product.ProductWeightBased, OrdersDetails.OrderItemNote " & _
            "FROM OrdersDetails INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " & _
            "WHERE (OrdersDetails.OrderID = @OrderID) AND (OrdersDetails.ProductPick = 0) AND (@LocationID = 0 OR Product.ProductLocationID = @LocationID) " & _
            "ORDER BY Product.ProductDescription", _
            "@OrderID", lngOrderID, "@LocationID", lngLocationID).Tables(0)
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            Dim dr As DataRow = dt.Rows(i)
            Dim strBarcode As String = GetProductBarcodeByProductCode(ConvertStringWithNull(dr("ProductPLUCode")))
            If strBarcode = "Not Found" OrElse strBarcode = "Null" OrElse strBarcode = "" Then Continue For
            InsertNewGoodsDespatched(GetNextGoodsDespatchedID(), CLng(strBarcode), CLng(dr("ProductID")), ConvertStringWithNull(dr("OrderItemType")), _
                ConvertStringWithNull(dr("OrderItemNote")), ConvertSingleWithNull(dr("OrderItemWeight")), ConvertSingleWithNull(dr("ItemQuantity")), _
                ConvertSingleWithNull(dr("OrderItemQuantity")), Not IsDBNull(dr("ProductWeightBased")) AndAlso CBool(dr("ProductWeightBased")))
        Next
    End Sub

    Public Shared Function DownloadBatches_SQL(ByVal dteDate As Date) As DataSet
        Return SelectSQL(strConnectionStringSQL_IXRORIO, "SELECT fldBatchID, fldBatchDescription, fldBatchComment FROM Batch WHERE (fldBatchDate = @fldBatchDate)", "@fldBatchDate", dteDate.Date)
    End Function

#End Region

#Region " Purchase orders: Goods Received and Delivery Check "

    ''' <summary>
    ''' Replaces the local PurchaseOrder rows with the supplier's active SMS replenishments
    ''' (strSupplier is a company name or a LIKE pattern such as "%"). A delivery check lists only
    ''' those already received and keys them by CompanyID; receiving keys them by supplier code.
    ''' </summary>
    Public Shared Sub DownloadPurchaseOrders(ByVal strSupplier As String, ByVal blnDeliveryCheck As Boolean)
        Dim dt As DataTable = SelectSQL(strConnectionStringSQL_SMS, _
            "SELECT Replenishment.* FROM Replenishment INNER JOIN Company ON Replenishment.ReplenishmentCompanyID = Company.CompanyID " & _
            "WHERE (Replenishment.ReplenishmentIsActive = 1) AND (Company.CompanyName LIKE @CompanyName) " & _
            "AND (@DeliveryCheck = 0 OR NOT (Replenishment.ReplenishmentReceived IS NULL))", _
            "@CompanyName", strSupplier, "@DeliveryCheck", blnDeliveryCheck).Tables(0)
        Using cn As New SqlCeConnection(strConnectionStringCE)
            cn.Open()
            clsCEPurchaseOrder.Delete(cn)
            For Each dr As DataRow In dt.Rows
                Dim dtOrder As Date = CDate(dr("ReplenishmentDate"))
                clsCEPurchaseOrder.Insert(cn, ToGuid(dr("ReplenishmentID")), dtOrder, NDate(dr("ReplenishmentRequiredDate")).GetValueOrDefault(dtOrder), _
                    NDate(dr("ReplenishmentReceived")).GetValueOrDefault(dtOrder), If(IsDBNull(dr("OperatorCode")), intCurrentOperator, CInt(dr("OperatorCode"))), _
                    CBool(dr("ReplenishmentIsCompleted")), ConvertStringWithNull(dr("ReplenishmentNote")), CBool(dr("ReplenishmentIsExported")), _
                    CBool(dr("ReplenishmentIsLocked")), NDate(dr("ReplenishmentLockDatetime")).GetValueOrDefault(dtOrder), False, _
                    If(blnDeliveryCheck, CStr(dr("ReplenishmentCompanyID")), ConvertStringWithNull(dr("ReplenishmentSupplierCode"))), _
                    CStr(dr("ReplenishmentNumber")), ConvertStringWithNull(dr("ReplenishmentInvoiceNumber")), ConvertStringWithNull(dr("ReplenishmentBillTo")), _
                    ConvertStringWithNull(dr("ReplenishmentShipTo")), NDec(dr("ReplenishmentShippingCost")).GetValueOrDefault(), NDec(dr("ReplenishmentOtherCost")).GetValueOrDefault())
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Copies the server lines of one order, or of every local PurchaseOrder when guidOrderID is
    ''' empty, to the local OrderDetail table. blnReplace drops the order's local lines first;
    ''' otherwise lines already held locally are kept as they are.
    ''' </summary>
    Public Shared Sub DownloadOrderItems(ByVal guidOrderID As Guid, ByVal blnReplace As Boolean)
        Using cn As New SqlCeConnection(strConnectionStringCE)
            cn.Open()
            Dim lstOrders As New List(Of Guid)
            If guidOrderID = Guid.Empty Then
                For Each dr As DataRow In LocalTable(cn, "SELECT PurchaseOrderID FROM PurchaseOrder").Rows
                    lstOrders.Add(ToGuid(dr(0)))
                Next
            Else
                lstOrders.Add(guidOrderID)
            End If
            For Each guidID As Guid In lstOrders
                If blnReplace Then LocalCommand(cn, "DELETE FROM OrderDetail WHERE (OrderID = @OrderID)", "@OrderID", guidID).ExecuteNonQuery()
                For Each dr As DataRow In SelectSQL(strConnectionStringSQL_SMS, _
                        "SELECT OrderDetailID, ProductCode, OrderDetailsUnitPrice, OrderDetailsQTYReceived, OrderDetailsItemNote, OrderDetailsQTYWeightReceived, " & _
                        "OrderDetailsQTY, OrderDetailsItemType, OrderDetailsItemWeightBase, OrderDetailsItemPicked, OrderDetailsItemTax, OrderDetailDate, OrderDetailComplete " & _
                        "FROM OrderDetail WHERE (OrderID = @OrderID)", "@OrderID", guidID).Tables(0).Rows
                    Dim guidLineID As Guid = ToGuid(dr("OrderDetailID"))
                    If LocalTable(cn, "SELECT OrderDetailID FROM OrderDetail WHERE (OrderDetailID = @OrderDetailID)", "@OrderDetailID", guidLineID).Rows.Count > 0 Then Continue For
                    clsCEOrderDetail.Insert(cn, guidLineID, guidID, CStr(dr("ProductCode")), CDec(Nz(dr("OrderDetailsUnitPrice"), 0)), CDec(Nz(dr("OrderDetailsQTYReceived"), 0)), _
                        ConvertStringWithNull(dr("OrderDetailsItemNote")), CDec(Nz(dr("OrderDetailsQTYWeightReceived"), 0)), CDec(Nz(dr("OrderDetailsQTY"), 0)), _
                        ConvertStringWithNull(dr("OrderDetailsItemType")), CBool(Nz(dr("OrderDetailsItemWeightBase"), False)), CBool(Nz(dr("OrderDetailsItemPicked"), False)), _
                        CBool(Nz(dr("OrderDetailsItemTax"), False)), CDate(Nz(dr("OrderDetailDate"), Now)), If(IsDBNull(dr("OrderDetailComplete")), New Boolean?, CBool(dr("OrderDetailComplete"))))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The chosen order's lines with what has been received of them so far, ready for receiving.
    ''' </summary>
    Public Shared Sub DownloadPurchaseOrderReceived(ByVal guidOrderID As Guid)
        DownloadOrderItems(guidOrderID, True)
    End Sub

    ''' <summary>
    ''' True when a delivery check of the order has already been uploaded (ReplenishmentScanned).
    ''' </summary>
    Public Shared Function CheckOrderScanned(ByVal guidOrderID As Guid) As Boolean
        Dim dt As DataTable = SelectSQL(strConnectionStringSQL_SMS, "SELECT ReplenishmentScanned FROM Replenishment WHERE (ReplenishmentID = @ReplenishmentID)", _
            "@ReplenishmentID", guidOrderID).Tables(0)
        Return dt.Rows.Count > 0 AndAlso CBool(dt.Rows(0)(0))
    End Function

    ''' <summary>
    ''' Sends the local ReceiveOrder rows (running totals per order and product, oldest first) to
    ''' the server's ReceiveOrder and OrderDetail, marks their replenishments received, then
    ''' clears the local ReceiveOrder table.
    ''' </summary>
    Public Shared Sub UploadPurchaseOrderReceived()
        Using cn As New SqlCeConnection(strConnectionStringCE), sq As New SqlConnection(strConnectionStringSQL_SMS)
            cn.Open()
            sq.Open()
            For Each dr As DataRow In clsCEReceiveOrder.GetDataSet(cn).Tables("ReceiveOrder").Select("", "ReceiveOrderDate")
                Dim guidOrderID As Guid = ToGuid(dr("OrderID"))
                Dim strProductCode As String = NStr(dr("ProductCode"))
                Dim decQty, decWgt As Decimal
                Dim guidReceiveID As Guid = clsSQLReceiveOrder.GetID(sq, guidOrderID, strProductCode, decQty, decWgt)
                If guidReceiveID = Guid.Empty Then
                    clsSQLReceiveOrder.Insert(sq, ToGuid(dr("ReceiveOrderID")), guidOrderID, NDate(dr("ReceiveOrderDate")), strProductCode, NDec(dr("ReceiveOrderQty")), NDec(dr("ReceiveOrderWeight")), _
                        NStr(dr("ReceiveOrderBatchNumber")), NDate(dr("ReceiveOrderUsedBy")), NStr(dr("ReceiveOrderType")), NStr(dr("ReceiveOrderNote")))
                Else
                    clsSQLReceiveOrder.Update(sq, guidReceiveID, guidOrderID, NDate(dr("ReceiveOrderDate")), strProductCode, NDec(dr("ReceiveOrderQty")), NDec(dr("ReceiveOrderWeight")), _
                        NStr(dr("ReceiveOrderBatchNumber")), NDate(dr("ReceiveOrderUsedBy")), NStr(dr("ReceiveOrderType")), NStr(dr("ReceiveOrderNote")))
                End If
                Dim guidLineID As Guid = clsCEOrderDetail.CheckProductInOrderDetails(cn, guidOrderID, strProductCode)
                If guidLineID <> Guid.Empty Then
                    clsSQLOrderDetail.Update(sq, guidLineID, NDec(dr("ReceiveOrderQty")).GetValueOrDefault(), NDec(dr("ReceiveOrderWeight")).GetValueOrDefault())
                End If
                Execute(sq, "UPDATE Replenishment SET ReplenishmentReceived = @ReplenishmentReceived WHERE (ReplenishmentID = @ReplenishmentID) AND (ReplenishmentReceived IS NULL)", _
                    "@ReplenishmentReceived", Now, "@ReplenishmentID", guidOrderID)
            Next
            clsCEReceiveOrder.Delete(cn)
        End Using
    End Sub

    ''' <summary>
    ''' Sends the local xStock rows to the server's xStock, then clears them. Weighed units go one
    ''' row each; units without weight go counted, one row per date, order, batch and product.
    ''' </summary>
    Public Shared Sub UploadStockTable()
        Using cn As New SqlCeConnection(strConnectionStringCE), sq As New SqlConnection(strConnectionStringSQL_SMS)
            cn.Open()
            sq.Open()
            For Each dr As DataRow In clsCExStock.GetDataSet(cn, True).Tables("xStock").Rows
                clsSQLxStock.Insert(sq, ToGuid(dr("StockID")), NDate(dr("StockDate")), NDate(dr("StockReceivedDate")), NStr(dr("StockPurchaseOrderNumber")), NStr(dr("StockBatch")), _
                    NStr(dr("ProductCode")), NDec(dr("StockQty")), NDec(dr("StockWeight")), NDec(dr("StockQtyUsed")), NDec(dr("StockWeightUsed")), NStr(dr("StockScannedCode")))
            Next
            For Each dr As DataRow In clsCExStock.GetDataSet(cn, False).Tables("xStock").Rows
                Dim dtReceived As Date = clsCExStock.GetReceivedDate(cn, NStr(dr("StockPurchaseOrderNumber")), NStr(dr("StockBatch")), NStr(dr("ProductCode")))
                clsSQLxStock.Insert(sq, Guid.NewGuid, NDate(dr("StockDate")), If(dtReceived = Date.MinValue, Now, dtReceived), NStr(dr("StockPurchaseOrderNumber")), NStr(dr("StockBatch")), _
                    NStr(dr("ProductCode")), NDec(dr("StockQty")), NDec(dr("StockWeight")), NDec(dr("StockQtyUsed")), NDec(dr("StockWeightUsed")), NStr(dr("StockScannedCode")))
            Next
            clsCExStock.Delete(cn)
        End Using
    End Sub

    ''' <summary>
    ''' Sends the checked counts of one order to the server's OrderDetail; lines added on the
    ''' handheld ("New Item") are inserted. The replenishment is marked scanned; blnComplete also
    ''' closes it and drops the order's local lines.
    ''' </summary>
    Public Shared Sub UploadReplenishment(ByVal guidOrderID As Guid, ByVal blnComplete As Boolean)
        Using cn As New SqlCeConnection(strConnectionStringCE), sq As New SqlConnection(strConnectionStringSQL_SMS)
            cn.Open()
            sq.Open()
            For Each dr As DataRow In clsCEOrderDetail.GetDataSet(cn, guidOrderID).Tables("OrderDetail").Rows
                Dim guidLineID As Guid = ToGuid(dr("OrderDetailID"))
                If CInt(Execute(sq, "SELECT COUNT(*) FROM OrderDetail WHERE (OrderDetailID = @OrderDetailID)", "@OrderDetailID", guidLineID)) > 0 Then
                    clsSQLOrderDetail.Update(sq, guidLineID, CDec(dr("OrderDetailsQTYReceived")), CDec(dr("OrderDetailsQTYWeightReceived")))
                Else
                    InsertRow(sq, "OrderDetail", dr)
                End If
            Next
            Execute(sq, "UPDATE Replenishment SET ReplenishmentScanned = 1, ReplenishmentIsCompleted = @Complete, ReplenishmentIsActive = @Active " & _
                "WHERE (ReplenishmentID = @ReplenishmentID)", "@Complete", blnComplete, "@Active", Not blnComplete, "@ReplenishmentID", guidOrderID)
            If blnComplete Then
                LocalCommand(cn, "DELETE FROM OrderDetail WHERE (OrderID = @OrderID)", "@OrderID", guidOrderID).ExecuteNonQuery()
            End If
        End Using
    End Sub

#End Region

#Region " Stocktake "

    ''' <summary>
    ''' Sends the scanned stocktake (local ScannedRecords) to the server's StockTake table, an alternate
    ''' barcode replaced by its product's own, then clears ScannedRecords. On an error the scans stay
    ''' and the error goes to the caller.
    ''' </summary>
    Public Shared Sub UploadStockTake()
        Dim dt As DataTable
        Using cn As New SqlCeConnection(strConnectionStringCE)
            cn.Open()
            dt = LocalTable(cn, "SELECT fldBarcodeScanned, fldQTY, fldLocationID FROM ScannedRecords")
        End Using
        Using sq As New SqlConnection(strConnectionStringSQL_IXRORIO)
            sq.Open()
            For Each dr As DataRow In dt.Rows
                Dim strBarcode As String = CStr(dr("fldBarcodeScanned"))
                Dim strGTIN As String = clsGS1.GetBarcodeSection(strBarcode, clsGS1.GS1Identifier.GTIN)
                Dim strAlt As String = clsCEProducts.CheckAltBarcode(strGTIN)
                If Not String.IsNullOrEmpty(strAlt) Then strBarcode = Replace(strBarcode, strGTIN, strAlt)
                clsSQLStocktake.Insert(sq, "", "", 1D, CInt(dr("fldQTY")), "", strBarcode, "", #1/1/2000#, 1L, Nothing, Nothing, Nothing, Nothing, Nothing, Now, Nothing, CLng(dr("fldLocationID")))
            Next
        End Using
        SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
    End Sub

#End Region

End Class
