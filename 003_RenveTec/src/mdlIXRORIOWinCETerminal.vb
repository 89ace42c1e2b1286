Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Data.OleDb
Imports datalogic.pdc

Partial Module mdlIXRORIOWinCETerminal

    ''' <summary>
    ''' Server connection string; Main builds it only after GetConfigurationData has run, so it
    ''' reflects the configured credentials, database and server.
    ''' </summary>
    Public strConnectionString As String
    Public intCurrentOperator As Integer
    Public blnAuthenticated As Boolean

    ''' <summary>
    ''' The lngSelected/strSelected fields are shared screen-to-screen state: one form sets them and
    ''' later calls in this module read them, so they must be set before the Process* and Update*
    ''' routines run.
    ''' </summary>
    Public lngSelectedLotID As Long
    Public lngSelectedLotNumber As Long
    Public strSelectedLotDate As String
    Public lngSelectedKillID As Long

    Public lngLotID As Long
    Public lngLotNo As Long
    Public dteLotDate As Date
    Public strBreedPercentage As String
    Public strHungMethode As String
    Public blnHGPStatus As Boolean
    Public blnRinseFlush As Boolean
    Public blnMilkFedVealer As Boolean
    Public blnSaleYard As Boolean
    Public strMSABoningGroup As String

    '********* Delivery module *************
    Public lngDeliveryID, lngBatchID, lngGoodsReceivedID As Long
    Public dteDeliveryDate As DateTime
    Public strDeliveryRegNo, strDeliveryNote As String
    Public lngDeliveryCustomerID As Long
    Public strDeliveryCustomer As String
    Public strSelectedRego As String
    Public lngSelectedDeliveryID As Long
    Public lngSelectedCustomerID As Long
    Public strSelectedCustomerName As String

    Public strSelectProductCode, strSelectProductReplaceCode, strSelectProductDescription As String
    Public strGoodsReceivedOrderNo, strGoodsReceivedSupplier, strGoodsReceivedNote As String
    ''' <summary>
    ''' lngCurrentTransactionID is overwritten by each scan-processing function before its duplicate
    ''' check, even when that scan is then rejected.
    ''' </summary>
    Public lngSelectedOrderID, lngSelectedLocationID, lngCurrentTransactionID, lngCurrentOrderID As Long
    Public strSelectedCustomer, strSelectedNote, strSelectedProductType As String
    Public dsOrders As DataSet
    Public blnOrderNew, blnOrderDetailsNew, blnPrompt As Boolean
    Public intDeliveryCount, intBatchCount As Integer

    Public strSQLCEDatabase As String = "\My Documents\IXRORIO.sdf"
    ''' <summary>
    ''' Built from strSQLCEDatabase's default when the module loads; it does not follow later
    ''' changes to strSQLCEDatabase, which is why GetConfigurationData reads it as its own
    ''' configuration row.
    ''' </summary>
    Public strConnectionStringCE As String = "data source=" & strSQLCEDatabase
    Public strSQLCEAgentURL As String = "http://localhost/pcsrda/sscesa20.dll"
    Public strIXRORIOWebServicesURL As String = "http://localhost/ixrorio/IXRORIOWebServices.asmx"
    Public strErrorTextFile As String = "\My Documents\StokeTakeError.txt"
    Public Const strConstTempStockTake As String = "TerminalStockTake"
    ''' <summary>
    ''' Shared constants for the stock-take flow and for how many records a submit sends per batch;
    ''' nothing in this module reads them.
    ''' </summary>
    Public Const intSubmitSQLRecordCount As Integer = 50
    Public strSQLSAPWD As String = "<SQL_SA_PASSWORD>"
    Public strSQLDB As String = "PlantControlSystem"
    Public strSQLSRV As String = "NOTEBOOK01"
    Public strDisableScanner As String = "FALSE"
    Public strTerminalNo As String = "0"

    Public strDeliveryFastMode As String = "FALSE"
    Public strFullCarcassMode As String = "FALSE"
    Public strCarcassDeliveryTrueWeight As String = "FALSE"
    Public strScannerType As String = "CIPHERLAB"
    Public Scanner As DLScanner = New DLScanner
    Public ScannerSetup As DLScannerSetup = New DLScannerSetup
    Public strDeviceMode As String = ""
    ''' <summary>
    ''' Declared as Single but initialised from a string, so VB converts "1" to 1.0 at load time.
    ''' </summary>
    Public sngScreenFactor As Single = "1"
    Public strVersion As String = "7.5.1"

    ''' <summary>
    ''' Configuration must be loaded first because the connection string below is assembled from the
    ''' password, database and server values it may replace.
    ''' </summary>
    Sub Main()
        Call GetConfigurationData()
        ' Connects to SQL Server as the sa login with the configured password; a missing config
        ' file leaves the compiled-in defaults in place.
        strConnectionString = "Persist Security Info=True;" & _
                              "User ID=sa;" & _
                              "Password=" & strSQLSAPWD & ";" & _
                              "Initial Catalog=" & strSQLDB & ";" & _
                              "Data Source=" & strSQLSRV
        ' Runs the main menu form as the application's message loop; Main returns only when that
        ' form closes.
        Application.Run(New frmMainMenu())
    End Sub

    ''' <summary>
    ''' Reads the XML config into a DataSet and takes column 1 of fixed row positions in the first
    ''' table, so the file's row order is the contract. Rows 10 to 12 are not read here, and rows 13
    ''' to 15 are read out of sequence. If the file has too few rows, the exception message is shown
    ''' and only the values assigned before the failing row take effect.
    ''' </summary>
    Public Sub GetConfigurationData()
        Try
            If File.Exists(strXMLPath & "\" & strXMLConfigFileName) = True Then
                Dim ds As New DataSet
                ds = XMLFileToDataSet(strXMLPath & "\" & strXMLConfigFileName)
                strSQLCEDatabase = ds.Tables(0).Rows(0).Item(1)
                strConnectionStringCE = ds.Tables(0).Rows(1).Item(1)
                strSQLCEAgentURL = ds.Tables(0).Rows(2).Item(1)
                strIXRORIOWebServicesURL = ds.Tables(0).Rows(3).Item(1)
                strErrorTextFile = ds.Tables(0).Rows(4).Item(1)
                strSQLSAPWD = ds.Tables(0).Rows(5).Item(1)
                strSQLDB = ds.Tables(0).Rows(6).Item(1)
                strSQLSRV = ds.Tables(0).Rows(7).Item(1)
                strDisableScanner = ds.Tables(0).Rows(8).Item(1)
                strScannerType = ds.Tables(0).Rows(13).Item(1)
                strDeviceMode = ds.Tables(0).Rows(14).Item(1)
                strTerminalNo = ds.Tables(0).Rows(9).Item(1)
                ' CStr turns the cell into text, and assigning that to the Single field converts
                ' it back to a number; text that is not numeric raises an error, which the Catch
                ' reports.
                sngScreenFactor = CStr(ds.Tables(0).Rows(15).Item(1))
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when GetProductQuantity signals -1 for the barcode's product code; otherwise
    ''' it writes the scan with that quantity. If an exception occurs, the message is shown and the
    ''' function returns its default, False.
    ''' </summary>
    Public Function ProcessProduct(ByVal strEAN128Barcode As String) As Boolean
        Try
            Dim intCurrentIstorackReceivedQty As Integer
            intCurrentIstorackReceivedQty = GetProductQuantity(ExtractProductCode(strEAN128Barcode))
            If intCurrentIstorackReceivedQty = -1 Then
                ProcessProduct = False
            Else
                UpdateDatabase(strEAN128Barcode, intCurrentIstorackReceivedQty)
                ProcessProduct = True
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Runs a despatch pick through four gates in order: duplicate scan, product on the despatch
    ''' list, product not yet fully picked, then update. Each rejection shows a message and returns
    ''' False; only a completed update and scan record return True.
    ''' </summary>
    Public Function ProcessGoodsDespatched(ByVal strEAN128Barcode As String, ByVal intQty As Integer) As Boolean
        Try
            ProcessGoodsDespatched = False
            lngCurrentTransactionID = ExtractTransactionNo(strEAN128Barcode)
            If CheckDuplicatetReadStockTakeOrPick(strEAN128Barcode) = True Then
                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
            Else
                If CheckGoodsDespatchedProductOnList(ExtractProductCode(strEAN128Barcode)) = True Then
                    If CheckGoodsDespatchedPicked(ExtractProductCode(strEAN128Barcode)) = True Then 'Check if the Product is Fully Picked
                        MsgBox("Product Already Picked, Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, "Product Already Picked Error")
                    Else
                        'Pick The Product And Update CheckG Scan QTY
                        Dim intCurrentDespatchedCount As Integer
                        Dim strProductNote As String
                        Dim strProductCode As String
                        Dim strProductSerial As String
                        intCurrentDespatchedCount = CheckCurrentGoodsDespatchedSingle(ExtractProductCode(strEAN128Barcode))
                        ' A positive count from CheckCurrentGoodsDespatchedSingle replaces the
                        ' caller's quantity; zero or less keeps intQty as passed in.
                        If intCurrentDespatchedCount > 0 Then intQty = intCurrentDespatchedCount
                        strProductCode = ExtractProductCode(strEAN128Barcode)
                        strProductNote = CheckGoodsDespatchItemNote(strProductCode)
                        strProductSerial = ExtractTransactionNo(strEAN128Barcode)
                        ' Builds up a serial list in the item note: an empty note with serial 123
                        ' becomes " SERIAL NO: 123", and a second scan with serial 456 makes it "
                        ' SERIAL NO: 123,456".
                        If InStr(strProductNote, "SERIAL NO: ") > 0 Then
                            strProductNote &= "," & strProductSerial
                        Else
                            strProductNote &= " SERIAL NO: " & strProductSerial
                        End If
                        UpdateGoodsDespatched(strEAN128Barcode, intQty, ExtractWeight(strEAN128Barcode), strProductNote)
                        ' The scan record is inserted after the despatch update, so
                        ' CheckDuplicatetReadStockTakeOrPick rejects this barcode on a later scan.
                        InsertScanRecord(strEAN128Barcode)
                        ProcessGoodsDespatched = True
                    End If
                Else
                    MsgBox("Product Not On Order !!! , Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, "Product Picked Error")
                End If
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Picks a whole pallet in one pass. Each row of dt is one product summary with the EAN,
    ''' TotalCount and TotalWeight columns produced by DownloadPalletProducts. No duplicate or
    ''' on-list checks are made here. If a row fails, the rows before it stay written and the
    ''' function returns False.
    ''' </summary>
    Public Function ProcessGoodsDespatchedPallet(ByVal dt As DataTable, ByVal lngPalletID As Long) As Boolean
        Try
            Dim intCurrentDespatchedCount As Integer
            Dim strEAN As String, strNote As String, strWeight As String, strScanBarcode As String
            ProcessGoodsDespatchedPallet = False
            Dim row As DataRow
            For Each row In dt.Rows
                strEAN = row.Item("EAN")
                intCurrentDespatchedCount = row.Item("TotalCount")
                strNote = CheckGoodsDespatchItemNote(strEAN)
                ' Uses the same append-or-start pattern as the serial note, but with a "Pallet
                ' NOs: " marker, so a product taken from pallets 7 and 9 ends up noted " Pallet
                ' NOs: 7,9".
                If InStr(strNote, "Pallet NOs: ") > 0 Then
                    strNote &= "," & lngPalletID.ToString
                Else
                    strNote &= " Pallet NOs: " & lngPalletID.ToString
                End If
                ' A total of 12.5 becomes "12.50". That text is merged with the EAN into a
                ' synthetic barcode, which then serves as the key for both the despatch update and
                ' the scan record.
                strWeight = Format(row.Item("TotalWeight"), "0.00")
                strScanBarcode = MergeToEANBarcode(strEAN, strWeight)
                ' The quantity is the pallet's transaction count for this product, not a per-scan
                ' quantity.
                UpdateGoodsDespatched(strScanBarcode, intCurrentDespatchedCount, row.Item("TotalWeight"), strNote)
                InsertScanRecord(strScanBarcode)
            Next
            ProcessGoodsDespatchedPallet = True
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Stripping non-numeric characters first means the duplicate check, the extract calls and the
    ''' stored scan record all see the same digit-only barcode. Unlike the despatch path, there is
    ''' no on-order check; any product not yet scanned is added to the order.
    ''' </summary>
    Public Function ProcessOrder(ByVal strEAN128Barcode As String, ByVal intQty As Integer, ByVal lngOrderID As Long) As Boolean
        Try
            strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)
            ProcessOrder = False
            lngCurrentTransactionID = ExtractTransactionNo(strEAN128Barcode)
            If CheckDuplicatetReadStockTakeOrPick(strEAN128Barcode) = True Then
                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
            Else
                Dim strCurrentOrderNote As String
                Dim strProductNote As String
                Dim strProductSerial As String
                Dim strProductCode As String
                strProductCode = ExtractProductCode(strEAN128Barcode)
                strCurrentOrderNote = CheckOrderItemNote(lngOrderID, strProductCode)
                strProductSerial = ExtractTransactionNo(strEAN128Barcode)
                If InStr(strCurrentOrderNote, "SERIAL NO: ") > 0 Then
                    strCurrentOrderNote &= "," & strProductSerial
                Else
                    strCurrentOrderNote &= " SERIAL NO: " & strProductSerial
                End If
                ' strSelectedProductType is module state and must already be set by the calling
                ' screen.
                UpdateOrder(lngOrderID, strEAN128Barcode, strSelectedProductType, intQty, ExtractWeight(strEAN128Barcode), strCurrentOrderNote)
                InsertScanRecord(strEAN128Barcode)
                ProcessOrder = True
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Sends the SQL to the web service, which returns one row per product on the pallet.
    ''' TotalCount is the number of transactions for that product and TotalWeight is their summed
    ''' net weight. The EAN, TotalCount and TotalWeight aliases are the column names
    ''' ProcessGoodsDespatchedPallet reads. On any exception the result is Nothing, so callers must
    ''' check before using it.
    ''' </summary>
    Public Function DownloadPalletProducts(ByVal lngPalletID As Long) As DataSet
        Dim ws As IXRORIO.IXRORIOWebServices
        Dim strSQLStatement As String
        Dim ds As DataSet = Nothing

        Try
            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT [TRANSACTION].fldProductCode AS Code, " & _
                                "Product.fldProductEANBarcode AS EAN, " & _
                                "Product.fldProductDescription AS Product, " & _
                                "SUM([TRANSACTION].fldTransactionNetWeight) AS TotalWeight, " & _
                                "SUM([TRANSACTION].fldTransactionPieces) AS TotalPieces, " & _
                                "COUNT([TRANSACTION].fldTransactionID) AS TotalCount " & _
                            "FROM PALLET INNER JOIN PalletDetails ON PALLET.fldPalletID = PalletDetails.fldPalletID " & _
                                "INNER JOIN [TRANSACTION] ON PalletDetails.fldTransactionID = [TRANSACTION].fldTransactionID " & _
                                "INNER JOIN Product ON [TRANSACTION].fldProductCode = Product.fldProductCode " & _
                            "WHERE (PALLET.fldPalletID = " & lngPalletID & ") " & _
                            "GROUP BY [TRANSACTION].fldProductCode, Product.fldProductDescription, Product.fldProductEANBarcode, PALLET.fldPalletID"

            ds = ws.GetDataSet2(strSQLStatement)
            Call DelaymSeconds(intmSecWSDelay)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Same gates and note handling as ProcessGoodsDespatched, except that the caller's intQty is
    ''' always used and never replaced by the single-item count.
    ''' </summary>
    Public Function ProcessGoodsDespatchedManual(ByVal strEAN128Barcode As String, ByVal intQty As Integer) As Boolean
        Try
            ProcessGoodsDespatchedManual = False
            lngCurrentTransactionID = ExtractTransactionNo(strEAN128Barcode)
            If CheckDuplicatetReadStockTakeOrPick(strEAN128Barcode) = True Then
                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
            Else
                If CheckGoodsDespatchedProductOnList(ExtractProductCode(strEAN128Barcode)) = True Then
                    If CheckGoodsDespatchedPicked(ExtractProductCode(strEAN128Barcode)) = True Then 'Check if the Product is Fully Picked
                        MsgBox("Product Already Picked, Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, "Product Already Picked Error")
                    Else
                        'Pick The Product And Update CheckG Scan QTY
                        Dim strProductNote As String
                        Dim strProductCode As String
                        Dim strProductSerial As String
                        strProductCode = ExtractProductCode(strEAN128Barcode)
                        strProductNote = CheckGoodsDespatchItemNote(strProductCode)
                        strProductSerial = ExtractTransactionNo(strEAN128Barcode)
                        If InStr(strProductNote, "SERIAL NO: ") > 0 Then
                            strProductNote &= "," & strProductSerial
                        Else
                            strProductNote &= " SERIAL NO: " & strProductSerial
                        End If
                        UpdateGoodsDespatched(strEAN128Barcode, intQty, ExtractWeight(strEAN128Barcode), strProductNote)
                        InsertScanRecord(strEAN128Barcode)
                        ProcessGoodsDespatchedManual = True
                    End If
                Else
                    MsgBox("Product Not On Order !!! , Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, "Product Picked Error")
                End If
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Treats a product as fully picked when its required quantity equals its picked quantity.
    ''' Because the test is exact equality, a picked count above the required quantity returns
    ''' False. On an exception the message is shown and the function returns False.
    ''' </summary>
    Public Function CheckGoodsDespatchedPicked(ByVal strProductCode As String) As Boolean
        Try
            If GetCurrentGoodsDespatchedProductQty(strProductCode) = GetCurrentGoodsDespatchedProductPicked(strProductCode) Then 'Check How Many To Be Picked
                CheckGoodsDespatchedPicked = True
            Else
                CheckGoodsDespatchedPicked = False
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Swaps a product on the despatch list for a substitute. Rows keyed by the old EAN keep it in
    ''' fldProductReplaceEANBarcode, take the new EAN as their main barcode, and get the new
    ''' quantity. For example, a row with EAN 111 replaced by 222 ends up with main 222 and replace
    ''' 111, so repeating the call with 111 matches nothing.
    ''' </summary>
    Public Sub UpdateGoodsDespatchedProductReplace(ByVal lngProductEAN As Long, _
                                                   ByVal lngProductReplaceEAN As Long, _
                                                   ByVal sngQuantity As Single)
        Dim strSQLStatement As String
        Try
            strSQLStatement = "UPDATE GoodsDespatched " & _
                                "Set fldProductReplaceEANBarcode = " & lngProductEAN & ", " & _
                                "fldProductEANBarcode = " & lngProductReplaceEAN & ", " & _
                                "fldQty = " & sngQuantity & " " & _
                                "WHERE (fldProductEANBarcode = " & lngProductEAN & ")"
            SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same swap as UpdateGoodsDespatchedProductReplace, but it leaves fldQty unchanged.
    ''' </summary>
    Public Sub UpdateGoodsDespatchedProductReplaceSMS(ByVal lngProductEAN As Long, _
                                                      ByVal lngProductReplaceEAN As Long)
        Dim strSQLStatement As String
        Try
            strSQLStatement = "UPDATE GoodsDespatched " & _
                                "Set fldProductReplaceEANBarcode = " & lngProductEAN & ", " & _
                                "fldProductEANBarcode = " & lngProductReplaceEAN & " " & _
                                "WHERE (fldProductEANBarcode = " & lngProductEAN & ")"
            SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Returns the local products that have stock as a DataSet named "dsStock" with a
    ''' "ProductStock" table. If the database file does not exist, the result is an empty DataSet
    ''' with no tables. If a SqlCeException occurs, the result is Nothing. Other exception types are
    ''' not caught here and propagate to the caller, although the Finally still closes the
    ''' connection.
    ''' </summary>
    Public Function XMLDataset() As DataSet
        Dim da As SqlCeDataAdapter = Nothing
        Dim ds As New DataSet("dsStock")
        Dim strSQLStatement As String
        Dim cnn As SqlCeConnection = Nothing
        Dim dsReturn As DataSet = Nothing
        Try
            If File.Exists(strSQLCEDatabase) = True Then
                cnn = New SqlCeConnection(strConnectionStringCE)
                cnn.Open()
                strSQLStatement = "SELECT ProductBarcode, ProductDescription, Weight, Quantity " & _
                                    " FROM Products WHERE Quantity > 0"
                da = New SqlCeDataAdapter(strSQLStatement, cnn)
                da.Fill(ds, "ProductStock")
            End If
            dsReturn = ds
            If da IsNot Nothing Then da.Dispose()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            If cnn IsNot Nothing Then
                cnn.Close()
                cnn.Dispose()
            End If
        End Try

        Return dsReturn
    End Function

    ''' <summary>
    ''' Replaces the local Products table with the active products from the server. The fetch
    ''' happens before the delete, so a failed web call leaves the old rows in place. If
    ''' InsertProductsToTable fails, the table stays empty. Unlike the other download routines, this
    ''' one clears the table before calling DelaymSeconds rather than after.
    ''' </summary>
    Public Sub DownloadProductsWS()
        Try
            Dim ds As New DataSet
            Dim strSQLStatement As String
            Dim ws As IXRORIO.IXRORIOWebServices

            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT fldProductCode, fldProductEANBarcode, " & _
                                    "fldProductDescription, fldProductPrice, " & _
                                    "fldProductCustCode, fldProductGrade " & _
                                    "FROM PRODUCT " & _
                                    "WHERE fldProductActive = 1"
            ds = ws.GetDataSet2(strSQLStatement)

            SQLCEDeleteTableRecords("Products", strConnectionStringCE)

            Call DelaymSeconds(intmSecWSDelay)
            Call InsertProductsToTable(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Does not clear any local table. The rows returned by GetDataSetSMS are passed to
    ''' UpdateProductSMSProductID, which applies them to the existing product data, so
    ''' DownloadProductsWS would normally need to have filled Products first.
    ''' </summary>
    Public Sub DownloadProductsSMSWS()
        Try
            Dim ds As New DataSet
            Dim strSQLStatement As String
            Dim ws As IXRORIO.IXRORIOWebServices

            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT ProductID, ProductPLUCode, ProductEANBarcode " & _
                                "FROM Product " & _
                                "WHERE ProductInactive <> 1"

            ds = ws.GetDataSetSMS(strSQLStatement)
            Call DelaymSeconds(intmSecWSDelay)
            Call UpdateProductSMSProductID(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Copies every DryGoods column and row from the server. The local table is cleared only after
    ''' the fetch succeeds, then refilled.
    ''' </summary>
    Public Sub DownloadDryGoodsWS()
        Try
            Dim ds As New DataSet
            Dim strSQLStatement As String
            Dim ws As IXRORIO.IXRORIOWebServices

            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT * " & _
                                "FROM DryGoods"
            ds = ws.GetDataSet2(strSQLStatement)
            Call DelaymSeconds(intmSecWSDelay)
            SQLCEDeleteTableRecords("DryGoods", strConnectionStringCE)
            Call InsertDryGoodsToTable(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the local Operator table, including passwords and master flags, from active server
    ''' operators. This is the data offline sign-in can use, so it must run before operators change
    ''' on the terminal.
    ''' </summary>
    Public Sub DownloadOperatorsWS()
        Try
            Dim ds As New DataSet
            Dim strSQLStatement As String
            Dim ws As IXRORIO.IXRORIOWebServices

            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT fldOperatorCode, fldOperatorName, " & _
                                "fldOperatorPassword, fldOperatorMSAGraderCode, " & _
                                "fldOperatorMaster " & _
                                "FROM dbo.OPERATOR " & _
                                "WHERE (fldOperatorActive = 1)"
            ds = ws.GetDataSet2(strSQLStatement)
            Call DelaymSeconds(intmSecWSDelay)
            SQLCEDeleteTableRecords("Operator", strConnectionStringCE)
            Call InsertOperatorsToTable(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Uses the GetDataSetSMS web method rather than GetDataSet2 and fully replaces the local
    ''' Company table with the active companies.
    ''' </summary>
    Public Sub DownloadSMSCompaniesWS()
        Try
            Dim ds As New DataSet
            Dim strSQLStatement As String
            Dim ws As IXRORIO.IXRORIOWebServices

            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT CompanyID, CompanyName " & _
                                "FROM dbo.Company " & _
                                "WHERE (CompanyInactive <> 1)"
            ds = ws.GetDataSetSMS(strSQLStatement)
            Call DelaymSeconds(intmSecWSDelay)
            SQLCEDeleteTableRecords("Company", strConnectionStringCE)
            Call InsertSMSCompaniesToTable(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Fully replaces the local ProductType table with the active product types. A failed fetch
    ''' leaves the existing rows untouched because the delete follows the web call.
    ''' </summary>
    Public Sub DownloadProductTypeWS()
        Try
            Dim ds As New DataSet
            Dim strSQLStatement As String
            Dim ws As IXRORIO.IXRORIOWebServices

            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT fldProductTypeID, fldProductTypeDescription " & _
                                "FROM PRODUCTTYPE " & _
                                "WHERE (fldProductTypeActive = 1)"
            ds = ws.GetDataSet2(strSQLStatement)
            Call DelaymSeconds(intmSecWSDelay)
            SQLCEDeleteTableRecords("ProductType", strConnectionStringCE)
            Call InsertProductTypesToTable(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Fully replaces the local ProductLocation table with the active locations, following the same
    ''' fetch, delay, delete and insert order as the other download routines.
    ''' </summary>
    Public Sub DownloadProductLocationWS()
        Try
            Dim ds As New DataSet
            Dim strSQLStatement As String
            Dim ws As IXRORIO.IXRORIOWebServices

            ws = New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQLStatement = "SELECT fldProductLocationID, fldProductLocationDescription " & _
                                "FROM ProductLocation " & _
                                "WHERE (fldProductLocationActive = 1)"
            ds = ws.GetDataSet2(strSQLStatement)
            Call DelaymSeconds(intmSecWSDelay)
            SQLCEDeleteTableRecords("ProductLocation", strConnectionStringCE)
            Call InsertProductLocationToTable(ds)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

End Module
