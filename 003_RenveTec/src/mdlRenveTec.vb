' Holds the handheld scanner application's settings and per-screen state as module-wide variables,
' loads overrides from an XML configuration file at startup, and turns scanned GS1/EAN-128
' barcodes into stock-take, despatch and customer-order updates. Main must run
' GetConfigurationData before it builds strConnectionString and opens the main menu, because the
' connection strings, file paths and flags that the other methods read are module fields that the
' loader sets. The despatch and order functions share one pattern: take a product code and a
' serial from the barcode, reject repeats or off-order products with a message box, add the
' serial, batch or pallet number to the line's note text, then call UpdateGoodsDespatched or
' UpdateOrder and record the scan with InsertScanRecord. Errors are shown in a message box and not
' rethrown, so a failing Boolean function returns False.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Module mdlRenveTec
    ' *********************************
    ' Database Variables
    ' *********************************
    Public strSQLCEDatabase As String = "\My Documents\IXRORIO.sdf"
    ''' <summary>
    ''' Built once from the default strSQLCEDatabase when the module initialises, so changing
    ''' strSQLCEDatabase later does not change it; GetConfigurationData sets the two separately from
    ''' config rows 0 and 1.
    ''' </summary>
    Public strConnectionStringCE As String = "data source=" & strSQLCEDatabase
    ' ****************************************************
    ' Place SQLCEAgentURL server with PCSRDA !!!!
    ' ****************************************************
    Public strSQLCEAgentURL As String = "http://localhost/pcsrda/sscesa20.dll"
    Public strIXRORIOWebServicesURL As String = "http://localhost/ixrorio/IXRORIOWebServices.asmx"
    ''' <summary>
    ''' Stays Nothing until Main builds it from the loaded user, password, catalog and server.
    ''' </summary>
    Public strConnectionString As String

    ''' <summary>
    ''' Default only; replaced by config row 5 when the config file is present.
    ''' </summary>
    Public strSQLSAPWD As String = "<SQL_PASSWORD>"
    Public strSQLDB_IXRORIO As String = "PlantControlSystem"
    Public strSQLSRV As String = "NOTEBOOK01"
    Public strSQLUser As String = "sa"

    ''' <summary>
    ''' These switches hold text such as "TRUE" or "FALSE" rather than Booleans, and the loader
    ''' overwrites them with whatever text the matching config row holds.
    ''' </summary>
    Public strDisableScanner As String = "FALSE"
    Public strTerminalNo As String = "0"
    Public strDeliveryFastMode As String = "FALSE"
    Public strFullCarcassMode As String = "FALSE"
    Public strCarcassDeliveryTrueWeight As String = "TRUE"
    Public strScannerType As String = "CIPHERLAB"
    Public strDeviceMode As String = ""
    ''' <summary>
    ''' Assigning text to a Single compiles only because Option Strict is Off; the string is
    ''' converted at run time, and the loader converts config row 17 the same way.
    ''' </summary>
    Public sngScreenFactor As Single = "1"
    Public strDownloadMSA As String = "TRUE"
    Public strDisableCartonCount As String = "TRUE"
    Public strConnectionStringSQL_IXRORIO As String = ""
    Public strConnectionStringSQL_SMS As String = ""
    Public strSQLPort As String = "1433"
    Public strIgnorPrefix As String = "TRUE"
    Public strEANCompany As String
    Public strEnableReceiveBatch As String = "FALSE"
    Public strBatchPromptAlways As String = "FALSE"
    Public strBatchEnableSastekBarcode As String = "TRUE"
    Public strBatchSastekBarcodeWeightLoss As String = "2.7"
    Public strPriceEmbeddedBarcodeFormat As String = "02CCCCVPPPPP"
    Public strScreenWideFormat As String = "TRUE"
    Public strCustomise As String = ""

    ' *********************************
    ' Other
    ' *********************************
    Public strErrorTextFile As String = "\My Documents\StokeTakeError.txt"
    Public blnError As Boolean
    Public intTempNumber As Integer = 1
    Public intSQLCEConnectionRecordCount As Integer = 200
    Public intSQLCEConnectionCloseDelay As Integer = 25
    Public Const strConstTempStockTake As String = "TerminalStockTake"
    Public Const intSubmitSQLRecordCount As Integer = 50
    Public Const intmSecWSDelay As Integer = 10
    Public g_blnPrompt As Boolean = False
    Public g_intDefaultQty As Integer = 0
    ' *********************************
    ' Log On Variables 
    ' *********************************
    Public strVersion As String
    Public intCurrentOperator As Integer
    Public strCustomCodeEnable As String
    Public strCustomCodeLength As String
    Public blnAuthenticated As Boolean

    ' *********************************
    'Receival Screen Variables 
    '   Purchase Order Selected
    ' *********************************
    Public strGoodsReceivedOrderNo As String
    Public strGoodsReceivedSupplier As String
    Public strGoodsReceivedNote As String
    Public lngSelectedOrderID As Long
    Public lngSelectedLocationID As Long
    ' ********************************
    ' Goods Received Variables 
    '     Purchase Order Selected
    ' ********************************
    Public g_guidPurchaseOrderID As Guid
    Public g_strSupplierName As String
    Public g_strPONumber As String
    Public g_strBatchNumber As String
    Public g_lngSerial As Long
    ' *********************************
    ' Despatch Screen Variables 
    '   Customer Order Selected
    ' *********************************
    Public lngCurrentTransactionID As Long
    Public lngCurrentOrderID As Long
    Public strSelectedCustomer As String
    Public strSelectedNote As String
    Public strSelectedProductType As String
    Public intCustomerRetailPriceLevel As Integer
    Public dsOrders As DataSet
    Public blnOrderNew As Boolean
    Public blnOrderDetailsNew As Boolean
    Public blnPrompt As Boolean
    ' *********************************
    ' Kill Floor Variables
    ' *********************************
    Public lngSelectedLotID As Long
    Public lngSelectedLotNumber As Long
    Public strSelectedLotDate As String
    Public lngSelectedKillID As Long
    Public dteSelectDate As DateTime
    Public lngLotID As Long
    Public lngLotNo As Long
    Public dteLotDate As DateTime
    Public strBreedPercentage As String
    Public strHungMethode As String
    Public blnHGPStatus As Boolean
    Public blnRinseFlush As Boolean
    Public blnMilkFedVealer As Boolean
    Public blnSaleYard As Boolean
    Public strMSABoningGroup As String
    ' *********************************
    ' Delivery Variables
    ' *********************************
    Public lngDeliveryID As Long
    Public dteDeliveryDate As DateTime
    Public strDeliveryRegNo As String
    Public lngDeliveryCustomerID As Long
    Public strDeliveryCustomer As String
    Public strDeliveryNote As String
    Public strSelectedRego As String
    Public lngSelectedDeliveryID As Long
    Public lngSelectedCustomerID As Long
    Public strSelectedCustomerName As String
    ' ****************************************
    ' Purch Order Variables
    ' ****************************************
    Public lngBatchID As Long
    Public lngGoodsReceivedID As Long
    Public strSelectProductCode As String
    Public strSelectProductReplaceCode As String
    Public strSelectProductDescription As String
    ' ****************************************
    ' Batch Scan Variables
    ' ****************************************
    Public intDeliveryCount As Integer '   Counter for None GS1 Barcode type
    Public intQTYEntered As Integer '      Qty
    Public intBatchCount As Integer
    ''' <summary>
    ''' Read by ProcessOrder; when not empty, its text is added to the order line note after a
    ''' "BATCH NO: " marker.
    ''' </summary>
    Public strBatches As String
    Public strKeyboard As String


    ''' <summary>
    ''' Startup entry point; the order matters, because every database call needs the settings
    ''' loaded first.
    ''' </summary>
    Sub Main()
        GetConfigurationData()
        ' Built after GetConfigurationData so the loaded user, password, database and server are used,
        ' not the defaults.
        strConnectionString = "Persist Security Info=True;User ID=" & strSQLUser & ";Password=" & strSQLSAPWD & ";Initial Catalog=" & strSQLDB_IXRORIO & ";Data Source=" & strSQLSRV
        ' Application.Run blocks until the main menu form closes, which ends the program.
        Application.Run(New frmMainMenu)
    End Sub

    ''' <summary>
    ''' Fills the module settings in two stages: the version text from the running assembly, then
    ''' every setting from the XML config file if it exists, ending with the two SQL Server
    ''' connection strings built from those settings.
    ''' </summary>
    Public Sub GetConfigurationData()
        Dim strRenveTecVer As Object
        Dim strDBNameSMS As Object
        Dim assembly As System.Reflection.Assembly
        Dim aentries() As String
        Dim astring As String

        Try
            ' ****************************
            ' Get Version Number
            '
            ' ****************************
            assembly = Reflection.Assembly.GetExecutingAssembly
            astring = assembly.FullName
            ' An assembly FullName has the form "Name, Version=a.b.c.d, Culture=...,
            ' PublicKeyToken=...", so splitting on commas puts the name at index 0 and "
            ' Version=a.b.c.d" at index 1.
            aentries = astring.Split(","c)
            strRenveTecVer = aentries(0)
            strVersion = aentries(1)
            ' Turns " Version=a.b.c.d" into " Version a.b.c.d", keeping the leading space from the
            ' split.
            strVersion = strVersion.Replace("=", " ")

            ' Without the config file every default above stays in force, and
            ' strConnectionStringSQL_IXRORIO and strConnectionStringSQL_SMS stay empty.
            If System.IO.File.Exists(strXMLPath & "\" & strXMLConfigFileName) Then
                Dim dsConfig As New DataSet
                ' The file is read into a DataSet so that each setting becomes a row of the first
                ' table.
                dsConfig = XMLFileToDataSet(strXMLPath & "\" & strXMLConfigFileName)
                ' Settings are found by fixed row position, with the value in column 1, so the row
                ' order in the file must match these indexes. Rows 12 and 13 are not read, and
                ' rows 15, 16 and 11 are read out of sequence. A file with fewer than 31 rows
                ' throws at the first missing index. The outer Catch then shows the message,
                ' settings already assigned keep their new values, and both SQL Server connection
                ' strings stay empty.
                strSQLCEDatabase = dsConfig.Tables(0).Rows(0).Item(1)
                strConnectionStringCE = dsConfig.Tables(0).Rows(1).Item(1)
                strSQLCEAgentURL = dsConfig.Tables(0).Rows(2).Item(1)
                strIXRORIOWebServicesURL = dsConfig.Tables(0).Rows(3).Item(1)
                strErrorTextFile = dsConfig.Tables(0).Rows(4).Item(1)
                strSQLSAPWD = dsConfig.Tables(0).Rows(5).Item(1)
                strSQLDB_IXRORIO = dsConfig.Tables(0).Rows(6).Item(1)
                ' Held only to build the SMS connection string below.
                strDBNameSMS = CStr(dsConfig.Tables(0).Rows(7).Item(1))
                strSQLSRV = dsConfig.Tables(0).Rows(8).Item(1)
                strSQLUser = dsConfig.Tables(0).Rows(9).Item(1)
                strDisableScanner = dsConfig.Tables(0).Rows(10).Item(1)
                strScannerType = dsConfig.Tables(0).Rows(15).Item(1)
                strDeviceMode = dsConfig.Tables(0).Rows(16).Item(1)
                strTerminalNo = dsConfig.Tables(0).Rows(11).Item(1)
                ' Text from the file is converted to Single at run time; non-numeric text throws
                ' InvalidCastException, which ends loading at this row.
                sngScreenFactor = CType(dsConfig.Tables(0).Rows(17).Item(1), String)
                strEANCompany = dsConfig.Tables(0).Rows(18).Item(1)
                strCarcassDeliveryTrueWeight = dsConfig.Tables(0).Rows(14).Item(1)
                strDownloadMSA = dsConfig.Tables(0).Rows(19).Item(1)
                strDisableCartonCount = dsConfig.Tables(0).Rows(20).Item(1)
                strSQLPort = dsConfig.Tables(0).Rows(21).Item(1)
                strIgnorPrefix = dsConfig.Tables(0).Rows(22).Item(1)
                strCustomCodeEnable = dsConfig.Tables(0).Rows(23).Item(1)
                strCustomCodeLength = dsConfig.Tables(0).Rows(24).Item(1)
                strEnableReceiveBatch = dsConfig.Tables(0).Rows(25).Item(1)
                strBatchPromptAlways = dsConfig.Tables(0).Rows(26).Item(1)
                strBatchEnableSastekBarcode = dsConfig.Tables(0).Rows(27).Item(1)
                strBatchSastekBarcodeWeightLoss = dsConfig.Tables(0).Rows(28).Item(1)
                strPriceEmbeddedBarcodeFormat = dsConfig.Tables(0).Rows(29).Item(1)
                strScreenWideFormat = dsConfig.Tables(0).Rows(30).Item(1)

                ' "server,port" is the SQL Server client form for a fixed TCP port. The IXRORIO and
                ' SMS strings differ only in their catalog.
                strConnectionStringSQL_IXRORIO = "Data Source=" & strSQLSRV & "," & strSQLPort & "; Initial Catalog=" & strSQLDB_IXRORIO & "; User ID=" & strSQLUser & "; Password=" & strSQLSAPWD & "; Connection Timeout=30;"
                strConnectionStringSQL_SMS = "Data Source=" & strSQLSRV & "," & strSQLPort & "; Initial Catalog=" & strDBNameSMS & "; User ID=" & strSQLUser & "; Password=" & strSQLSAPWD & "; Connection Timeout=30;"

                ' Row 31 is optional: a file without it sets strCustomise to empty instead of
                ' aborting the whole load.
                Try
                    strCustomise = dsConfig.Tables(0).Rows(31).Item(1)
                Catch ex As Exception
                    strCustomise = ""
                End Try
            End If
        Catch ex As Exception
            ' The message is shown only when it has text; in every case loading stops at the
            ' failing step.
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Stock-take step: resolves a scanned barcode to a product code known to the local database
    ''' and adds intQTY to its stored quantity. It returns False when the product is unknown or an
    ''' exception occurs, because the return value is never set on that path.
    ''' </summary>
    Public Function ProcessProduct(ByVal strEAN128Barcode As String, Optional ByVal intQTY As Integer = 1) As Boolean
        ' *********************************
        ' Bring across the Code / Process 
        '   The Barcode Details
        ' ********************************
        ' *********************************
        ' Declare Variables
        ' *********************************
        Dim intQuantity As Integer
        Dim lngEANBarcode As Long
        Dim strAltBarcode As String
        Try
            ' Tries the GTIN section of the barcode first. Because it is held as a Long, leading
            ' zeros drop, so a GTIN "00012345678905" becomes 12345678905, which has 11 digits and
            ' triggers the fallback below.
            lngEANBarcode = clsGS1.GetBarcodeSection(strEAN128Barcode, clsGS1.GS1Identifier.GTIN)
            ' Fewer than 12 digits, including 0 when no GTIN is found, is treated as no usable
            ' GTIN, and the product code is extracted by ExtractProductCode instead.
            If lngEANBarcode.ToString.Length < 12 Then
                lngEANBarcode = ExtractProductCode(strEAN128Barcode)
            End If
            'Check ean barcode vs alt barcode
            strAltBarcode = clsCEProducts.CheckAltBarcode(lngEANBarcode)
            ' A non-empty alternate barcode replaces the scanned code; CLng throws on non-numeric
            ' text, which lands in the Catch and returns False.
            If Not String.IsNullOrEmpty(strAltBarcode) Then
                lngEANBarcode = CLng(strAltBarcode)
            End If

            ' -1 is the marker the code treats as a product missing from the local database.
            intQuantity = GetProductQuantity(lngEANBarcode.ToString)
            If intQuantity = -1 Then
                ' *********************************
                ' Product Does not exist in local 
                ' ********************************
                Return False
            Else
                ' *********************************
                ' Update Local Database
                '   Tables Product and Product Scans
                ' ********************************
                ' New total is the stored quantity plus the scanned quantity, e.g. 4 on hand and
                ' intQTY 1 gives 5.
                UpdateDatabase(strEAN128Barcode, intQuantity + intQTY, intQTY)
                Return True
            End If
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Despatch pick for one scanned carton, with validation, quantity resolution, note building,
    ''' update and scan record in that order. Each Exit Function before the update returns False,
    ''' because the return value is set to False first.
    ''' </summary>
    Public Function ProcessGoodsDespatched(ByVal strEAN128Barcode As String, ByVal intQty As Integer) As Boolean
        Dim blnReturn As Boolean
        Dim intProductQtyPicked As Integer
        Dim lngEANBarcode As Long
        Dim strItemID As String
        Dim strNoteINFO As String
        Dim strSerial As String
        Try
            blnReturn = True
            lngEANBarcode = 0
            ProcessGoodsDespatched = False
            lngEANBarcode = ExtractProductCode(strEAN128Barcode)
            blnReturn = GetProductWBByEAN(lngEANBarcode)
            lngCurrentTransactionID = ExtractTransactionNo(strEAN128Barcode)
            ' Replaces the value set on the line above, so lngCurrentTransactionID ends up holding
            ' the GS1 serial section, and the serial duplicate check uses that.
            lngCurrentTransactionID = clsGS1.GetBarcodeSection(strEAN128Barcode, clsGS1.GS1Identifier.SERIAL)
            ' Or does not short-circuit, so both duplicate checks always run; either one finding a
            ' match rejects the scan.
            If CheckDuplicatetReadStockTakeOrPick(strEAN128Barcode) = True Or CheckDuplicatetSerialNoinGoodsDespacthed(lngCurrentTransactionID.ToString) = True Then
                ' *********************************
                ' Product already picked
                ' *********************************
                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                Exit Function
            End If
            ' Rejects a product that has no line on the current despatch list.
            If CheckGoodsDespatchedProductOnList(lngEANBarcode.ToString) = False Then
                ' *********************************
                ' Product not on order!
                ' *********************************
                MsgBox("Product Not On Order !!! , Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, ("Product Picked Error"))
                Exit Function
            End If
            ' Rejects a product whose line already has its ordered quantity picked.
            If CheckGoodsDespatchedPicked(lngEANBarcode.ToString) = True Then
                ' *********************************
                ' Product Already Picked!
                ' *********************************
                MsgBox("Product Already Picked, Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, ("Product Already Picked Error"))
                Exit Function
            End If
            ' A positive quantity already recorded for this product replaces the caller's intQty.
            intProductQtyPicked = CheckCurrentGoodsDespatchedSingle(lngEANBarcode.ToString)
            If intProductQtyPicked > 0 Then
                intQty = intProductQtyPicked
            End If

            ' Mid is 1-based: when characters 27 to 28 are "30", the GS1 count identifier,
            ' characters 29 to 32 give the quantity, so "0012" there makes intQty 12. A barcode
            ' shorter than 27 characters yields an empty Mid, so the test fails and intQty is
            ' kept.
            If Mid(strEAN128Barcode, 27, 2) = "30" Then intQty = CInt(Mid(strEAN128Barcode, 29, 4))

            strItemID = lngEANBarcode.ToString
            ' *********************************
            ' Check PO line item has no note 
            '   If not add default note
            ' *********************************
            strNoteINFO = CheckGoodsDespatchItemNote(strItemID)
            strSerial = clsGS1.GetBarcodeSection(strEAN128Barcode, clsGS1.GS1Identifier.SERIAL)
            ' Note format: the first serial adds " SERIAL NO: " plus the serial, and later serials
            ' are added after a comma. For example, an empty note with serial 123 becomes " SERIAL
            ' NO: 123", and serial 456 then gives " SERIAL NO: 123,456".
            If InStr(strNoteINFO, "SERIAL NO: ") > 0 Then
                strNoteINFO = strNoteINFO & "," & strSerial
            Else
                strNoteINFO = strNoteINFO & " SERIAL NO: " & strSerial
            End If

            UpdateGoodsDespatched(strEAN128Barcode, intQty, ExtractWeight(strEAN128Barcode), strNoteINFO)
            ' The scan is recorded only after the update call returns, so a rejected scan or one
            ' that throws leaves no scan record.
            InsertScanRecord(strEAN128Barcode, 0, 1)
            ProcessGoodsDespatched = True
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Despatches a whole pallet from the per-product totals returned by DownloadPalletProducts; dt
    ''' must have EAN, TotalCount and TotalWeight columns. No duplicate or on-order checks run here.
    ''' An exception partway through leaves the rows already handled updated and returns False.
    ''' </summary>
    Public Function ProcessGoodsDespatchedPallet(ByVal dt As DataTable, ByVal lngPalletID As Long) As Boolean
        Dim row As DataRow
        Dim intProductQtyPicked As Integer
        Dim strEANBarcode As String
        Dim strNoteINFO As String
        Dim strWeight As String
        Dim strGS1 As String

        Try
            ProcessGoodsDespatchedPallet = False
            For Each row In dt.Rows
                ' *********************************
                '   Update PO line item with scanned 
                '     qty.
                ' ********************************
                strEANBarcode = row("EAN")
                ' TotalCount is the number of pallet transactions for this product, used as the
                ' picked quantity.
                intProductQtyPicked = row("TotalCount")

                ' *********************************
                ' Check PO line item has no note 
                '   If not add default note
                ' *********************************
                strNoteINFO = CheckGoodsDespatchItemNote(strEANBarcode)
                ' Same note pattern as serials, using a "Pallet NOs: " marker, so the same line
                ' despatched from two pallets lists both IDs separated by a comma.
                If InStr(strNoteINFO, "Pallet NOs: ") > 0 Then
                    strNoteINFO = strNoteINFO & "," & lngPalletID.ToString
                Else
                    strNoteINFO = strNoteINFO & " Pallet NOs: " & lngPalletID.ToString
                End If

                ' Weight formatted to two decimals, so a total of 12.5 becomes "12.50", before
                ' being merged with the EAN into a barcode-form string that UpdateGoodsDespatched
                ' and InsertScanRecord take.
                strWeight = Format(row.Item("TotalWeight"), "0.00")
                strGS1 = MergeToEANBarcode(strEANBarcode, strWeight)

                UpdateGoodsDespatched(strGS1, intProductQtyPicked, row.Item("TotalWeight"), strNoteINFO)
                InsertScanRecord(strGS1, 0, 1)
            Next
            ProcessGoodsDespatchedPallet = True
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Adds one scanned item to customer order lngOrderID. Only the duplicate-scan check runs here;
    ''' there is no on-order or fully-picked check.
    ''' </summary>
    Public Function ProcessOrder(ByVal strEAN128Barcode As String, ByVal intQty As Integer, ByVal lngOrderID As Long) As Boolean
        Dim lngEANBarcode As Long
        Dim strItemID As String
        Dim strNoteINFO As String
        Dim strSerial As String

        Try

            ' Non-digit characters are removed first, so all later position-based parsing works on
            ' digits only.
            strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

            ProcessOrder = False

            lngEANBarcode = ExtractProductCode(strEAN128Barcode)

            lngCurrentTransactionID = ExtractTransactionNo(strEAN128Barcode)


            If CheckDuplicatetReadStockTakeOrPick(strEAN128Barcode) = True Then
                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                Exit Function
            End If


            strItemID = lngEANBarcode.ToString

            ' *********************************
            ' Check PO line item has no note 
            '   If not add default note
            ' *********************************
            strNoteINFO = CheckOrderItemNote(lngOrderID, strItemID)

            strSerial = ExtractTransactionNo(strEAN128Barcode)
            ' With both markers present, the new serial is placed before the "BATCH NO: " part to
            ' keep serials together. For example, " SERIAL NO: 1 BATCH NO: B7" with serial 2
            ' becomes " SERIAL NO: 1 ,2 BATCH NO: B7".
            If InStr(strNoteINFO, "SERIAL NO: ") > 0 Then
                If InStr(strNoteINFO, "BATCH NO: ") > 0 Then
                    strNoteINFO = Mid(strNoteINFO, 1, InStr(strNoteINFO, "BATCH NO: ") - 1) & "," & strSerial & " " & Mid(strNoteINFO, InStr(strNoteINFO, "BATCH NO: "))
                Else
                    strNoteINFO = strNoteINFO & "," & strSerial
                End If
            Else
                strNoteINFO = strNoteINFO & " SERIAL NO: " & strSerial
            End If

            ' The batches in the module-wide strBatches are added with the same marker-or-comma
            ' pattern.
            If Not strBatches = "" Then
                If InStr(strNoteINFO, "BATCH NO: ") > 0 Then
                    strNoteINFO = strNoteINFO & "," & strBatches
                Else
                    strNoteINFO = strNoteINFO & " BATCH NO: " & strBatches
                End If
            End If

            ' The line type comes from the module-wide strSelectedProductType set by the despatch
            ' screen, and the weight comes from the GS1 weight section converted to Single.
            UpdateOrder(lngOrderID, strEAN128Barcode, strSelectedProductType, intQty, Convert.ToSingle(clsGS1.GetWeight(strEAN128Barcode)), strNoteINFO)
            InsertScanRecord(strEAN128Barcode, 0, 1)

            ProcessOrder = True
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Returns one row per product on the pallet, with its EAN, description, summed net weight and
    ''' pieces, and a transaction count, read from the SQL Server database through clsSQLServer, not
    ''' the local CE file. It returns Nothing if the query throws.
    ''' </summary>
    Public Function DownloadPalletProducts(ByVal lngPalletID As Long) As DataSet
        Dim dsPallet As DataSet = Nothing
        Dim strSQL As String

        Try
            strSQL = "SELECT [TRANSACTION].fldProductCode AS Code, " & _
            "Product.fldProductEANBarcode AS EAN, " & _
            "Product.fldProductDescription AS Product, " & _
            "SUM([TRANSACTION].fldTransactionNetWeight) AS TotalWeight, " & _
            "SUM([TRANSACTION].fldTransactionPieces) AS TotalPieces, " & _
            "COUNT([TRANSACTION].fldTransactionID) AS TotalCount " & _
            "FROM PALLET INNER JOIN " & _
            "PalletDetails ON PALLET.fldPalletID = PalletDetails.fldPalletID INNER JOIN " & _
            "[TRANSACTION] ON PalletDetails.fldTransactionID = [TRANSACTION].fldTransactionID INNER JOIN " & _
            "Product ON [TRANSACTION].fldProductCode = Product.fldProductCode " & _
            "WHERE (PALLET.fldPalletID = " & lngPalletID & ") " & _
            "GROUP BY [TRANSACTION].fldProductCode, Product.fldProductDescription, Product.fldProductEANBarcode, PALLET.fldPalletID"

            dsPallet = clsSQLServer.GetDataSetIXRORIO_SQL(strSQL)
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

        Return dsPallet
    End Function

    ''' <summary>
    ''' Manual despatch pick: the same flow as ProcessGoodsDespatched, except that the serial comes
    ''' from ExtractTransactionNo. It has no serial-number duplicate check, no override from an
    ''' existing pick quantity and no quantity from a "30" section, so the caller's intQty is used
    ''' as given.
    ''' </summary>
    Public Function ProcessGoodsDespatchedManual(ByVal strEAN128Barcode As String, ByVal intQty As Integer) As Boolean
        Dim lngEANBarcode As Long
        Dim strItemID As String
        Dim strNoteINFO As String
        Dim strSerial As String

        Try
            lngEANBarcode = ExtractProductCode(strEAN128Barcode)
            ProcessGoodsDespatchedManual = False
            lngCurrentTransactionID = ExtractTransactionNo(strEAN128Barcode)
            If CheckDuplicatetReadStockTakeOrPick(strEAN128Barcode) = True Then
                ' *********************************
                ' Product already picked
                ' *********************************
                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                Exit Function
            End If
            If CheckGoodsDespatchedProductOnList(lngEANBarcode.ToString) = False Then
                ' *********************************
                ' Product not on order!
                ' *********************************
                MsgBox("Product Not On Order !!! , Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, ("Product Picked Error"))
                Exit Function
            End If
            If CheckGoodsDespatchedPicked(lngEANBarcode.ToString) = True Then
                ' *********************************
                ' Product Already Picked!
                ' *********************************
                MsgBox("Product Already Picked, Please Scan A different Product Barcode To Pick.", MsgBoxStyle.Exclamation, ("Product Already Picked Error"))
                Exit Function
            End If
            strItemID = lngEANBarcode.ToString
            ' *********************************
            ' Check PO line item has no note 
            '   If not add default note
            ' *********************************
            strNoteINFO = CheckGoodsDespatchItemNote(strItemID)
            strSerial = ExtractTransactionNo(strEAN128Barcode)
            If InStr(strNoteINFO, "SERIAL NO: ") > 0 Then
                strNoteINFO = strNoteINFO & "," & strSerial
            Else
                strNoteINFO = strNoteINFO & " SERIAL NO: " & strSerial
            End If
            UpdateGoodsDespatched(strEAN128Barcode, intQty, Convert.ToSingle(clsGS1.GetWeight(strEAN128Barcode)), strNoteINFO)
            InsertScanRecord(strEAN128Barcode, 0, 1)
            ProcessGoodsDespatchedManual = True
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' True only when the ordered and picked quantities are exactly equal, so a line picked above
    ''' its ordered quantity returns False. An exception also returns False.
    ''' </summary>
    Public Function CheckGoodsDespatchedPicked(ByVal strProductCode As String) As Boolean
        Try
            If GetCurrentGoodsDespatchedProductQty(strProductCode) = GetCurrentGoodsDespatchedProductPicked(strProductCode) Then
                CheckGoodsDespatchedPicked = True
            Else
                CheckGoodsDespatchedPicked = False
            End If
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Product substitution on the local despatch list: every line with the old EAN takes the
    ''' replacement EAN, keeps the old EAN in fldProductReplaceEANBarcode and gets the new quantity.
    ''' For example, a line with EAN A replaced by B ends with EAN B and replace code A.
    ''' </summary>
    Public Sub UpdateGoodsDespatchedProductReplace(ByVal lngProductEAN As Long, ByVal lngProductReplaceEAN As Long, ByVal sngQuantity As Single)
        Dim strSQL As String

        Try
            strSQL = "UPDATE GoodsDespatched Set " & _
                "fldProductReplaceEANBarcode = " & lngProductEAN & ", " & _
                "fldProductEANBarcode = " & lngProductReplaceEAN & ", " & _
                "fldQty = " & sngQuantity & " " & _
                "WHERE (fldProductEANBarcode = " & lngProductEAN & ")"
            SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same substitution as above, but fldQty is left unchanged.
    ''' </summary>
    Public Sub UpdateGoodsDespatchedProductReplaceSMS(ByVal lngProductEAN As Long, ByVal lngProductReplaceEAN As Long)
        Dim strSQL As String

        Try
            strSQL = "UPDATE GoodsDespatched Set " & _
                "fldProductReplaceEANBarcode = " & lngProductEAN & ", " & _
                "fldProductEANBarcode = " & lngProductReplaceEAN & " " & _
                "WHERE (fldProductEANBarcode = " & lngProductEAN & ")"
            SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Reads the products with a positive quantity from the local CE database into table
    ''' "ProductStock" of a DataSet named "dsStock".
    ''' </summary>
    Public Function XMLDataset() As DataSet
        Dim cn As SqlCeConnection = Nothing
        Dim strSQL As String 'String variables to hold sql and descriptions
        Dim dsApp As New DataSet("dsStock")
        Dim dsReturn As DataSet = Nothing
        Dim da As SqlCeDataAdapter = Nothing

        Try
            ' A missing CE database file returns the empty DataSet, which has no tables.
            If System.IO.File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                strSQL = "SELECT ProductBarcode, ProductDescription, Weight, Quantity " & _
                " FROM Products" & _
                " WHERE Quantity > 0"

                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(dsApp, "ProductStock")
            End If

            ' Set only after the fill succeeds, so a SqlCeException while opening or filling
            ' returns Nothing.
            dsReturn = dsApp

            If da IsNot Nothing Then
                da.Dispose()
            End If
        Catch ex As System.Data.SqlServerCe.SqlCeException
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try

        Return dsReturn
    End Function

End Module
