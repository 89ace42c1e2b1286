Imports System.IO.StringWriter
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Web.Services
Imports System.Data.SqlServerCE
Imports System.Globalization
Imports System.Windows.Forms
Imports HandHeldProducts.Embedded.Decoding

Partial Module mdlIXRORIOWinCETerminal

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Refreshes the local PalletLocation table from the server's active pallet locations. The
    ''' remote query runs first, so a failed web call jumps to the Catch before the local table is
    ''' emptied, and the old rows survive. Only after a successful fetch are the local rows deleted
    ''' and replaced through InsertPalletLocationToTable. Errors are shown to the user and
    ''' swallowed, so callers get no failure signal.
    ''' </summary>
    Public Sub DownloadPalletLocationWS()
        Try
            Dim dsSQLData As New DataSet
            Dim strQueryString As String

            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            strQueryString = "SELECT fldPalletLocationID, fldPalletLocationDescription FROM PalletLocation WHERE (fldPalletLocationActive = 1)"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("PalletLocation", strConnectionStringCE)
            ' Pause of intmSecWSDelay between the web call and the local rewrite. The same pause
            ' follows the web service calls throughout this module.
            DelaymSeconds(intmSecWSDelay)
            InsertPalletLocationToTable(dsSQLData)
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same fetch, clear and insert sequence as DownloadPalletLocationWS, for active suppliers. The
    ''' server table is dbo.Supplier, while the local table that is emptied and refilled is
    ''' Suppliers.
    ''' </summary>
    Public Sub DownloadSuppliersWS()
        Try
            Dim dsSQLData As New DataSet
            Dim strQueryString As String

            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            strQueryString = "SELECT fldSupplierCode, fldSupplierName FROM dbo.Supplier WHERE (fldSupplierActive = 1)"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("Suppliers", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertSuppliersToTable(dsSQLData)
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence for sizes, but with no active filter, so every row of the server's Size table
    ''' is copied.
    ''' </summary>
    Public Sub DownloadSizesWS()
        Try
            Dim dsSQLData As New DataSet
            Dim strQueryString As String

            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            strQueryString = "SELECT fldSizeID, fldSizeDescription FROM Size"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("Size", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertSizeToTable(dsSQLData)
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Returns the pending orders for one checkout day as a DataSet, one row per order, sorted by
    ''' company delivery priority. intRun = 0 means all truck runs and lngLocation = 0 means all
    ''' product locations; any other value adds a filter, which gives four query variants. Errors
    ''' with Err.Number 5 are ignored silently and other errors are shown; in both cases the result
    ''' is Nothing.
    ''' </summary>
    Public Function DownloadSMSPendingOrders(ByVal dteDate As Date, ByVal intRun As Integer, ByVal lngLocation As Long) As DataSet
        Dim strQueryString As String
        Dim dsSQLData As DataSet = Nothing
        Try
            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            ' Example: intRun 0 with lngLocation 3 picks the second query, which keeps orders that
            ' have an unpicked line for a product at location 3, on any run.
            If intRun = 0 Then
                If lngLocation = 0 Then
                    ' The grouping yields one row per order, and Cnt counts only non-null
                    ' OrderItemNote values. The checkout date is compared for equality with
                    ' midnight of dteDate, so only orders stored with a zero time part match.
                    ' ProductPick = 0 keeps orders that still have at least one unpicked line.
                    strQueryString = _
                    "SELECT TOP 100 PERCENT Orders.OrderID, Company.CompanyName, Orders.OrderInstructions, COUNT(dbo.OrdersDetails.OrderItemNote) AS Cnt, Company.CompanyDeliveryPriority " & _
                    "FROM Orders INNER JOIN " & _
                    "OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID INNER JOIN " & _
                    "Company ON Orders.CompanyID = Company.CompanyID INNER JOIN " & _
                    "Product ON OrdersDetails.ProductID = Product.ProductID " & _
                    "WHERE (Orders.OrderInactive = 0) AND (dbo.OrdersDetails.ProductPick = 0) AND (Orders.OrderCheckoutDate = CONVERT(DATETIME, '" & Format(dteDate, "yyyy-MM-dd") & " 00:00:00', 102)) " & _
                    "GROUP BY dbo.Orders.OrderID, dbo.Company.CompanyName, dbo.Orders.OrderInstructions, Company.CompanyDeliveryPriority ORDER BY Company.CompanyDeliveryPriority "
                Else
                    ' The location filter works at line level: an order qualifies if any of its
                    ' unpicked lines is for a product at lngLocation.
                    strQueryString = _
                    "SELECT TOP 100 PERCENT Orders.OrderID, Company.CompanyName, Orders.OrderInstructions, COUNT(dbo.OrdersDetails.OrderItemNote) AS Cnt, Company.CompanyDeliveryPriority " & _
                    "FROM Orders INNER JOIN " & _
                    "OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID INNER JOIN " & _
                    "Company ON Orders.CompanyID = Company.CompanyID INNER JOIN " & _
                    "Product ON OrdersDetails.ProductID = Product.ProductID " & _
                    "WHERE (Product.ProductLocationID = " & lngLocation & ") AND (Orders.OrderInactive = 0) AND (dbo.OrdersDetails.ProductPick = 0) AND (Orders.OrderCheckoutDate = CONVERT(DATETIME, '" & Format(dteDate, "yyyy-MM-dd") & " 00:00:00', 102)) " & _
                    "GROUP BY dbo.Orders.OrderID, dbo.Company.CompanyName, dbo.Orders.OrderInstructions, Company.CompanyDeliveryPriority ORDER BY Company.CompanyDeliveryPriority "
                End If
            Else
                ' A non-zero intRun adds Company.CompanyTruckRunNo = intRun; the rest matches the
                ' branch above.
                If lngLocation = 0 Then
                    strQueryString = _
                    "SELECT TOP 100 PERCENT Orders.OrderID, Company.CompanyName, Orders.OrderInstructions, COUNT(dbo.OrdersDetails.OrderItemNote) AS Cnt, Company.CompanyDeliveryPriority " & _
                    "FROM Orders INNER JOIN " & _
                    "OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID INNER JOIN " & _
                    "Company ON Orders.CompanyID = Company.CompanyID INNER JOIN " & _
                    "Product ON OrdersDetails.ProductID = Product.ProductID " & _
                    "WHERE (Orders.OrderInactive = 0)AND (dbo.OrdersDetails.ProductPick = 0) AND (Orders.OrderCheckoutDate = CONVERT(DATETIME, '" & Format(dteDate, "yyyy-MM-dd") & " 00:00:00', 102)) AND (Company.CompanyTruckRunNo = " & intRun & ") " & _
                    "GROUP BY dbo.Orders.OrderID, dbo.Company.CompanyName, dbo.Orders.OrderInstructions, Company.CompanyDeliveryPriority ORDER BY Company.CompanyDeliveryPriority "
                Else
                    strQueryString = _
                    "SELECT TOP 100 PERCENT Orders.OrderID, Company.CompanyName, Orders.OrderInstructions, COUNT(dbo.OrdersDetails.OrderItemNote) AS Cnt, Company.CompanyDeliveryPriority " & _
                    "FROM Orders INNER JOIN " & _
                    "OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID INNER JOIN " & _
                    "Company ON Orders.CompanyID = Company.CompanyID INNER JOIN " & _
                    "Product ON OrdersDetails.ProductID = Product.ProductID " & _
                    "WHERE (Product.ProductLocationID = " & lngLocation & ") AND (Orders.OrderInactive = 0)AND (dbo.OrdersDetails.ProductPick = 0) AND (Orders.OrderCheckoutDate = CONVERT(DATETIME, '" & Format(dteDate, "yyyy-MM-dd") & " 00:00:00', 102)) AND (Company.CompanyTruckRunNo = " & intRun & ") " & _
                    "GROUP BY dbo.Orders.OrderID, dbo.Company.CompanyName, dbo.Orders.OrderInstructions, Company.CompanyDeliveryPriority ORDER BY Company.CompanyDeliveryPriority "
                End If
            End If
            ' Pending orders come through GetDataSetSMS, a separate service method from the
            ' GetDataSet2 used by the lookup downloads.
            dsSQLData = pcswebservice.GetDataSetSMS(strQueryString)
            DelaymSeconds(intmSecWSDelay)
        Catch ex As Exception
            Select Case Err.Number
                Case 5
                    'Ignore
                Case Else
                    If ex.Message <> "" Then
                        MessageBox.Show(ex.Message)
                    End If
            End Select
        Finally
        End Try
        DownloadSMSPendingOrders = dsSQLData
    End Function

    ''' <summary>
    ''' Fetches the unpicked lines of one order, optionally limited to products at lngLocationID,
    ''' sorted by product description. It keeps the result in the module-level dsOrders and loads it
    ''' into the local goods-despatched data through InsertGoodsDespatchedToTable.
    ''' </summary>
    Public Function DownloadSMSOrder(ByVal lngOrderID As Long, ByVal lngLocationID As Long) As DataSet
        Dim strQueryString As String
        Dim dsSQLData As DataSet = Nothing
        Try
            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            ' lngLocationID = 0 means no location filter. The column list is identical in both
            ' branches, so InsertGoodsDespatchedToTable sees the same shape either way.
            If lngLocationID = 0 Then
                strQueryString = "SELECT OrdersDetails.OrderID, OrdersDetails.ProductID, Product.ProductPLUCode, OrdersDetails.OrderItemType, " & _
                      "OrdersDetails.ItemQuantity, OrdersDetails.OrderItemWeight, OrdersDetails.OrderItemQuantity, Product.ProductWeightBased, " & _
                      "OrdersDetails.OrderItemNote " & _
                      "FROM OrdersDetails INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " & _
                      "WHERE (OrdersDetails.OrderID = " & lngOrderID & " AND OrdersDetails.ProductPick = 0)" & _
                      "ORDER BY dbo.Product.ProductDescription"
            Else
                strQueryString = "SELECT OrdersDetails.OrderID, OrdersDetails.ProductID, Product.ProductPLUCode, OrdersDetails.OrderItemType, " & _
                      "OrdersDetails.ItemQuantity, OrdersDetails.OrderItemWeight, OrdersDetails.OrderItemQuantity, Product.ProductWeightBased, " & _
                      "OrdersDetails.OrderItemNote " & _
                      "FROM OrdersDetails INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " & _
                      "WHERE (OrdersDetails.OrderID = " & lngOrderID & " AND OrdersDetails.ProductPick = 0 AND Product.ProductLocationID = " & lngLocationID & ")" & _
                      "ORDER BY dbo.Product.ProductDescription"
            End If
            dsOrders = pcswebservice.GetDataSetSMS(strQueryString)
            DelaymSeconds(intmSecWSDelay)
            InsertGoodsDespatchedToTable(dsOrders)
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
        DownloadSMSOrder = dsSQLData
    End Function

    ''' <summary>
    ''' Returns the server's batches for one date (ID, description, comment) without touching any
    ''' local table. As in DownloadSMSPendingOrders, an Err.Number of 5 is ignored, and any error
    ''' leaves the result as Nothing, so callers must check for Nothing.
    ''' </summary>
    Public Function DownloadBatchesWS(ByVal dteDate As Date) As DataSet
        Dim strQueryString As String
        Dim dsSQLData As DataSet = Nothing
        Try
            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            ' The date test is an equality with midnight of dteDate, so only batches whose
            ' fldBatchDate has no time part are returned.
            strQueryString = "SELECT fldBatchID, fldBatchDescription, fldBatchComment FROM Batch WHERE (fldBatchDate = CONVERT(DATETIME, '" & Format(dteDate, "yyyy-MM-dd") & " 00:00:00', 102))"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            DelaymSeconds(intmSecWSDelay)
        Catch ex As Exception
            Select Case Err.Number
                Case 5
                    'Ignore
                Case Else
                    If ex.Message <> "" Then
                        MessageBox.Show(ex.Message)
                    End If
            End Select
        Finally
        End Try
        DownloadBatchesWS = dsSQLData
    End Function

    ''' <summary>
    ''' Refreshes five local grading tables in a fixed order: MSAADJDAYS, MSABONING, MSABoningData,
    ''' MSAMUSCLE, MSAUOSS. Each is a full-table fetch, a local delete, then an insert through its
    ''' own helper, all with one web service object. An exception stops the sequence where it
    ''' happens. Tables already handled keep the new data, the table whose fetch failed keeps its
    ''' old rows, and later tables are not touched.
    ''' </summary>
    Public Sub DownloadMSAGradingDataWS()
        Try
            Dim dsSQLData As New DataSet
            Dim strQueryString As String

            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            ' SELECT * passes columns in server order, so each Insert helper must agree with its
            ' server table's column layout.
            strQueryString = "SELECT * FROM MSAADJDAYS"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("MSAADJDAYS", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertMSAADJDAYSToTable(dsSQLData)

            strQueryString = "SELECT * FROM MSABONING"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("MSABONING", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertMSABONINGToTable(dsSQLData)

            strQueryString = "SELECT * FROM MSABoningData"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("MSABoningData", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertMSABoningDataToTable(dsSQLData)

            strQueryString = "SELECT * FROM MSAMUSCLE"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("MSAMUSCLE", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertMSAMUSCLEToTable(dsSQLData)

            strQueryString = "SELECT * FROM MSAUOSS"
            dsSQLData = pcswebservice.GetDataSet2(strQueryString)
            SQLCEDeleteTableRecords("MSAUOSS", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertMSAUOSSToTable(dsSQLData)
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grading attributes of one lot straight to the server's LOT table through SQL
    ''' Server CE remote data access rather than the web service. The breed percentage is validated
    ''' first, and all values then go into a single UPDATE. blnError is set to False only when
    ''' SubmitSql completes. On a parse failure or a SqlCeException it keeps its previous value, and
    ''' exceptions of other types are not caught here and reach the caller.
    ''' </summary>
    Public Sub UpdateLotData(ByVal lngLotID As Long, ByVal strBreedPercentage As String, ByVal strHungMethode As String, ByVal blnHGPStatus As Boolean, ByVal blnRinseFlush As Boolean, ByVal blnMilkFedVealer As Boolean, ByVal blnSaleYard As Boolean)
        Try
            Dim sdaSalesDespatchDetails As SqlCeRemoteDataAccess = Nothing
            Dim sSQL As String
            Dim strRDAConnectionString As String
            Dim decBreedPercentage As Decimal

            ' Parsing uses the invariant culture with NumberStyles.Float. "55.5" is accepted on
            ' any device locale, while "55,5" fails, shows the message and exits without sending
            ' anything.
            If Not Decimal.TryParse(strBreedPercentage, NumberStyles.Float, CultureInfo.InvariantCulture, decBreedPercentage) Then
                MessageBox.Show("Invalid breed percentage: " & strBreedPercentage)
                Exit Sub
            End If

            ' The decimal is written with the invariant culture, so the SQL always has a dot
            ' separator. Single quotes in the hung method are doubled to keep the string literal
            ' intact, and each Boolean becomes 1 or 0 through IIf.
            sSQL = "UPDATE [LOT] SET fldMSABreedPerc = " & decBreedPercentage.ToString(CultureInfo.InvariantCulture) & ", fldMSAHungMethod = '" & Replace(strHungMethode, "'", "''") & "', " & _
                  "fldMSAHGPStatus = " & IIf(blnHGPStatus = False, 0, 1) & ", fldMSARinseFlush = " & IIf(blnRinseFlush = False, 0, 1) & ", " & _
                  "fldMSAMilkFedVealer = " & IIf(blnMilkFedVealer = False, 0, 1) & ", fldMSASaleyard = " & IIf(blnSaleYard = False, 0, 1) & _
                  " WHERE (fldLotID = " & lngLotID.ToString & ")"

            ' OLE DB connection string for the server database, built from the module's server,
            ' database and password settings. SubmitSql passes it along with the statement.
            strRDAConnectionString = "Provider=sqloledb; Data Source=" & strSQLSRV & _
                    ";Initial Catalog=" & strSQLDB & " ; " & _
                    "User Id=sa;Password=" & strSQLSAPWD

            ' Create the RDA object
            sdaSalesDespatchDetails = New SqlCeRemoteDataAccess
            ' InternetUrl points at the SQL Server CE agent that relays the statement;
            ' LocalConnectionString names the device database file.
            sdaSalesDespatchDetails.InternetUrl = strSQLCEAgentURL
            sdaSalesDespatchDetails.LocalConnectionString = "Provider=Microsoft.SQLSERVER.OLEDB.CE.2.0;Data Source=" & strSQLCEDatabase
            sdaSalesDespatchDetails.SubmitSql(sSQL, strRDAConnectionString)

            blnError = False
        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Asks the web service whether the data of lot lngLotID verifies and returns its answer. Any
    ''' exception yields False, because booTemp is then never assigned. Err.Number 5 gets a
    ''' communication message; other errors show their number and text.
    ''' </summary>
    Public Function VerifyMSALotData(ByVal lngLotID As Long) As Boolean
        Dim booTemp As Boolean
        Try
            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            booTemp = pcswebservice.VerifyLotData(lngLotID)
            DelaymSeconds(intmSecWSDelay)
        Catch ex As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & _
                                    "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End Select
        Finally
        End Try
        VerifyMSALotData = booTemp
    End Function

    ''' <summary>
    ''' Looks up a product description in the local Products table by barcode, where the barcode is
    ''' the product code plus the fixed 933713600000. Example: code 42 searches for barcode
    ''' 933713600042. No match gives an empty string, and the first row wins if several match. An
    ''' exception shows its message and also returns an empty string.
    ''' </summary>
    Private Function GetEANProductDescription(ByVal lngProductCode As Long) As String
        Dim strTemp As String = ""
        Try
            Dim lngBarCode As Long = 933713600000 + lngProductCode

            Dim dsLocalData As New DataSet
            Dim sdaLocalData As SqlCeDataAdapter
            Dim scoLocal As New SqlCeConnection(strConnectionStringCE)
            scoLocal.Open()

            Dim strQueryString As String = "SELECT ProductDescription FROM Products WHERE ProductBarcode = " & lngBarCode
            sdaLocalData = New SqlCeDataAdapter(strQueryString, scoLocal)
            sdaLocalData.Fill(dsLocalData)
            scoLocal.Close()
            scoLocal.Dispose()

            ' Rows(0)(0) is the ProductDescription column. Its conversion to String is implicit,
            ' so a DBNull description raises an exception that the Catch reports.
            If dsLocalData.Tables(0).Rows.Count > 0 Then
                strTemp = dsLocalData.Tables(0).Rows(0)(0)
            Else
                strTemp = ""
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
        GetEANProductDescription = strTemp
    End Function

    ''' <summary>
    ''' Uploads every local ScannedRecords row to the server's STOCKTAKE table, then clears
    ''' ScannedRecords. Only the first column of each row is used, as the barcode. Description,
    ''' package, code and grade are empty, weight, quantity and EAN are 1, and the best-before date
    ''' is a fixed placeholder. Any exception sets blnError and skips the local delete, so the rows
    ''' stay for a retry, while batches already sent remain on the server.
    ''' </summary>
    Public Sub UploadStockTakeWS()
        Try
            Dim sdaLocalData As SqlCeDataAdapter
            Dim dsLocalData As New DataSet
            Dim intCounter As Integer
            Dim lngIndex As Long
            Dim scoLocal As SqlCeConnection
            Dim strQueryString As String
            Dim strSQLStatement As String
            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            blnError = False
            scoLocal = New SqlCeConnection(strConnectionStringCE)
            scoLocal.Open()
            strQueryString = "SELECT * FROM ScannedRecords"
            sdaLocalData = New SqlCeDataAdapter(strQueryString, scoLocal)
            sdaLocalData.Fill(dsLocalData)
            scoLocal.Close()
            scoLocal.Dispose()

            ' Batching counter: it starts at intSubmitSQLRecordCount, drops by one per row, and a
            ' batch is sent when it reaches zero. Example: a batch size of 3 with 7 rows sends
            ' after rows 3 and 6, then row 7 in the final call below. With a batch size of 0 the
            ' counter goes negative, never hits zero, and everything goes in the final call.
            intCounter = intSubmitSQLRecordCount
            strSQLStatement = ""
            For lngIndex = 0 To dsLocalData.Tables(0).Rows.Count - 1
                ' Each statement begins with a space so that consecutive INSERTs stay separated
                ' inside one batch string. Single quotes in the barcode are doubled.
                strSQLStatement += " INSERT INTO STOCKTAKE (" & _
                            "fldStockTakeProductDescription, " & _
                            "fldStockTakeProductPackage, " & _
                            "fldStockTakeProductWeight, " & _
                            "fldStockTakeProductQty, " & _
                            "fldStockTakeProductCode, " & _
                            "fldStockTakeProductBarCode, " & _
                            "fldStockTakeGrade, " & _
                            "fldStockTakeBBD, " & _
                            "fldStockTakeEAN " & _
                            ") VALUES(" & _
                            "''" & _
                            ",''" & _
                            ",1" & _
                            ",1" & _
                            ",''" & _
                            ",'" & Replace(CStr(dsLocalData.Tables(0).Rows(lngIndex).Item(0)), "'", "''") & _
                            "',''" & _
                            ",CONVERT(DATETIME, '2000-01-01 00:00:00', 102)" & _
                            ",1" & _
                            ")"
                intCounter -= 1

                If intCounter = 0 Then
                    pcswebservice.ExecuteSQLStatement(strSQLStatement)
                    DelaymSeconds(intmSecWSDelay)
                    intCounter = intSubmitSQLRecordCount
                    strSQLStatement = ""
                End If

            Next

            ' Sends the remainder. When the row count is an exact multiple of the batch size, this
            ' string is empty.
            pcswebservice.ExecuteSQLStatement(strSQLStatement)
            DelaymSeconds(intmSecWSDelay)

            blnError = False
            If blnError = False Then
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
            End If
        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sends the locally entered orders and their details to the server in one call, as a two-table
    ''' DataSet with tables named Orders and OrdersDetails. It then clears ScannedRecords,
    ''' OrdersDetails and Orders locally. Any exception, including one from the upload, sets
    ''' blnError and leaves all three tables as they were.
    ''' </summary>
    Public Sub UploadNewOrdersWS()
        Try
            Dim sdaLocalData As SqlCeDataAdapter
            Dim dsOrders As New DataSet
            Dim dsOrdersDetails As New DataSet
            Dim dsLocalData As New DataSet
            Dim scoLocal As SqlCeConnection
            Dim strQueryString As String
            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            blnError = False

            '----- Get Orders from SQLCe table -----
            scoLocal = New SqlCeConnection(strConnectionStringCE)
            scoLocal.Open()
            strQueryString = "SELECT * FROM Orders"
            sdaLocalData = New SqlCeDataAdapter(strQueryString, scoLocal)
            sdaLocalData.Fill(dsOrders)
            scoLocal.Close()
            scoLocal.Dispose()
            dsOrders.Tables(0).TableName = "Orders"

            ' Tables(0).Copy is added rather than the table itself, because a DataTable can belong
            ' to only one DataSet and Add would throw for a table still owned by dsOrders. Setting
            ' the names makes the upload DataSet carry Orders at index 0 and OrdersDetails at
            ' index 1.
            dsLocalData.Tables.Add(dsOrders.Tables(0).Copy)
            dsLocalData.Tables(0).TableName = "Orders"

            '----- Get Order Details from SQLCe table -----
            scoLocal = New SqlCeConnection(strConnectionStringCE)
            ' A fresh connection is opened for the second read because the first one was already
            ' disposed.
            scoLocal.Open()
            strQueryString = "SELECT * FROM OrdersDetails"
            sdaLocalData = New SqlCeDataAdapter(strQueryString, scoLocal)
            sdaLocalData.Fill(dsOrdersDetails)
            scoLocal.Close()
            scoLocal.Dispose()
            dsOrdersDetails.Tables(0).TableName = "OrdersDetails"

            dsLocalData.Tables.Add(dsOrdersDetails.Tables(0).Copy)
            dsLocalData.Tables(1).TableName = "OrdersDetails"

            pcswebservice.UploadNewMobileOrders(dsLocalData)
            DelaymSeconds(intmSecWSDelay)

            blnError = False
            If blnError = False Then
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                SQLCEDeleteTableRecords("OrdersDetails", strConnectionStringCE)
                SQLCEDeleteTableRecords("Orders", strConnectionStringCE)
            End If


        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Uploads the local CarcassEntry rows to the server's BONINGENTRY table in batches, tagging
    ''' each row with the current operator, then clears CarcassEntry. Batching and failure handling
    ''' follow UploadStockTakeWS: the counter resets at intSubmitSQLRecordCount, a final partial
    ''' batch follows the loop, and any exception keeps the local rows and sets blnError.
    ''' </summary>
    Public Sub UploadCarcassEntryWS()
        Try
            Dim sdaLocalData As SqlCeDataAdapter
            Dim dsLocalData As New DataSet
            Dim intCounter As Integer
            Dim lngIndex As Long
            Dim scoLocal As SqlCeConnection
            Dim strQueryString As String
            Dim strSQLStatement As String
            Dim pcswebservice As New IXRORIO.IXRORIOWebServices
            pcswebservice.Url = strIXRORIOWebServicesURL

            blnError = False
            scoLocal = New SqlCeConnection(strConnectionStringCE)
            scoLocal.Open()
            strQueryString = "SELECT * FROM CarcassEntry"
            sdaLocalData = New SqlCeDataAdapter(strQueryString, scoLocal)
            sdaLocalData.Fill(dsLocalData)
            scoLocal.Close()
            scoLocal.Dispose()

            intCounter = intSubmitSQLRecordCount
            strSQLStatement = ""
            For lngIndex = 0 To dsLocalData.Tables(0).Rows.Count - 1
                ' Values are read by position. Column 0 is the body number (quoted, with quotes
                ' doubled), and columns 1 and 2 are weight and size, inserted as their text form.
                ' Changing the column order of CarcassEntry therefore changes what is stored.
                strSQLStatement += " INSERT INTO BONINGENTRY (" & _
                            "fldOperatorCode, " & _
                            "fldBoningEntryBodyNumber, " & _
                            "fldBoningEntryWeight, " & _
                            "fldBoningEntrySize" & _
                            ") VALUES(" & _
                            intCurrentOperator.ToString & _
                            ",'" & Replace(CStr(dsLocalData.Tables(0).Rows(lngIndex).Item(0)), "'", "''") & _
                            "'," & dsLocalData.Tables(0).Rows(lngIndex).Item(1) & _
                            "," & dsLocalData.Tables(0).Rows(lngIndex).Item(2) & _
                            ")"
                intCounter -= 1

                If intCounter = 0 Then
                    pcswebservice.ExecuteSQLStatement(strSQLStatement)
                    DelaymSeconds(intmSecWSDelay)
                    intCounter = intSubmitSQLRecordCount
                    strSQLStatement = ""
                End If

            Next

            pcswebservice.ExecuteSQLStatement(strSQLStatement)
            DelaymSeconds(intmSecWSDelay)

            blnError = False
            If blnError = False Then
                SQLCEDeleteTableRecords("CarcassEntry", strConnectionStringCE)
            End If
        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

End Module
