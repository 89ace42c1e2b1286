' Runs a scanning session on a handheld device: each scan or typed entry is turned into a product
' code, weight and quantity, converted to an EAN128 string, and stored as a local SQL CE record by
' ProcessData, and the grid then shows the stored records. Load clears ScannedRecords, fills the
' product-type list and creates the scanner. Start, End and Upload switch the controls between
' idle and scanning through ChangeButtonStatus, and Upload sends the stored records through
' UploadSubOperationWS. The text boxes carry decoded values from the barcode parser into
' ProcessData, which reads the quantity box and the selected product type when it inserts. Each
' handler catches its own exceptions and shows the message, so a failure ends only the current
' action.
Imports System.Data.SqlServerCe

Partial Public Class frmSubOperations

    ''' <summary>
    ''' InitializeComponent has to run here, before the Load handler uses any control, text box or
    ''' the grid's table style.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Scanning Object"
    ''' <summary>
    ''' Declared WithEvents so that m_sdScanner_ScanData is wired to it. Load creates it, Start and
    ''' End switch it on and off, and Closing disposes it.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice
#End Region

#Region "Private Product-Specific Methods"
    ''' <summary>
    ''' Prepares a fresh session. It wipes ScannedRecords, sets the size for the screen format, puts
    ''' the controls in the idle state (only Start usable), binds the product-type list, starts the
    ''' scanner and shows whatever SubOperations records are already stored. Any exception stops the
    ''' rest of the setup and shows its message.
    ''' </summary>
    Private Sub frmSubOperations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim ds As New DataSet

            ' The height is fixed at 350. The width is changed only when strScreenWideFormat reads
            ' "true" in any letter case, because UCase makes the comparison case-insensitive.
            Height = 350
            'Resize the format according to the screen resolution
            If UCase(strScreenWideFormat) = "TRUE" Then
                Width = 320
            End If

            ' ScannedRecords is emptied every time the form opens, but SubOperations is left
            ' alone, so records that were scanned before and not uploaded still appear in the
            ' grid.
            SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
            ResetProductsCount()

            'Reset Datagrid cell height according to the screen resolution factor
            SetGridDefaultRowHeight(dgSubOperation, 30 * sngScreenFactor)

            'Set initial button states
            btnUpload.Enabled = False
            ' In this idle state Start is the only usable action. ChangeButtonStatus reads
            ' btnStart.Enabled to decide which way to toggle, so this value sets up the first
            ' toggle into scanning mode.
            btnStart.Enabled = True
            btnEnd.Enabled = False

            ' The entry boxes stay disabled until Start turns on scanning mode. The placeholder
            ' texts set below are the exact strings that the GotFocus handlers look for and clear.
            txtProductCode.Enabled = False
            txtProductWeight.Enabled = False
            txtProductQTY.Enabled = False
            btnEnter.Enabled = False

            txtProductCode.Text = "Product Code"
            txtProductWeight.Text = "Weight"
            txtProductQTY.Text = "QTY"

            ' The returned DataSet must contain a table named "dsData" with the columns
            ' fldProductTypeDescription and fldProductTypeID. Otherwise the binding on the next
            ' lines throws, and the Catch stops the rest of Load.
            ds = GetProductTypeRecords()
            cmbProductType.DataSource = ds.Tables("dsData")
            cmbProductType.DisplayMember = "fldProductTypeDescription"
            cmbProductType.ValueMember = "fldProductTypeID"

            'for data grid initial loading
            RefreshDataGrid()

            ' SelectedValue can only select an entry after DataSource and ValueMember are set. 3
            ' must be an fldProductTypeID present in the loaded types, given as the column's Short.
            cmbProductType.SelectedValue = 3S
            'Intiate scanning object
            m_sdScanner = New ScannerDevice(Me)
            ' The scanner is switched on during load, and ProcessBarcodeRead does not look at
            ' which buttons are enabled. A scan made before Start is pressed is therefore decoded
            ' and stored all the same.
            m_sdScanner.Enabled = True

            'for data grid initial loading
            RefreshDataGrid()

        Catch ex As Exception
            ' An exception with an empty message is passed over without a dialog. The same pattern
            ' is used in every Catch in this form.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Setting the field to Nothing after Dispose makes a later Closing skip the disposal instead
    ''' of repeating it.
    ''' </summary>
    Private Sub frmSubOperations_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_sdScanner IsNot Nothing Then
            'Dispose of the scanning object
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Passes the barcode exactly as the scanner gave it. All cleaning and decoding happens in
    ''' ProcessBarcodeRead.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)

    End Sub
    ''' <summary>
    ''' Decodes one scan into product code, weight and quantity, then stores it through ProcessData.
    ''' Any exception ends this scan with its message shown, and the connection is always closed in
    ''' Finally.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strScannedData As String)
        ' Holds results from the product lookups. It is compared only in the 12-digit
        ' "02CCCCCVPPPP" branch, against "Not Found", to decide whether to fall back to the
        ' customer-code lookup.
        Dim strProductCode As Object
        Dim strProductWeight As String = ""
        Dim strEAN128 As String = ""
        ' A connection of its own is opened for each scan and closed in Finally. If Open fails,
        ' control goes straight to the Catch and nothing is parsed.
        Dim existedconnection As SqlCeConnection

        Dim bolCheckProductCodeEntry As Boolean
        Dim bolCheckProductWeightEntry As Boolean

        '-------------------------------------------------
        Dim sngProductPrice As Object
        Dim strReplacedBarcode As Object
        Dim sngProductCodeSection As Object
        Dim strReadQTY As String = ""
        '-------------------------------------------------

        existedconnection = New SqlCeConnection(strConnectionStringCE)
        Dim strBarCode As String
        Try

            ' Opening the connection comes before any parsing, so a database that cannot be
            ' reached stops the scan before any text box changes.
            existedconnection.Open()

            ''Parse input to EANcode datatype
            strBarCode = strScannedData

            ' Group separators (ASCII 29), line feeds, carriage returns and spaces are removed, so
            ' that the length used by the Select Case counts only data characters. A 27-character
            ' raw scan with one separator therefore becomes 26 and takes the Case 26 path. An
            ' empty scan skips the cleaning, has length 0 and falls to Case Else.
            If (strBarCode <> "") Then
                'Use to filter out invalid character from EAN code
                strBarCode = Replace(strBarCode, Chr(29), "")
                strBarCode = Replace(strBarCode, Chr(10), "")
                strBarCode = Replace(strBarCode, Chr(13), "")
                strBarCode = Replace(strBarCode, " ", "")
                strBarCode = Trim(strBarCode)
            End If

            ' The quantity comes from the raw scan, not the cleaned string, so group separators
            ' are still there for the GS1 section lookup. CInt turns "0005" into 5. A non-numeric
            ' section throws and ends this scan with a message.
            strReadQTY = clsGS1.GetBarcodeSection(strScannedData, clsGS1.GS1Identifier.QTY)
            ' A scan with no quantity section counts as 1. The 11-, 12- and 13-character paths
            ' later overwrite the quantity with "1" anyway, so the scanned quantity reaches
            ' ProcessData only for the other lengths.
            If String.IsNullOrEmpty(strReadQTY) Then
                txtProductQTY.Text = "1"
            Else
                txtProductQTY.Text = CInt(strReadQTY)
            End If

            'Select case barcode format cases
            Select Case Len(strBarCode)

                ' There are three layouts. "02" means the code is in digits 3-8 and the price in
                ' digits 9-12. A leading "2" means the layout is chosen by
                ' strPriceEmbeddedBarcodeFormat. Anything else is looked up as a plain EAN with a
                ' weight of 1.
                Case 11
                    'Run Code here for 11-digit works
                    If Mid(strBarCode, 1, 2) = "02" Then
                        txtProductCode.Text = CLng(Mid(strBarCode, 3, 6))
                        ' The weight is the embedded price divided by the unit price. For example,
                        ' digits 9-12 of "1250" give 12.50, and a unit price of 5 gives "2.500".
                        ' The unit price is looked up from the product code combined with
                        ' strEANCompany. A zero or non-numeric price makes the division or
                        ' conversion fail or produce a weight that CheckProductWeightEntry must
                        ' reject.
                        txtProductWeight.Text = Format(((CSng(Mid(strBarCode, 9, 4)) / 100) / Convert.ToSingle(GetProductPrice(CLng(CStr(CLng(Mid(strBarCode, 3, 6)) + strEANCompany))))), "0.000")
                        strReplacedBarcode = txtProductCode.Text

                    ElseIf Mid(strBarCode, 1, 1) = "2" Then
                        ' The configured format decides where the code and price digits are. For
                        ' "02CCCCVPPPPP", a scan of "21234501500" gives code 1234 (digits 2-5) and
                        ' price 01500/100 = 15.00. "02CCCCCVPPPP" takes a 5-digit code (digits
                        ' 2-6) and a price from digits 8-11. Any other setting takes a 6-digit
                        ' code (digits 2-7) and a price from digits 8-11.
                        Select Case strPriceEmbeddedBarcodeFormat
                            Case "02CCCCVPPPPP"
                                strProductCode = GetProductBarcodeByProductCode(CLng(Mid(strBarCode, 2, 4)))
                                txtProductCode.Text = CLng(Mid(strBarCode, 2, 4))
                                sngProductCodeSection = (CSng(Mid(strBarCode, 7, 5)) / 100)
                                sngProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                txtProductWeight.Text = Format(sngProductCodeSection / sngProductPrice, "0.000")
                                strReplacedBarcode = txtProductCode.Text

                            Case "02CCCCCVPPPP"
                                strProductCode = GetProductBarcodeByProductCode(CLng(Mid(strBarCode, 2, 5)))
                                txtProductCode.Text = CLng(Mid(strBarCode, 2, 5))
                                sngProductCodeSection = (CSng(Mid(strBarCode, 8, 4)) / 100)
                                sngProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                txtProductWeight.Text = Format(sngProductCodeSection / sngProductPrice, "0.000")

                                strReplacedBarcode = txtProductCode.Text

                            Case Else
                                strProductCode = GetProductBarcodeByProductCode(CLng(Mid(strBarCode, 2, 6)))
                                txtProductCode.Text = CLng(Mid(strBarCode, 2, 6))
                                sngProductCodeSection = (CSng(Mid(strBarCode, 8, 4)) / 100)
                                sngProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                txtProductWeight.Text = Format(sngProductCodeSection / sngProductPrice, "0.000")

                                strReplacedBarcode = txtProductCode.Text
                        End Select
                    Else
                        ' For an 11-character code, Mid asking for 12 characters simply returns
                        ' all 11. No weight is embedded, so "1" is used.
                        txtProductCode.Text = GetProductCodeByEANBarcode(CLng(Mid(strBarCode, 1, 12)))
                        txtProductWeight.Text = "1"

                    End If

                    ' The quantity is reset to 1 for this length, which discards any QTY section
                    ' read from the raw scan.
                    txtProductQTY.Text = "1"

                    ' For these lengths the validated code and weight are merged into an EAN128
                    ' string and stored without a scanned label and without a duplicate check, so
                    ' scanning the same item again adds another record. An empty code, usually a
                    ' failed EAN lookup, shows an error and restores the placeholder.
                    If txtProductCode.Text <> "" Then
                        bolCheckProductCodeEntry = CheckProductCodeEntry(txtProductCode.Text)
                        bolCheckProductWeightEntry = CheckProductWeightEntry(txtProductWeight.Text)

                        ' Both checks have already run, so when both fail the user sees the code
                        ' error and then the weight error, and each box gets its placeholder back.
                        If bolCheckProductCodeEntry = True And bolCheckProductWeightEntry = True Then
                            strEAN128 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)
                            ProcessData(strEAN128)
                        Else

                            If bolCheckProductCodeEntry = False Then
                                lblMsg.Text = txtProductCode.Text + " is not valid!"
                                MsgBox(txtProductCode.Text + " is not valid!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                                txtProductCode.Text = "Product Code"
                            End If

                            If bolCheckProductWeightEntry = False Then
                                lblMsg.Text = "Invalid Weight!"
                                MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Weight Error")
                                txtProductWeight.Text = "Weight"
                            End If
                        End If
                    Else
                        lblMsg.Text = "Invalid Product Code!"
                        MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If

                ' This is the same decoding as the 11-character path. The one difference is that
                ' the "02CCCCCVPPPP" layout falls back to a customer-code lookup when the product
                ' lookup reports "Not Found".
                Case 12
                    'Run Code here for 12-digit works
                    If Mid(strBarCode, 1, 2) = "02" Then
                        txtProductCode.Text = CLng(Mid(strBarCode, 3, 6))
                        txtProductWeight.Text = Format(((CSng(Mid(strBarCode, 9, 4)) / 100) / Convert.ToSingle(GetProductPrice(CLng(CStr(CLng(Mid(strBarCode, 3, 6)) + strEANCompany))))), "0.000")
                        strReplacedBarcode = txtProductCode.Text

                    ElseIf Mid(strBarCode, 1, 1) = "2" Then
                        Select Case strPriceEmbeddedBarcodeFormat
                            Case "02CCCCVPPPPP"
                                strProductCode = GetProductBarcodeByProductCode(CLng(Mid(strBarCode, 2, 4)))
                                txtProductCode.Text = CLng(Mid(strBarCode, 2, 4))
                                sngProductCodeSection = (CSng(Mid(strBarCode, 7, 5)) / 100)
                                sngProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                txtProductWeight.Text = Format(sngProductCodeSection / sngProductPrice, "0.000")
                                strReplacedBarcode = txtProductCode.Text

                            Case "02CCCCCVPPPP"
                                strProductCode = GetProductBarcodeByProductCode(CLng(Mid(strBarCode, 2, 5)))
                                ' In the fallback, the first 6 characters are used as a customer
                                ' code, and the price comes from 5 digits (8-12) instead of 4. For
                                ' example, digits 8-12 of "01999" give 19.99. The product code
                                ' shown and stored is whatever GetProductCodeByCustomerCode
                                ' returns.
                                If strProductCode = "Not Found" Then
                                    strProductCode = GetProductCodeByCustomerCode(CLng(Mid(strBarCode, 1, 6)))

                                    txtProductCode.Text = GetProductCodeByCustomerCode(CLng(Mid(strBarCode, 1, 6)))
                                    sngProductCodeSection = (CSng(Mid(strBarCode, 8, 5)) / 100)
                                Else
                                    txtProductCode.Text = CLng(Mid(strBarCode, 2, 5))
                                    sngProductCodeSection = (CSng(Mid(strBarCode, 8, 4)) / 100)
                                End If
                                sngProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                txtProductWeight.Text = Format(sngProductCodeSection / sngProductPrice, "0.000")

                                strReplacedBarcode = txtProductCode.Text

                            Case Else
                                strProductCode = GetProductBarcodeByProductCode(CLng(Mid(strBarCode, 2, 6)))
                                txtProductCode.Text = CLng(Mid(strBarCode, 2, 6))
                                sngProductCodeSection = (CSng(Mid(strBarCode, 8, 4)) / 100)
                                sngProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                txtProductWeight.Text = Format(sngProductCodeSection / sngProductPrice, "0.000")

                                strReplacedBarcode = txtProductCode.Text
                        End Select
                    Else
                        ' For 12 characters this passes the whole code to the EAN lookup.
                        txtProductCode.Text = GetProductCodeByEANBarcode(CLng(Mid(strBarCode, 1, 12)))
                        txtProductWeight.Text = "1"

                    End If

                    txtProductQTY.Text = "1"

                    If txtProductCode.Text <> "" Then
                        bolCheckProductCodeEntry = CheckProductCodeEntry(txtProductCode.Text)
                        bolCheckProductWeightEntry = CheckProductWeightEntry(txtProductWeight.Text)

                        If bolCheckProductCodeEntry = True And bolCheckProductWeightEntry = True Then
                            strEAN128 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)
                            ProcessData(strEAN128)
                        Else

                            If bolCheckProductCodeEntry = False Then
                                lblMsg.Text = txtProductCode.Text + " is not valid!"
                                MsgBox(txtProductCode.Text + " is not valid!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                                txtProductCode.Text = "Product Code"
                            End If

                            If bolCheckProductWeightEntry = False Then
                                lblMsg.Text = "Invalid Weight!"
                                MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Weight Error")
                                txtProductWeight.Text = "Weight"
                            End If
                        End If
                    Else
                        lblMsg.Text = "Invalid Product Code!"
                        MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If

                ' A 13-character code has no leading-"2" layout. Anything not starting with "02"
                ' goes to the EAN lookup, including codes that start with "2".
                Case 13
                    'Run Code here for 13-digit works
                    If Mid(strBarCode, 1, 2) = "02" Then
                        txtProductCode.Text = CLng(Mid(strBarCode, 3, 6))
                        txtProductWeight.Text = Format(((CSng(Mid(strBarCode, 9, 4)) / 100) / Convert.ToSingle(GetProductPrice(CLng(CStr(CLng(Mid(strBarCode, 3, 6)) + strEANCompany))))), "0.000")
                        strReplacedBarcode = txtProductCode.Text

                    Else
                        ' Only the first 12 digits are passed, so the 13th character is dropped
                        ' before the lookup.
                        txtProductCode.Text = GetProductCodeByEANBarcode(CLng(CStr(CLng(Mid(strBarCode, 1, 12)))))
                        strReplacedBarcode = txtProductCode.Text
                        txtProductWeight.Text = "1"

                    End If

                    txtProductQTY.Text = "1"

                    If txtProductCode.Text <> "" Then
                        bolCheckProductCodeEntry = CheckProductCodeEntry(txtProductCode.Text)
                        bolCheckProductWeightEntry = CheckProductWeightEntry(txtProductWeight.Text)

                        If bolCheckProductCodeEntry = True And bolCheckProductWeightEntry = True Then
                            strEAN128 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)
                            ProcessData(strEAN128)
                        Else

                            If bolCheckProductCodeEntry = False Then
                                lblMsg.Text = txtProductCode.Text + " is not valid!"
                                MsgBox(txtProductCode.Text + " is not valid!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                                txtProductCode.Text = "Product Code"
                            End If

                            If bolCheckProductWeightEntry = False Then
                                lblMsg.Text = "Invalid Weight!"
                                MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Weight Error")
                                txtProductWeight.Text = "Weight"
                            End If
                        End If
                    Else
                        lblMsg.Text = "Invalid Product Code!"
                        MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If

                ' The duplicate check uses the cleaned barcode, and ProcessData receives that same
                ' string as the scanned label, so a second scan of the same label is refused. The
                ' first 6 characters, padded through AddLeadingZeros to 12, become the code.
                ' Digits 14-16 count 50-gram steps: "025" gives 25 × 50 / 1000 = 1.250.
                Case 16
                    'run code here for FPCS codes
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        txtProductCode.Text = AddLeadingZeros(Mid(strBarCode, 1, 6), 12)
                        txtProductWeight.Text = Format(((CSng(Mid(strBarCode, 14, 3)) * 50) / 1000), "0.000")
                        strEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        ProcessData(strEAN128, strBarCode)
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If

                Case 26
                    'run code here for 26-digit barcodes (EAN128)
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            ' The product code is the 12 digits at positions 4-15 and the weight
                            ' is digits 21-26, in thousandths under AI 3103 and in hundredths
                            ' otherwise, so "001250" gives 1.25 or 12.5. CLng drops the leading
                            ' zeros from the code.
                            txtProductCode.Text = CLng(Mid(strBarCode, 4, 12))
                            txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / If(Mid(strBarCode, 17, 4) = "3103", 1000, 100))
                            strEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)

                            ' The code and weight boxes are cleared before storing. The quantity
                            ' box is left alone because ProcessData reads it, so the QTY section
                            ' taken from the scan is still used here.
                            txtProductCode.Text = ""
                            txtProductWeight.Text = ""

                            ProcessData(strEAN128, strBarCode)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If

                ' The decoding is the same as for 26 characters: a 12-digit code from positions
                ' 4-15, and a weight from digits 21-26 in thousandths under AI 3103 and in
                ' hundredths otherwise.
                Case 32
                    'run code here for 32 digit barcodes and parse to the ProcessData routine
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            txtProductCode.Text = CLng(Mid(strBarCode, 4, 12))
                            txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / If(Mid(strBarCode, 17, 4) = "3103", 1000, 100))
                            strEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)

                            txtProductCode.Text = ""
                            txtProductWeight.Text = ""

                            ProcessData(strEAN128, strBarCode)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If

                Case 35
                    'run code here for 35 digit barcodes and parse to the ProcessData routine
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            txtProductCode.Text = CLng(Mid(strBarCode, 4, 12))
                            ' AI 3102 and any other identifier both divide by 100, and only 3103
                            ' divides by 1000, so this gives the same weight as the one-line form
                            ' used for 26 and 32 characters. For example, "001250" gives 12.5
                            ' under 3102 and 1.25 under 3103.
                            If Mid(strBarCode, 17, 4) = "3102" Then
                                txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / 100)
                            ElseIf Mid(strBarCode, 17, 4) = "3103" Then
                                txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / 1000)
                            Else
                                txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / 100)
                            End If
                            strEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)

                            txtProductCode.Text = ""
                            txtProductWeight.Text = ""

                            ProcessData(strEAN128, strBarCode)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If

                ' This path is the same as the 35-character one.
                Case 36
                    'run code here for 36 digit barcodes and parse to the ProcessData routine
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            txtProductCode.Text = CLng(Mid(strBarCode, 4, 12))
                            If Mid(strBarCode, 17, 4) = "3102" Then
                                txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / 100)
                            ElseIf Mid(strBarCode, 17, 4) = "3103" Then
                                txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / 1000)
                            Else
                                txtProductWeight.Text = CSng(CSng(Mid(strBarCode, 21, 6)) / 100)
                            End If
                            strEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)

                            txtProductCode.Text = ""
                            txtProductWeight.Text = ""

                            ProcessData(strEAN128, strBarCode)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If

                ' Longer labels are passed on unchanged. ProcessData pulls the code, weight and
                ' transaction number out of the string itself, and with no scanned label given it
                ' stores the string under its own value.
                Case 42
                    'run code here for 42 digit barcodes and parse to the ProcessData routine
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            ProcessData(CStr(strBarCode))
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If
                Case 44
                    'run code here for 44 digit barcodes and parse to the ProcessData routine
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            ProcessData(CStr(strBarCode))
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If
                Case 45
                    'run code here for 45 digit barcodes and parse to the ProcessData routine
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            ProcessData(CStr(strBarCode))
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If
                ' Every length not listed above ends here, including empty scans and short codes
                ' such as 14 or 15 characters. They are stored only if CheckEAN128BarcodeValid
                ' accepts them as they are.
                Case Else
                    'all other length unprocessed run
                    If CheckDuplicatetReadSubOperation(strBarCode) = False Then
                        If CheckEAN128BarcodeValid(strBarCode) = True Then
                            ProcessData(CStr(strBarCode))
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If
            End Select

        Catch ex As Exception
            ' Any conversion or lookup failure in the branches above ends the scan here. Text
            ' boxes that were already filled keep their values.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            'Clean up
            existedconnection.Close()
            existedconnection.Dispose()
        End Try
    End Sub

#End Region

#Region "Button Effect Routines"

#Region "Getfocus"

    ''' <summary>
    ''' Clears the placeholder only when the box still holds it, so a typed value is kept when the
    ''' box is entered again. It also shows the input panel for typing.
    ''' </summary>
    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.GotFocus
        If txtProductCode.Text = "Product Code" Then
            txtProductCode.Text = ""
        End If

        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' The same placeholder handling as for the product code box, using the "Weight" text.
    ''' </summary>
    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        If txtProductWeight.Text = "Weight" Then
            txtProductWeight.Text = ""
        End If

        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears the "QTY" placeholder. No LostFocus handler puts it back, so a box left empty stays
    ''' empty.
    ''' </summary>
    Private Sub txtProductQTY_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductQTY.GotFocus
        If txtProductQTY.Text = "QTY" Then
            txtProductQTY.Text = ""
        End If

        InputPanel1.Enabled = True
    End Sub

#End Region

#Region "Lostfocus"
    ''' <summary>
    ''' Restores the placeholder when the box is left empty and hides the input panel.
    ''' btnEnter_Click tests only for "", so a restored placeholder reaches CheckProductCodeEntry as
    ''' the code "Product Code".
    ''' </summary>
    Private Sub txtProductCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.LostFocus
        If txtProductCode.Text = "" Then
            txtProductCode.Text = "Product Code"
        End If
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtProductWeight_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.LostFocus
        If txtProductWeight.Text = "" Then
            txtProductWeight.Text = "Weight"
        End If
        InputPanel1.Enabled = False

    End Sub


#End Region
#End Region

#Region "Button Routines"

    ''' <summary>
    ''' Closing the form raises Closing, which disposes the scanner.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The scanner is switched on before the question is asked. "Yes" starts a new session only
    ''' when CheckSubOperationRecordEntered reports no stored records; it then empties SubOperations
    ''' and enters scanning mode. If records remain, it asks for an upload first and leaves the
    ''' controls as they were. "No" enters scanning mode and keeps the existing records.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        m_sdScanner.Enabled = True

        Try

            ' Any answer other than Yes or No matches neither case, so the grid is simply
            ' refreshed.
            Select Case MsgBox("Do you want to do new Sub Operation?", MsgBoxStyle.YesNo, "New Sub Operation")
                Case MsgBoxResult.Yes

                    If CheckSubOperationRecordEntered() = False Then
                        SQLCEDeleteTableRecords("SubOperations", strConnectionStringCE)
                        ChangeButtonStatus()
                    Else
                        MsgBox("You must upload data before you can start Sub Operation", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Upload Required")
                        btnUpload.Enabled = True
                    End If
                    lblMsg.Text = "New Sub Operation"
                Case MsgBoxResult.No
                    lblMsg.Text = "Ready to continue scan!"
                    ChangeButtonStatus()
            End Select

            RefreshDataGrid()

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Stops the scanner and switches to idle. Because End is enabled only while Start is disabled,
    ''' ChangeButtonStatus always takes its idle branch here.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click

        m_sdScanner.Enabled = False

        ChangeButtonStatus()
        RefreshDataGrid()

    End Sub

    ''' <summary>
    ''' Uses btnStart.Enabled as the session flag. When Start is enabled it switches to scanning
    ''' (entry controls on, Upload off, placeholders shown). Otherwise it switches to idle (entry
    ''' controls off, Upload on, boxes blanked). Callers must call it exactly once per switch, or
    ''' the mode ends up reversed.
    ''' </summary>
    Private Sub ChangeButtonStatus()
        Try

            If btnStart.Enabled = True Then
                btnStart.Enabled = False
                btnEnd.Enabled = True

                txtProductCode.Enabled = True
                txtProductWeight.Enabled = True
                txtProductQTY.Enabled = True
                cmbProductType.Enabled = True

                btnEnter.Enabled = True
                btnProductSearch.Enabled = True

                btnUpload.Enabled = False

                txtProductCode.Text = "Product Code"
                txtProductWeight.Text = "Weight"
                txtProductQTY.Text = "QTY"


            Else
                btnStart.Enabled = True
                btnEnd.Enabled = False

                txtProductCode.Enabled = False
                txtProductWeight.Enabled = False
                txtProductQTY.Enabled = False
                cmbProductType.Enabled = False

                btnEnter.Enabled = False
                btnProductSearch.Enabled = False

                btnUpload.Enabled = True

                txtProductCode.Text = ""
                txtProductWeight.Text = ""
                txtProductQTY.Text = ""

            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub


    ''' <summary>
    ''' Stores a typed entry through the same validation and merge as the 11- to 13-character scans.
    ''' The quantity typed in txtProductQTY is read inside ProcessData. If that box still reads
    ''' "QTY", CSng throws there, ProcessData's own Catch shows the message, and no record is
    ''' inserted.
    ''' </summary>
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Dim strEAN128 As String
        Dim bolCheckProductCodeEntry As Boolean
        Dim bolCheckProductWeightEntry As Boolean

        Try
            If txtProductCode.Text <> "" Then
                bolCheckProductCodeEntry = CheckProductCodeEntry(txtProductCode.Text)
                bolCheckProductWeightEntry = CheckProductWeightEntry(txtProductWeight.Text)

                If bolCheckProductCodeEntry = True And bolCheckProductWeightEntry = True Then
                    strEAN128 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)
                    ProcessData(strEAN128)

                    ' After an entry the boxes return to their placeholders, ready for the next
                    ' one.
                    txtProductCode.Text = "Product Code"
                    txtProductWeight.Text = "Weight"
                    txtProductQTY.Text = "QTY"
                    cmbProductType.Text = "Type"

                Else

                    If bolCheckProductCodeEntry = False Then
                        lblMsg.Text = txtProductCode.Text + " is not valid!"
                        MsgBox(txtProductCode.Text + " is not valid!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If

                    If bolCheckProductWeightEntry = False Then
                        lblMsg.Text = "Invalid Weight!"
                        MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Weight Error")
                        txtProductWeight.Text = "Weight"
                    End If
                End If
            Else
                lblMsg.Text = "Invalid Product Code!"
                MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                txtProductCode.Text = "Product Code"

            End If

            RefreshDataGrid()

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' DoEvents lets the "Uploading" label repaint before the upload blocks the UI thread. The
    ''' three buttons are disabled while it runs so that no upload or session change can start
    ''' halfway through. Afterwards Upload and Start are usable again and End is not.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        If MessageBox.Show("Are you sure you want to Upload Sub Operation?", "Upload Sub Operation", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
            lblMsg.Text = "Uploading Sub Operation ..."
            Application.DoEvents()

            btnUpload.Enabled = False
            btnStart.Enabled = False
            btnEnd.Enabled = False

            ' Exceptions from the upload are not caught in this handler.
            UploadSubOperationWS()

            RefreshDataGrid()

            lblMsg.Text = "Uploading Completed"

            btnUpload.Enabled = True
            btnStart.Enabled = True
            btnEnd.Enabled = False

            Application.DoEvents()

        End If
    End Sub

    ''' <summary>
    ''' The shared strSelectProductCode is cleared before the dialog opens, so closing the dialog
    ''' without choosing leaves it empty and the code box unchanged. Choosing a product fills the
    ''' code and moves focus to the weight box for the next entry.
    ''' </summary>
    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click

        Try
            Dim frm As New frmProductSearch

            strSelectProductCode = ""
            strSelectProductDescription = ""
            frm.ShowDialog()

            'Set the table/control to the selected value.
            If strSelectProductCode <> "" Then
                txtProductCode.Text = strSelectProductCode
                txtProductWeight.Focus()
                InputPanel1.Enabled = True
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' The confirmation names the value in column 0 of the grid's current row. The same row index
    ''' is then used to read column 1 of a newly fetched GetSubOperationRecords result, so the grid
    ''' and that DataSet must list the rows in the same order. The DELETE removes every record with
    ''' that barcode, not just one row.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim ds As DataSet
            Dim intCurrentRow As Integer
            Dim lngProductEANBarcode As Long
            Dim strSQLSelectState As String

            If MsgBox("You Are About To Delete Product: " & dgSubOperation.Item(dgSubOperation.CurrentCell.RowNumber, 0) & vbCrLf & vbCrLf & "Press OK To Proceed.", MsgBoxStyle.OkCancel, "Delete Confirmation") = MsgBoxResult.Ok Then
                'Table row delete starting from here
                intCurrentRow = dgSubOperation.CurrentCell.RowNumber
                ds = GetSubOperationRecords()

                ' For example, with the cursor on grid row 2, the barcode is taken from row 2,
                ' column 1 of the fetched table. CLng throws if that value is not numeric, and the
                ' Catch shows the message.
                lngProductEANBarcode = CLng(ds.Tables(0).Rows(intCurrentRow)(1))

                strSQLSelectState = "DELETE SubOperations WHERE (fldProductEANBarcode = " & lngProductEANBarcode & ")"
                SQLCEExecuteSQLStatement(strSQLSelectState, strConnectionStringCE)

                RefreshDataGrid()

            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub

#End Region

#Region "Data Grid Routines"

    ''' <summary>
    ''' Binds the "dsData" table and maps the first four column styles of the grid's first table
    ''' style to its columns. The designer must provide that table style with at least four column
    ''' styles. Widths scale with sngScreenFactor: a factor of 2 gives 210, 60, 50 and 60.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        Try

            ''use the display datagrid for later data table with groups columns
            Me.dgSubOperation.DataSource = ds.Tables("dsData")

            dgSubOperation.TableStyles(0).MappingName = "dsData"

            dgSubOperation.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            dgSubOperation.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            dgSubOperation.TableStyles(0).GridColumnStyles(0).Width = 105 * sngScreenFactor

            dgSubOperation.TableStyles(0).GridColumnStyles(1).MappingName = "fldProductTypeDescription"
            dgSubOperation.TableStyles(0).GridColumnStyles(1).HeaderText = "Type"
            dgSubOperation.TableStyles(0).GridColumnStyles(1).Width = 30 * sngScreenFactor
            dgSubOperation.TableStyles(0).GridColumnStyles(2).MappingName = "TotalQTY"
            dgSubOperation.TableStyles(0).GridColumnStyles(2).HeaderText = "Qty"
            dgSubOperation.TableStyles(0).GridColumnStyles(2).Width = 25 * sngScreenFactor
            dgSubOperation.TableStyles(0).GridColumnStyles(3).MappingName = "TotalWeight"
            dgSubOperation.TableStyles(0).GridColumnStyles(3).HeaderText = "Wgt"
            dgSubOperation.TableStyles(0).GridColumnStyles(3).Width = 30 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Both branches rebind the grid, so an empty result clears old rows from view. The grid is
    ''' disabled while there are no records and enabled again once there are.
    ''' </summary>
    Private Sub RefreshDataGrid()
        Try
            Dim ds As DataSet

            ds = GetSubOperationRecords()

            If ds.Tables("dsData").Rows.Count = 0 Then
                dgSubOperation.Enabled = False
                DisplayDataGrid(ds)

            Else
                If Not dgSubOperation.Enabled Then
                    dgSubOperation.Enabled = True
                End If

                DisplayDataGrid(ds)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub

#End Region

#Region " Process BarCode (Processdata)"
    ''' <summary>
    ''' Accepts only strings that pass the EAN128 check, looks up the product, and inserts one
    ''' record using the current quantity and product type, stored under the scanned label when one
    ''' is given so that CheckDuplicatetReadSubOperation finds it again.
    ''' </summary>
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String, Optional ByVal strBarcodeScanned As String = Nothing)
        'Accept the bar code data and process
        Try

            ' The string is checked again here because the 11- to 16-character paths build it with
            ' a merge routine, and this is the only EAN128 check their output gets.
            If CheckEAN128BarcodeValid(strBarcodeEAN128) Then
                Dim strProductCode As String
                strProductCode = ExtractProductCode(strBarcodeEAN128)
                lblMsg.Text = "Processing " & strProductCode & " ..."
                ' The lookup gives "" for a missing product. Any other text is taken as a
                ' description and the record is inserted.
                If GetProductDescription(strProductCode) = "" Then
                    lblMsg.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                Else
                    Dim strBarcodeFrameName As String
                    strBarcodeFrameName = GetProductDescription(strProductCode)
                    lblMsg.Text = CheckBarcodeFrame(strBarcodeFrameName) & " scanned!"
                    ' If(strBarcodeScanned, strBarcodeEAN128) stores the scanned label when one
                    ' was given and the EAN128 string otherwise. The weight comes from the EAN128
                    ' string through clsGS1, not from the text box. The quantity is read from
                    ' txtProductQTY at this moment, and the type from the list's current value, so
                    ' a non-numeric quantity throws and nothing is inserted.
                    InsertSubOperationRecord(If(strBarcodeScanned, strBarcodeEAN128), CLng(strProductCode), Convert.ToSingle(clsGS1.GetWeight(strBarcodeEAN128)), CSng(txtProductQTY.Text), CInt(cmbProductType.SelectedValue), ExtractTransactionNo(strBarcodeEAN128), intCurrentOperator)

                    ' The grid is refreshed only after a successful insert.
                    RefreshDataGrid()
                End If

            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub

#End Region

End Class
