Imports System.Data.SqlServerCe
Imports RenveTec.mdlGeneralSQLCE
Imports System.Windows.Forms
Imports HandHeldProducts.Embedded
Imports HandHeldProducts.Embedded.Decoding
Imports Reader_Ce_Net
Imports System.IO
Imports System

Partial Module mdlIXRORIOWinCETerminal

    'NOTE: Add these variables at start of Class that are specific
    'to that Terminal eg strIXRORIOWebServicesURL, strSQLCEDatabase etc.

#Region "Get Data"
    ''' <summary>
    ''' Fetches the order item note for one order and SMS product ID from the SMS OrdersDetails
    ''' table through GetDataSetSMS. It returns "" when no row matches or the call throws.
    ''' </summary>
    Public Function GetSMSOrderProductNote(ByVal lngOrderID As Long, ByVal lngProductID As Long) As String
        GetSMSOrderProductNote = ""
        Try
            Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices
            Dim strSQLStatement As String
            Dim objDatasetSupplier As DataSet

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            strSQLStatement = "SELECT OrderItemNote FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL

            objDatasetSupplier = objIXRORIOWebServices.GetDataSetSMS(strSQLStatement)
            ' The routines in this part wait a fixed 10 ms after each call, rather than the
            ' configurable intmSecWSDelay used by the upload routines.
            Call mdlIXRORIOWinCETerminal.DelaymSeconds(10)
            If objDatasetSupplier.Tables(0).Rows.Count > 0 Then
                GetSMSOrderProductNote = objDatasetSupplier.Tables(0).Rows(0).Item("OrderItemNote")
            End If
        Catch ex As Exception
            ' Inside a Catch block, VB fills Err from the caught exception, so Err.Number is
            ' available here. Number 5 gets the wireless message, and any other number is shown
            ' together with the exception text.
            If Err.Number = 5 Then
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Tells the server to run its goods received processing. The call passes no arguments and its
    ''' result is not read, so success means only that no exception was raised.
    ''' </summary>
    Public Sub ProcessGoodsReceivedWS()
        Try
            'Call procedure to perform web service
            'Stored procs to find everything
            Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            objIXRORIOWebServices.ProcessGoodsReceived()
            Call mdlIXRORIOWinCETerminal.DelaymSeconds(10)

        Catch ex As Exception
            If Err.Number = 5 Then
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine _
                    & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Triggers the server's goods despatched processing the same way: no arguments, no result
    ''' read, and only an exception reports a failure.
    ''' </summary>
    Public Sub ProcessGoodsDespatchedWS()
        Try
            'Call procedure to perform web service
            'Stored procs to find everything
            Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            objIXRORIOWebServices.ProcessGoodsDespatched()
            Call mdlIXRORIOWinCETerminal.DelaymSeconds(10)

        Catch ex As Exception
            If Err.Number = 5 Then
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Triggers the server's sub-operation processing. It uses the same fixed 10 ms pause and the
    ''' same error messages as the two routines above.
    ''' </summary>
    Public Sub ProcessSubOperationsWS()
        Try
            'Call procedure to perform web service
            Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            objIXRORIOWebServices.ProcessSubOperation()
            Call mdlIXRORIOWinCETerminal.DelaymSeconds(10)

        Catch ex As Exception
            If Err.Number = 5 Then
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Busy-waits for the given number of milliseconds while calling Application.DoEvents. This
    ''' keeps the form repainting and handling input during the pause. It also means event handlers
    ''' such as button clicks can run in the middle of the calling routine.
    ''' </summary>
    Public Sub DelaymSeconds(ByVal lngmSeconds As Long)
        Try
            Dim lngCurTickCount As Long

            lngCurTickCount = System.Environment.TickCount
            ' Environment.TickCount is a signed 32-bit count that wraps, so elapsed time is taken
            ' modulo 2^32. Take a start of 2147483600: 100 ms later the counter reads -2147483596,
            ' and -2147483596 - 2147483600 + 4294967296 = 100. Without a wrap, going from 1000 to
            ' 1050 gives (50 + 4294967296) mod 4294967296 = 50.
            Do While (((CLng(System.Environment.TickCount) - lngCurTickCount + 4294967296L) Mod 4294967296L) < lngmSeconds) 'Wait until the given milliseconds have passed
                System.Windows.Forms.Application.DoEvents()
            Loop

        Catch ex As Exception
            MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
        Finally

        End Try
    End Sub

#End Region

#Region "Update"
    ''' <summary>
    ''' Writes one row to the server LOG table with the description, log type and operator. The
    ''' timestamp comes from the server's GETDATE(), not the terminal's clock. It returns the
    ''' ExecuteSQLStatement result, or False when an exception is caught, because the return value
    ''' is never assigned on that path.
    ''' </summary>
    Public Function UpdateIXRORIOLog(ByVal intOperator As Integer, ByVal intType As Integer, ByVal strDescription As String) As Boolean
        Try
            Dim blnResult As Boolean
            Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices
            Dim strSQLStatement As String

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL

            ' Only the description is quoted, with any embedded quotes doubled. The two integers
            ' are concatenated bare.
            strSQLStatement = "INSERT INTO LOG (fldLogDescription, fldLogTypeID ,fldOperatorCode, fldLogDateTime) " & _
            "VALUES ('" & Replace(strDescription, "'", "''") & "', " & intType & " ," & intOperator & ",GETDATE())"
            blnResult = objIXRORIOWebServices.ExecuteSQLStatement(strSQLStatement)
            UpdateIXRORIOLog = blnResult
            Call mdlIXRORIOWinCETerminal.DelaymSeconds(10)

        Catch ex As Exception
            MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
        Finally
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns the text before the first comma. InStr is 1-based, so in "North Yard,Bay 2" the
    ''' comma is at 11 and Mid takes 10 characters, giving "North Yard". A string with no comma, or
    ''' one that starts with a comma, yields "".
    ''' </summary>
    Public Function ExtractCustomerName(ByVal strData As String) As String
        Dim intPos As Integer

        ExtractCustomerName = ""

        Try

            intPos = InStr(strData, ",")
            If intPos > 0 Then
                ExtractCustomerName = Mid(strData, 1, intPos - 1)
            Else
                ExtractCustomerName = ""
            End If
        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

#Region "Create Tables"
    ''' <summary>
    ''' Creates the local SQL CE database file and then each local table in turn. Each table routine
    ''' first checks that the file exists and that its table is absent, so the file has to be
    ''' created first. Running this again only adds tables that are missing.
    ''' </summary>
    Public Sub CreateDatabase()
        Try
            mdlGeneralSQLCE.SQLCECreateDatabase(strSQLCEDatabase, strConnectionStringCE)

#Region "Generic Tables"
            Call CreateTableProducts()
            Call CreateTableDryGoods()
            Call CreateTableCarcassEntry()
            Call CreateTableScanRecords()
            Call CreateTableScanDryGoods()

            Call CreateTableOperator()

            Call CreateTableProductType()
            Call CreateTableProductLocation()

            Call CreateTableSubOperations()

            Call CreateTablePallet()
            Call CreateTablePalletLocation()

            Call CreateTableGradeData()
            Call CreateTableDelivery()
            Call CreateTablesMSAGradingLookup()
#End Region

#Region "Goods Received and Despatched"
            Call CreateTableSuppliers()
            Call CreateTableGoodsReceived()
            Call CreateTableGoodsDespatched()

#End Region

#Region "Batch and Size"
            Call CreateTableBatch()
            Call CreateTableSize()
#End Region

#Region "SMS"
            Call CreateTableCompany()
            Call CreateTableOrders()
            Call CreateTableOrdersDetails()
#End Region

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Holds the scanned barcodes. The primary key on fldBarcodeScanned makes inserting the same
    ''' barcode a second time fail.
    ''' </summary>
    Public Sub CreateTableScanRecords()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("ScannedRecords", strConnectionStringCE) = False Then
                'Create table ScannedRecords if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("ScannedRecords", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE ScannedRecords (fldBarcodeScanned NVARCHAR(60) PRIMARY KEY )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Staging table for dry goods scans. It has no key, so repeated rows are accepted.
    ''' UploadDryGoodTransactionsWS reads exactly these columns, sends them, and then empties the
    ''' table.
    ''' </summary>
    Public Sub CreateTableScanDryGoods()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("ScannedDryGoods", strConnectionStringCE) = False Then
                'Create table ScannedDryGoods if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("ScannedDryGoods", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE ScannedDryGoods (fldDryGoodCode NVARCHAR(50) , fldOrderNo NVARCHAR(20) , fldQuantity NUMERIC(12,2) , fldWeight NUMERIC(12,2) , fldOperatorCode SMALLINT , fldInOut BIT )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Local product table keyed by the numeric barcode, so each barcode has at most one row.
    ''' NUMERIC(12,2) allows 12 digits with 2 after the point, so Weight and Price can reach
    ''' 9999999999.99.
    ''' </summary>
    Public Sub CreateTableProducts()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("Products", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Products (ProductBarcode BIGINT PRIMARY KEY , ProductCode NVARCHAR(25) , ProductID BIGINT , CustomerCode NVARCHAR(25) , ProductDescription NVARCHAR(45) , Quantity INTEGER , Weight NUMERIC(12,2), Price NUMERIC(12,2) )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Dry goods lookup keyed by code, with a price in NUMERIC(12,2). Inserting an existing code
    ''' again fails on the primary key.
    ''' </summary>
    Public Sub CreateTableDryGoods()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("DryGoods", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE DryGoods (fldDryGoodCode NVARCHAR(50) PRIMARY KEY , fldDryGoodDescription NVARCHAR(50) , fldDryGoodPrice NUMERIC(12,2))"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Carcass entries with no key, so the same body number can appear more than once. Weight and
    ''' size are MONEY, which keeps four decimal places.
    ''' </summary>
    Public Sub CreateTableCarcassEntry()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("CarcassEntry", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE CarcassEntry (fldBodyNo NVARCHAR(20), fldWeight MONEY, fldSize MONEY)"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Operator list keyed by a SMALLINT code. The same type is used for fldOperatorCode in the
    ''' scan and staging tables created here, so codes run up to 32767.
    ''' </summary>
    Public Sub CreateTableOperator()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("Operator", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Operator (fldOperatorCode SMALLINT PRIMARY KEY, fldOperatorName NVARCHAR(50), fldOperatorPassword NVARCHAR(10), fldOperatorMSAGraderCode NVARCHAR(10), fldOperatorMaster BIT)"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Small ID-to-description lookup keyed by a SMALLINT product type ID.
    ''' </summary>
    Public Sub CreateTableProductType()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("ProductType", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE ProductType (fldProductTypeID SMALLINT PRIMARY KEY, fldProductTypeDescription NVARCHAR(50))"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ID-to-description lookup for product locations, also keyed by SMALLINT.
    ''' </summary>
    Public Sub CreateTableProductLocation()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("ProductLocation", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE ProductLocation (fldProductLocationID SMALLINT PRIMARY KEY, fldProductLocationDescription NVARCHAR(50))"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sub-operation scans with one row per scanned barcode. Each row links the barcode to its
    ''' product barcode, type, transaction and operator.
    ''' </summary>
    Public Sub CreateTableSubOperations()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("SubOperations", strConnectionStringCE) = False Then
                'Create table SubOperations if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("SubOperations", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE SubOperations (fldBarcodeScanned NVARCHAR(60) PRIMARY KEY, " & _
                                                                 "fldProductEANBarcode BIGINT, " & _
                                                                 "fldWeight MONEY, " & _
                                                                 "fldQuantity NUMERIC(12,2), " & _
                                                                 "fldProductTypeID SMALLINT, " & _
                                                                 "fldTransactionID BIGINT, " & _
                                                                 "fldOperatorCode SMALLINT )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Holds the barcodes scanned for the pallet being built. UploadPalletWS reads fldTransactionID
    ''' from every row and clears the table once blnError is still False after the upload. The key
    ''' on fldBarcodeScanned stops the same label being added twice.
    ''' </summary>
    Public Sub CreateTablePallet()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("Pallet", strConnectionStringCE) = False Then
                'Create table Pallet if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("Pallet", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Pallet (fldBarcodeScanned NVARCHAR(60) PRIMARY KEY, " & _
                                                            "fldProductEANBarcode BIGINT, " & _
                                                            "fldTransactionID BIGINT, " & _
                                                            "fldOperatorCode SMALLINT )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Pallet location lookup keyed by a BIGINT ID.
    ''' </summary>
    Public Sub CreateTablePalletLocation()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("PalletLocation", strConnectionStringCE) = False Then
                'Create table PalletLocation if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("PalletLocation", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE PalletLocation (fldPalletLocationID BIGINT PRIMARY KEY, fldPalletLocationDescription NVARCHAR(50) )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

#Region "Goods Received and Despatched"
    ''' <summary>
    ''' Goods received scans keyed by barcode. Quantity is MONEY like weight, so fractional
    ''' quantities fit.
    ''' </summary>
    Public Sub CreateTableGoodsReceived()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("GoodsReceived", strConnectionStringCE) = False Then
                'Create table GoodsReceived if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("GoodsReceived", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE GoodsReceived (fldBarcodeScanned NVARCHAR(60) PRIMARY KEY, " & _
                                                             "fldProductEANBarcode BIGINT, " & _
                                                             "fldProductType NVARCHAR(30), " & _
                                                             "fldWeight MONEY, " & _
                                                             "fldQty MONEY, " & _
                                                             "fldOperatorCode SMALLINT )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Local despatch lines keyed by fldID. CheckGoodsDespatchItemNote reads fldOrderItemNote from
    ''' here by fldProductEANBarcode. GetOrderHookCount sums fldQty where fldProductType is 'HOOK'.
    ''' Ordered and current weight and quantity are kept in separate columns side by side.
    ''' </summary>
    Public Sub CreateTableGoodsDespatched()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("GoodsDespatched", strConnectionStringCE) = False Then
                'Create table GoodsDespatched if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("GoodsDespatched", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE GoodsDespatched (fldID BIGINT PRIMARY KEY, " & _
                                                             "fldProductEANBarcode BIGINT, " & _
                                                             "fldProductReplaceEANBarcode BIGINT, " & _
                                                             "fldProductSMSID BIGINT, " & _
                                                             "fldProductType NVARCHAR(100), " & _
                                                             "fldProductWeightBase BIT, " & _
                                                             "fldOrderItemNote NTEXT, " & _
                                                             "fldWeight MONEY, " & _
                                                             "fldQty MONEY, " & _
                                                             "fldCurWeight MONEY, " & _
                                                             "fldCurQty MONEY, " & _
                                                             "fldPicked MONEY, " & _
                                                             "fldOperatorCode SMALLINT )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

#End Region

#Region "Batch and Size"
    ''' <summary>
    ''' Batch records with no primary key, each carrying a fldBatchUploaded BIT. The routine is
    ''' Private, so within this module only CreateDatabase creates the table.
    ''' </summary>
    Private Sub CreateTableBatch()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("Batch", strConnectionStringCE) = False Then
                'Create table Batch if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("Batch", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Batch (fldBatchID BIGINT ," & _
                                                          "fldBatchDate DATETIME ," & _
                                                          "fldKillNumber BIGINT ," & _
                                                          "fldBatchWeight MONEY ," & _
                                                          "fldOperatorCode SMALLINT ," & _
                                                          "fldSize SMALLINT ," & _
                                                          "fldBatchUploaded BIT)"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Size lookup with no key, so duplicate size IDs are accepted. The routine is Private like
    ''' CreateTableBatch.
    ''' </summary>
    Private Sub CreateTableSize()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("Size", strConnectionStringCE) = False Then
                'Create table Size if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("Size", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Size (fldSizeID BIGINT ," & _
                                                         "fldSizeDescription NVARCHAR(50))"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Supplier lookup keyed by supplier code.
    ''' </summary>
    Public Sub CreateTableSuppliers()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("Suppliers", strConnectionStringCE) = False Then
                'Create table Suppliers if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("Suppliers", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Suppliers (fldSuppliersCode NVARCHAR(50) PRIMARY KEY," & _
                                                              " fldSuppliersDescription NVARCHAR(50) )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If

        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

#Region "SMS"
    ''' <summary>
    ''' Company lookup keyed by ID. Orders stores this ID in fldCompanyID, though no foreign key is
    ''' declared.
    ''' </summary>
    Public Sub CreateTableCompany()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("Company", strConnectionStringCE) = False Then
                'Create table Company if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("Company", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Company (fldCompanyID BIGINT PRIMARY KEY, fldCompanyName NVARCHAR(50) )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Local copies of orders keyed by fldOrderID. fldOrderHookCount and fldOrderCartonCount are
    ''' SMALLINT, so each holds at most 32767.
    ''' </summary>
    Public Sub CreateTableOrders()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("Orders", strConnectionStringCE) = False Then
                'Create table Orders if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("Orders", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE Orders (fldOrderID BIGINT PRIMARY KEY, " & _
                                                        "fldOrderedDate DATETIME, " & _
                                                        "fldOrderCheckoutDate DATETIME, " & _
                                                        "fldOrderInstructions NVARCHAR(100), " & _
                                                        "fldOrderOrderNote NVARCHAR(100), " & _
                                                        "fldCompanyID BIGINT, " & _
                                                        "fldOrderNo NVARCHAR(24), " & _
                                                        "fldOrderHookCount SMALLINT, " & _
                                                        "fldOrderCartonCount SMALLINT, " & _
                                                        "fldOrderUploaded BIT, " & _
                                                        "fldOperatorCode SMALLINT )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Order lines with no primary key. CheckOrderItemNote matches on fldOrderID and
    ''' fldProductEANBarcode and takes the first row, so duplicate pairs are not rejected by this
    ''' table.
    ''' </summary>
    Public Sub CreateTableOrdersDetails()
        Try
            Dim strSQLStatement As String

            If System.IO.File.Exists(strSQLCEDatabase) = True And mdlGeneralSQLCE.SQLCECheckTableExists("OrdersDetails", strConnectionStringCE) = False Then
                'Create table OrdersDetails if it doesn't exist
                If mdlGeneralSQLCE.SQLCECheckTableExists("OrdersDetails", strConnectionStringCE) = False Then
                    strSQLStatement = "CREATE TABLE OrdersDetails (fldOrderID BIGINT, " & _
                                                        "fldProductEANBarcode BIGINT, " & _
                                                        "fldProductType NVARCHAR(100), " & _
                                                        "fldProductWeightBase BIT, " & _
                                                        "fldOrderItemNote NTEXT, " & _
                                                        "fldWeight MONEY, " & _
                                                        "fldQty MONEY )"
                    Call mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQLStatement, strConnectionStringCE)
                End If
            End If
        Catch exSQL As SqlCeException
            If Not exSQL.Message = "" Then
                MessageBox.Show(exSQL.Message)
            End If
        End Try
    End Sub
#End Region

#End Region

End Module
