' Runs a handheld stock take. Barcodes come from the scanner's ScanData event or from the typed
' code, weight and quantity boxes. Each is turned into a product code and weight, written as a
' scan row against the location chosen in cmbLocations, and counted through ProcessData or
' ProcessProduct. ProcessBarcodeRead picks a decoding rule by the cleaned barcode's length and
' uses the text boxes as scratch space for the decoded values. Start, End and Upload move the
' screen between idle and counting modes through ChangeButtonStatus. After each change the grid is
' rebuilt from GetScannedStockTakeRecords.
Imports System.Data.SqlServerCe
Imports RenveTec.ixrorioUtilities
Imports RenveTec.clsGS1

Public Class frmStockTake

    ''' <summary>
    ''' Created at the end of Load and disposed and set to Nothing in Closing; its ScanData event is
    ''' the only path from the scanner into ProcessBarcodeRead. Enabled is set True only in
    ''' btnStart_Click, while btnEnd_Click, btnDisplay_Click and ProcessBarcodeRead_1 set it False.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

    Dim m_SQLCEConnection As SqlCeConnection
    ''' <summary>
    ''' Seeded once per form instance from the current day, 12-hour clock hour, minute and second
    ''' written as ddhhmmss, then converted implicitly from that string to Integer; the largest
    ''' possible value, 31125959, fits. ProcessBarcodeRead uses it as the serial of each synthesized
    ''' Seasons barcode and adds 1 after each use, so serials differ within one session.
    ''' </summary>
    Dim m_intCounter As Integer = Format(Now, "ddhhmmss")

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

    ''' <summary>
    ''' Sizes the form, makes sure the local database and its two tables exist, leaves every entry
    ''' control disabled until Start, binds the location list and fills the grid. The scanner is
    ''' created last, so no ScanData read can reach ProcessBarcodeRead before cmbLocations has a
    ''' data source to supply the location. Any exception is shown in a message box, and the form
    ''' stays open with whatever was set up before it.
    ''' </summary>
    Private Sub frmStockTake_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim ImportDataSet As New DataSet
            ' The height is fixed at 350, and the width becomes 320 only when strScreenWideFormat
            ' reads TRUE in any letter case; otherwise the designer width stays.
            Me.Height = 350
            If UCase(strScreenWideFormat) = "TRUE" Then
                Me.Width = 320
            End If
            ' Row height scales with sngScreenFactor, e.g. a factor of 1.5 gives 45.
            SetGridDefaultRowHeight(dgStock, 30 * sngScreenFactor)

            ' Upload stays off until End or a finished upload enables it, so it cannot be pressed
            ' while a count is running on this screen.
            btnUpload.Enabled = False
            ' With no database file, Start is disabled and table setup is skipped, but the rest of
            ' Load still runs and anything it raises goes to the catch below.
            If System.IO.File.Exists(strSQLCEDatabase) = False Then
                MsgBox("Database not found!" & vbCrLf & "Exit Program ...", MsgBoxStyle.Critical, "Database Lose")
                btnStart.Enabled = False
            Else
                ' The Using block closes and disposes the connection even if table creation
                ' throws. The tables are set up on every load, before GetStockTakeLocationRecords
                ' and RefreshDataGrid read from them.
                Using epCurrent As New SqlCeConnection(strConnectionStringCE)
                    epCurrent.Open()
                    mdlRenveTec.CreateTableScanRecords(epCurrent)
                    mdlRenveTec.CreateTableStockTakeLocation(epCurrent)
                    epCurrent.Close()
                End Using
                btnStart.Enabled = True
            End If
            ' End and the entry controls start disabled; ChangeButtonStatus enables them together
            ' when Start is accepted.
            btnEnd.Enabled = False

            txtProductCode.Enabled = False
            txtProductWeight.Enabled = False
            btnEnter.Enabled = False
            ImportDataSet = GetStockTakeLocationRecords()
            ' SelectedValue is fldStockTakeLocationID. Every scan row on this screen is written
            ' with it as the location.
            cmbLocations.DataSource = ImportDataSet.Tables("dsData")
            cmbLocations.DisplayMember = "fldStockTakeLocationDescription"
            cmbLocations.ValueMember = "fldStockTakeLocationID"
            ' Shows any rows left from an earlier session, since nothing is cleared until Start is
            ' answered Yes.
            RefreshDataGrid()

            m_sdScanner = New ScannerDevice(Me)
        Catch ex As Exception
            ' Exceptions with an empty message are passed over silently; every handler in this
            ' form follows the same pattern.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Setting the WithEvents field to Nothing detaches the ScanData handler, so no further read
    ''' runs against a closing form. The Nothing check covers a Load that failed before the scanner
    ''' was created.
    ''' </summary>
    Private Sub frmStockTake_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
       
        If (m_sdScanner IsNot Nothing) Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Every hardware read is passed raw to ProcessBarcodeRead, which strips control characters
    ''' before it decides the format.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub

    ''' <summary>
    ''' The boxes show their own captions (Product Code, WGT, QTY) as placeholder text. Focus clears
    ''' the caption and turns on InputPanel1 for typing. btnEnter_Click and ChangeButtonStatus test
    ''' for or write these exact strings, so all of them must stay in step.
    ''' </summary>
    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.GotFocus
        If txtProductCode.Text = "Product Code" Then
            txtProductCode.Text = ""
        End If
        InputPanel1.Enabled = True
    End Sub
    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        If txtProductWeight.Text = "WGT" Then
            txtProductWeight.Text = ""
        End If
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductQTY_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductQTY.GotFocus
        If txtProductQTY.Text = "QTY" Then
            txtProductQTY.Text = ""
        End If
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Losing focus puts the caption back into an empty box and hides InputPanel1, so
    ''' btnEnter_Click sees the caption rather than an empty string when nothing was typed.
    ''' </summary>
    Private Sub txtProductCode_lostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.LostFocus
        If txtProductCode.Text = "" Then
            txtProductCode.Text = "Product Code"
        End If
        InputPanel1.Enabled = False
    End Sub
    ''' <summary>
    ''' Bound to both the weight and quantity boxes, but it only restores the WGT caption. Leaving
    ''' an empty QTY box keeps it empty, and btnEnter_Click then counts that as 1.
    ''' </summary>
    Private Sub txtProductWeight_lostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.LostFocus, txtProductQTY.LostFocus
        If txtProductWeight.Text = "" Then
            txtProductWeight.Text = "WGT"
        End If
        InputPanel1.Enabled = False
    End Sub
    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks whether to begin a fresh count. Yes starts over only when CheckStockTakeRecordEntered
    ''' returns False; otherwise the user is told to upload first and the method leaves without
    ''' changing mode. No keeps the existing rows and resumes scanning. In both accepted cases the
    ''' scanner is enabled before the screen switches to counting mode.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Try
            Select Case MsgBox("Do you want to do new Stock Take?", MsgBoxStyle.YesNo, "New Stock Take")
                Case MsgBoxResult.Yes
                    If CheckStockTakeRecordEntered() = False Then
                        ' Product counts are reset and the ScannedRecords table is handed to
                        ' SQLCEDeleteTableRecords before the grid is re-read, so the grid reflects
                        ' the table after that call.
                        ResetProductsCount()
                        SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                        RefreshDataGrid()
                        m_sdScanner.Enabled = True
                    Else
                        MsgBox("You must upload data before you can start stock take", MsgBoxStyle.Exclamation, "Upload Required")
                        RefreshDataGrid()
                        ' The screen stays idle, with Upload available.
                        Exit Sub
                    End If
                    lblMsg.Text = "New Stock Take"

                ' Continuing keeps every earlier scan row, and new reads add to them.
                Case MsgBoxResult.No
                    m_sdScanner.Enabled = True
                    lblMsg.Text = "Ready to continue scan!"
            End Select

            RefreshDataGrid()
            ' Runs after every answer but the upload-required branch. Start is enabled whenever it
            ' can be clicked, so this always switches the screen to counting mode.
            ChangeButtonStatus()

        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Stops scanner reads first, then flips the screen to idle. btnStart was disabled while
    ''' counting, so ChangeButtonStatus takes its enabling branch and Upload becomes available.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click

        m_sdScanner.Enabled = False
        ChangeButtonStatus()
        RefreshDataGrid()

    End Sub

    ''' <summary>
    ''' Turns the scanner off, then either shows the scan rows or, when there are none, only sets
    ''' the label to No Data Found and leaves the grid as it was.
    ''' </summary>
    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            m_sdScanner.Enabled = False
            Dim ImportDataSet As DataSet = GetScannedStockTakeRecords()

            If ImportDataSet.Tables("dsData").Rows.Count = 0 Then
                lblMsg.Text = "No Data Found!"
            Else
                lblMsg.Text = ""
                DisplayDataGrid(ImportDataSet)

            End If


        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Toggles between two modes, using btnStart.Enabled as the record of the current one. Counting
    ''' mode turns Start and Upload off, turns End, the entry boxes, Enter and Search on, and resets
    ''' the boxes to their captions. Idle mode is the reverse, with the boxes emptied. A caller that
    ''' changes btnStart.Enabled just before the call gets the wrong branch; btnUpload_Click sets
    ''' the buttons itself instead.
    ''' </summary>
    Private Sub ChangeButtonStatus()
        Try
            If btnStart.Enabled = True Then
                btnStart.Enabled = False
                btnEnd.Enabled = True
                txtProductCode.Enabled = True
                txtProductWeight.Enabled = True
                btnEnter.Enabled = True
                btnProductSearch.Enabled = True
                btnUpload.Enabled = False

                ' The captions are written back so the focus handlers and btnEnter_Click can tell
                ' an untouched box from typed input.
                txtProductCode.Text = "Product Code"
                txtProductWeight.Text = "WGT"
                txtProductQTY.Text = "QTY"

            Else
                btnStart.Enabled = True
                btnEnd.Enabled = False
                txtProductCode.Enabled = False
                txtProductWeight.Enabled = False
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
    ''' Manual entry path. The code box must hold something other than its caption and the weight
    ''' box must not show WGT. Both values are then checked by CheckProductCodeEntry and
    ''' CheckProductWeightEntry. A valid pair is merged into one EAN barcode, written as a scan row
    ''' for the selected location with the typed quantity, and counted by ProcessData. Only code and
    ''' weight return to their captions afterwards, so the quantity is reused by the next entry.
    ''' </summary>
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            ' And evaluates all three tests. An empty weight box passes this gate and is left to
            ' CheckProductWeightEntry to reject.
            If txtProductCode.Text <> "" And txtProductCode.Text <> "Product Code" And txtProductWeight.Text <> "WGT" Then
                Dim blnValidProductCode As Boolean = CheckProductCodeEntry(txtProductCode.Text)
                Dim blnValidProductWeight As Boolean = CheckProductWeightEntry(txtProductWeight.Text)

                If blnValidProductCode = True And blnValidProductWeight = True Then

                    Dim strEANBarcode As String

                    strEANBarcode = mdlRenveTec.MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)
                    ' An empty QTY box, or one showing its caption, counts as 1.
                    If txtProductQTY.Text = "" Or txtProductQTY.Text = "QTY" Then txtProductQTY.Text = "1"

                    ' The row is written before ProcessData runs and is kept whatever ProcessData
                    ' returns. The quantity text converts to Integer on the call, and ProcessData
                    ' replaces it when the merged barcode carries a numeric quantity section.
                    InsertScanRecord(strEANBarcode, cmbLocations.SelectedValue, txtProductQTY.Text)
                    ProcessData(strEANBarcode, txtProductQTY.Text)

                    txtProductCode.Text = "Product Code"
                    txtProductWeight.Text = "WGT"
                Else
                    ' Both checks can fail at once. Each shows its own message, and the label ends
                    ' on the weight message because it is set last.
                    If blnValidProductCode = False Then
                        lblMsg.Text = txtProductCode.Text & " is not valid!"
                        MsgBox(txtProductCode.Text & " is not valid!", MsgBoxStyle.Exclamation, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If
                    If blnValidProductWeight = False Then
                        lblMsg.Text = "Invalid Weight!"
                        MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation, "Product Weight Error")
                        txtProductWeight.Text = "WGT"
                    End If
                End If
            Else
                ' Reached when the code box is empty or shows its caption, or when the weight box
                ' shows WGT; the message names the product code in every one of these cases.
                lblMsg.Text = "Invalid Product Code!"
                MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation, "Product Code Error")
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
    ''' If UploadStockTake throws, the error is shown and the counts stay, and the buttons are
    ''' enabled again as after an upload.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        ' Nothing happens unless OK is chosen; OK is also the default button.
        If MessageBox.Show("Are you sure you want to Upload Stock Take?", "Upload Stock Take", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
            lblMsg.Text = "Uploading Stock Take ..."
            ' DoEvents lets the label repaint before UploadStockTake holds the UI thread.
            Application.DoEvents()

            ' All three mode buttons are off while the upload runs.
            btnUpload.Enabled = False
            btnStart.Enabled = False
            btnEnd.Enabled = False

            Try
                clsSQLServer.UploadStockTake()

                ' Counts are reset and the grid re-read only after UploadStockTake returns without
                ' an exception.
                ResetProductsCount()
                RefreshDataGrid()

                lblMsg.Text = "Uploading Completed"
            Catch ex As Exception
                lblMsg.Text = ""
                If ex.Message <> "" Then
                    MessageBox.Show(ex.Message)
                End If
            End Try

            ' Upload and Start come back after success and failure alike, with End off.
            ' ChangeButtonStatus is not used here, so the entry boxes keep the disabled state that
            ' End or an earlier upload left them in.
            btnUpload.Enabled = True
            btnStart.Enabled = True
            btnEnd.Enabled = False
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' The search form reports its choice through the shared strSelectProductCode and
    ''' strSelectProductDescription. Clearing them before ShowDialog means a dialog closed without a
    ''' choice leaves them empty and the code box untouched. A choice fills the code box and moves
    ''' focus to the weight box with the keyboard panel shown.
    ''' </summary>
    Private Sub btnProductSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click
        Try

            Dim frmProductSearch As New frmProductSearch

            strSelectProductCode = ""
            strSelectProductDescription = ""

            frmProductSearch.ShowDialog()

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
    ''' Binds the dsData table and maps the first three column styles of the grid's first table
    ''' style to ProductDescription, Quantity and Weight. The grid must already hold a table style
    ''' with at least three column styles, or the indexing throws into the catch. Widths scale with
    ''' sngScreenFactor, e.g. a factor of 2 gives 236, 60 and 100. GetScannedItem relies on
    ''' ProductDescription being column 0.
    ''' </summary>
    Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)
        Try
            dgStock.DataSource = ImportDataSet.Tables("dsData")
            ' A DataGrid table style applies only when its MappingName matches the bound table's
            ' name, here dsData.
            dgStock.TableStyles(0).MappingName = "dsData"

            dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            dgStock.TableStyles(0).GridColumnStyles(0).Width = 118 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "Quantity"
            dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Qty"
            dgStock.TableStyles(0).GridColumnStyles(1).Width = 30 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "Weight"
            dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Wgt"
            dgStock.TableStyles(0).GridColumnStyles(2).Width = 50 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads the scan rows after each change. An empty result still goes to DisplayDataGrid so
    ''' stale rows disappear, and the grid stays disabled until rows exist again.
    ''' </summary>
    Private Sub RefreshDataGrid()
        Try
            Dim ImportDataSet As DataSet = GetScannedStockTakeRecords()

            If ImportDataSet.Tables("dsData").Rows.Count = 0 Then
                dgStock.Enabled = False
                DisplayDataGrid(ImportDataSet)
            Else
                If dgStock.Enabled = False Then
                    dgStock.Enabled = True
                End If
                DisplayDataGrid(ImportDataSet)
            End If

        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try

    End Sub
#Region "Barcodes Procedures"
    ''' <summary>
    ''' A decoder with the same length rules as ProcessBarcodeRead but without the 11-digit and
    ''' customer-code paths. It writes each scan row before ProcessData or ProcessProduct runs,
    ''' whatever they return. It also switches the scanner off before decoding and leaves it off, so
    ''' further reads wait for Start. Unlike ProcessBarcodeRead, it opens no connection and does not
    ''' clear the code box at the end.
    ''' </summary>
    Private Sub ProcessBarcodeRead_1(ByVal strScannedData As String)

        Dim intQTY As Integer = 1
        Dim sngWeight As Single = 0
        Dim strNewBarcode As String
        Dim strProductDesc As String = ""

        Try

            Dim strCode As String
            strCode = strScannedData
            If strCode <> "" Then
                ' Group separator (character 29), line feed, carriage return and spaces are
                ' removed, so the length that picks a format counts only data characters. For
                ' example, a 27-character read with one separator becomes 26 characters.
                strCode = Replace(strCode, Chr(29), "")
                strCode = Replace(strCode, vbLf, "")
                strCode = Replace(strCode, vbCr, "")
                strCode = Replace(strCode, Chr(32), "")
                strCode = Trim(strCode)
            End If

            m_sdScanner.Enabled = False

            If strCode <> "" Then

                ' The cleaned length selects the decoding rule. Each case puts a product code and
                ' weight into the text boxes before building the barcode that is stored.
                Select Case Len(strCode)

                    Case 12

                        ' A 12-digit read starting 020 carries a price: characters 4-7 give the
                        ' product number and 9-12 the price in hundredths. The weight is price
                        ' divided by GetProductPrice, to three decimals. E.g. 020123401250 has
                        ' price 12.50, which at a unit price of 5 gives 2.500.
                        If Mid(strCode, 1, 3) = "020" Then
                            ' With a Long on one side and a String on the other, VB's + converts
                            ' strEANCompany to a number and adds it rather than joining the text;
                            ' the sum is then shown as text.
                            txtProductCode.Text = CLng(Mid(strCode, 4, 4)) + strEANCompany
                            txtProductWeight.Text = Format((CSng(Mid(strCode, 9, 4)) / 100) / Convert.ToSingle(GetProductPrice(txtProductCode.Text)), "0.000")
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            ProcessData(strNewBarcode, 1)
                        Else
                            ' Any other 12-digit read is a plain product code. CLng drops leading
                            ' zeros, e.g. 001234567890 becomes 1234567890, and the weight is 0.
                            txtProductCode.Text = CLng(Mid(strCode, 1, 12))
                            txtProductWeight.Text = "0"
                            strProductDesc = GetProductDescription(txtProductCode.Text)
                            ' An unknown code stops with a message before anything is written.
                            If String.IsNullOrEmpty(strProductDesc) = True Then
                                lblMsg.Text = "Barcode scanned does not exists in the system!"
                                MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                                Exit Sub
                            End If
                            ' With Prompt QTY ticked, the numeric keyboard form supplies a
                            ' quantity through the shared strKeyboard, and only a numeric value
                            ' above zero is used. The product code itself, not a merged barcode,
                            ' is then written and counted with ProcessProduct. Cancelling, or
                            ' entering zero or text, writes nothing.
                            If chkPromptQTY.Checked = True Then
                                Dim frmKeyboardNumeric As New frmKeyboardNumeric

                                If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then


                                    lblMsg.Text = "Please wait, Executing Insert ...."
                                    Application.DoEvents()
                                    If IsNumeric(strKeyboard) = True Then
                                        If CInt(strKeyboard) > 0 Then
                                            intQTY = strKeyboard
                                            InsertScanRecord(txtProductCode.Text, cmbLocations.SelectedValue, intQTY)
                                            ProcessProduct(txtProductCode.Text, intQTY)
                                            lblMsg.Text = ""

                                            Application.DoEvents()
                                            RefreshDataGrid()
                                            GetScannedItem(strProductDesc)
                                            intQTY = 1
                                        End If
                                    End If

                                End If
                            Else
                                ' Without the prompt, the code and a zero weight are merged into
                                ' one barcode, written with quantity 1 and then counted.
                                strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                                InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                ProcessData(strNewBarcode, 1)
                            End If
                        End If

                    Case 13

                        ' Thirteen digits keep the first twelve and drop the check digit, e.g.
                        ' 0012345678905 gives 1234567890.
                        txtProductCode.Text = CLng(Mid(strCode, 1, 12))
                        txtProductWeight.Text = "0"
                        strProductDesc = GetProductDescription(txtProductCode.Text)
                        If String.IsNullOrEmpty(strProductDesc) = True Then
                            lblMsg.Text = "Barcode scanned does not exists in the system!"
                            MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                            Exit Sub
                        End If
                        If chkPromptQTY.Checked = True Then
                            Dim frmKeyboardNumeric As New frmKeyboardNumeric
                            If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If IsNumeric(strKeyboard) = True Then
                                    If CInt(strKeyboard) > 0 Then
                                        intQTY = strKeyboard
                                        InsertScanRecord(txtProductCode.Text, cmbLocations.SelectedValue, intQTY)
                                        ProcessProduct(txtProductCode.Text, intQTY)
                                        lblMsg.Text = ""
                                        Application.DoEvents()
                                        RefreshDataGrid()
                                        GetScannedItem(strProductDesc)
                                        intQTY = 1
                                    End If
                                End If
                            End If
                        Else
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            ProcessData(strNewBarcode, 1)
                        End If
                    Case 14

                        ' Fourteen digits take characters 2-13, dropping the leading indicator
                        ' digit and the trailing check digit, e.g. 10012345678902 gives
                        ' 1234567890.
                        txtProductCode.Text = CLng(Mid(strCode, 2, 12))
                        txtProductWeight.Text = "0"
                        strProductDesc = GetProductDescription(txtProductCode.Text)
                        If String.IsNullOrEmpty(strProductDesc) = True Then
                            lblMsg.Text = "Barcode scanned does not exists in the system!"
                            MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                            Exit Sub
                        End If
                        If chkPromptQTY.Checked = True Then
                            Dim frmKeyboardNumeric As New frmKeyboardNumeric
                            If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If IsNumeric(strKeyboard) = True Then
                                    If CInt(strKeyboard) > 0 Then
                                        intQTY = strKeyboard
                                        InsertScanRecord(txtProductCode.Text, cmbLocations.SelectedValue, intQTY)
                                        ProcessProduct(txtProductCode.Text, intQTY)
                                        lblMsg.Text = ""
                                        Application.DoEvents()
                                        RefreshDataGrid()
                                        GetScannedItem(strProductDesc)
                                        intQTY = 1
                                    End If
                                End If
                            End If
                        Else
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            ProcessData(strNewBarcode, 1)
                        End If
                    Case 16
                        ' Sixteen characters: the first six are padded to twelve by
                        ' AddLeadingZeros, and characters 14-16 times 50 divided by 1000 give the
                        ' weight, e.g. 120 gives 6.000.
                        txtProductCode.Text = AddLeadingZeros(Mid(strCode, 1, 6), 12)
                        txtProductWeight.Text = Format(CSng(Mid(strCode, 14, 3)) * 50 / 1000, "0.000")
                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                        ProcessData(strNewBarcode, 1)

                    Case 20

                        ' Twenty characters are read as a pallet label, and a pallet already
                        ' recorded is refused. In BatchOnly mode only a status message is shown
                        ' and nothing is written. Otherwise the pallet's products are downloaded
                        ' first, the pallet barcode is written once, and ProcessPallet counts the
                        ' first table of the download.
                        If CheckEAN128PalletBarcodeValid(strCode) = True Then

                            If CheckDuplicatetReadStockTakeOrPick(strCode) = True Then
                                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                            Else

                                Dim lngPalletNo As Long = ExtractPalletNo(strCode)
                                Dim iResultSet As DataSet

                                If strDeviceMode = "BatchOnly" Then
                                    lblMsg.Text = "Scanned Pallet " & lngPalletNo.ToString & "..."
                                    DelaymSeconds(300)
                                Else
                                    lblMsg.Text = "Downloading Pallet " & lngPalletNo.ToString & "..."
                                    DelaymSeconds(300)
                                    iResultSet = DownloadPalletProducts(lngPalletNo)
                                    InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                    lblMsg.Text = "Processing Pallet " & lngPalletNo.ToString & "..."
                                    DelaymSeconds(300)
                                    ProcessPallet(iResultSet.Tables(0))
                                    RefreshDataGrid()
                                End If

                            End If

                        End If
                    Case 26

                        If CheckEAN128BarcodeValid(strCode) = True Then
                            ' Same 26-character rule as in ProcessBarcodeRead. The stamp passed to
                            ' MergeToEANBarcode36 is the current time as HHmmssff, e.g.
                            ' 14:05:09.37 gives 14050937.
                            txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                            txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / If(Mid(strCode, 17, 4) = "3102", 100, 1000)

                            strNewBarcode = MergeToEANBarcode36(txtProductCode.Text, txtProductWeight.Text, Format(DateTime.Now, "HHmmssff"))
                            ' The duplicate check runs on the built barcode, and the boxes are
                            ' cleared before the row is written.
                            If CheckDuplicatetReadStockTakeOrPick(strNewBarcode) = False Then
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                ProcessData(strNewBarcode, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If

                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If


                    Case 32

                        ' A 32-character GS1 read is refused if invalid or already recorded. When
                        ' characters 27-28 are 30, characters 29-32 give a count and the net
                        ' weight is split evenly, with one scan row per item at the item weight.
                        ' Otherwise the read is stored as it is. Either way, the original read is
                        ' then counted by ProcessData.
                        If CheckEAN128BarcodeValid(strCode) = True Then
                            If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then

                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                                If Mid(strCode, 27, 2) = "30" Then
                                    intQTY = CInt(Mid(strCode, 29, 4))
                                    txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                                    Dim sngNetWeight As Single
                                    ' AI 3102 reads the six digits in hundredths, 3103 in
                                    ' thousandths, and any other AI falls back to hundredths.
                                    ' Example: 3103 with 012000 and a count of 0004 gives 12 in
                                    ' total and 3 on each of four rows.
                                    If Mid(strCode, 17, 4) = "3102" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    ElseIf Mid(strCode, 17, 4) = "3103" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 1000
                                    Else
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    End If

                                    txtProductWeight.Text = sngNetWeight.ToString

                                    Dim sngEach As Single = sngNetWeight / intQTY

                                    ' A count of 0000 makes the per-item weight a Single division
                                    ' by zero, which yields infinity rather than an exception, so
                                    ' the loop writes no rows.
                                    Do While intQTY > 0
                                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, sngEach)
                                        InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                        intQTY -= 1
                                    Loop
                                Else
                                    ' Without an AI 30 count the whole read is stored once.
                                    InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                End If

                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                ProcessData(strCode, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    Case 35

                        If CheckEAN128BarcodeValid(strCode) = True Then
                            ' Thirty-five characters: when GetProductEAN returns a non-zero value
                            ' for characters 4-15, that value replaces the code before merging.
                            ' The weight follows the same 3102/3103 rule.
                            If GetProductEAN(CLng(Mid(strCode, 4, 12))) <> 0 Then
                                txtProductCode.Text = GetProductEAN(CLng(Mid(strCode, 4, 12)))
                            Else
                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                            End If

                            If Mid(strCode, 17, 4) = "3102" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            ElseIf Mid(strCode, 17, 4) = "3103" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 1000
                            Else
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            End If

                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            If CheckDuplicatetReadStockTakeOrPick(strNewBarcode) = False Then
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                ProcessData(strNewBarcode, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    Case 36

                        Dim strBestBefore As String

                        ' Thirty-six characters: code and weight as for 35, but without the EAN
                        ' lookup.
                        If CheckEAN128BarcodeValid(strCode) = True Then
                            txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                            If Mid(strCode, 17, 4) = "3102" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            ElseIf Mid(strCode, 17, 4) = "3103" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 1000
                            Else
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            End If

                            strBestBefore = Mid(strCode, 29, 8)
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            If CheckDuplicatetReadStockTakeOrPick(strNewBarcode) = False Then
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                ProcessData(strNewBarcode, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    ' For 42 characters the duplicate check runs before the validity check, the
                    ' reverse of 32. A count under AI 30 splits the weight as for 32. Without one,
                    ' Prompt QTY writes the whole read once with the typed quantity and counts it
                    ' through ProcessProduct; otherwise the read is written with quantity 1 and
                    ' counted by ProcessData.
                    Case 42
                        If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then
                            If CheckEAN128BarcodeValid(strCode) = True Then

                                If Mid(strCode, 27, 2) = "30" Then
                                    intQTY = CInt(Mid(strCode, 29, 4))
                                    txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                                    Dim sngNetWeight As Single
                                    If Mid(strCode, 17, 4) = "3102" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    ElseIf Mid(strCode, 17, 4) = "3103" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 1000
                                    Else
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    End If

                                    txtProductWeight.Text = sngNetWeight.ToString

                                    Dim sngEach As Single = sngNetWeight / intQTY

                                    Do While intQTY > 0
                                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, sngEach)
                                        InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                        intQTY -= 1
                                    Loop
                                    ProcessData(strCode, 1)
                                Else
                                    If chkPromptQTY.Checked = True Then
                                        Dim frmKeyboardNumeric As New frmKeyboardNumeric
                                        If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            lblMsg.Text = "Please wait, Executing Insert ...."
                                            Application.DoEvents()
                                            If IsNumeric(strKeyboard) = True Then
                                                If CInt(strKeyboard) > 0 Then
                                                    intQTY = strKeyboard
                                                    txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                                                    txtProductWeight.Text = "0"
                                                    strProductDesc = GetProductDescription(txtProductCode.Text)
                                                    InsertScanRecord(strCode, cmbLocations.SelectedValue, intQTY)

                                                    ProcessProduct(strCode, intQTY)
                                                    lblMsg.Text = ""

                                                    Application.DoEvents()
                                                    RefreshDataGrid()
                                                    GetScannedItem(strProductDesc)
                                                    intQTY = 1
                                                End If
                                            End If

                                        End If
                                    Else
                                        InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                        ProcessData(strCode, 1)
                                    End If
                                End If
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' Refuses duplicates and invalid GS1 reads, then either writes the whole read
                    ' with a typed quantity and counts it with ProcessProduct, or writes it with
                    ' quantity 1 and counts it with ProcessData.
                    Case 44
                        If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then
                            If CheckEAN128BarcodeValid(strCode) = True Then

                                If chkPromptQTY.Checked = True Then
                                    Dim frmKeyboardNumeric As New frmKeyboardNumeric
                                    If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        lblMsg.Text = "Please wait, Executing Insert ...."
                                        Application.DoEvents()
                                        If IsNumeric(strKeyboard) = True Then
                                            If CInt(strKeyboard) > 0 Then
                                                intQTY = strKeyboard
                                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                                                txtProductWeight.Text = "0"
                                                strProductDesc = GetProductDescription(txtProductCode.Text)
                                                InsertScanRecord(strCode, cmbLocations.SelectedValue, intQTY)
                                                ProcessProduct(strCode, intQTY)
                                                lblMsg.Text = ""
                                                Application.DoEvents()
                                                RefreshDataGrid()
                                                GetScannedItem(strProductDesc)
                                                intQTY = 1
                                            End If
                                        End If

                                    End If
                                Else
                                    InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                    ProcessData(strCode, 1)
                                End If

                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    ' Same rule as for 44 characters.
                    Case 45
                        If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then
                            If CheckEAN128BarcodeValid(strCode) = True Then

                                If chkPromptQTY.Checked = True Then
                                    Dim frmKeyboardNumeric As New frmKeyboardNumeric
                                    If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        lblMsg.Text = "Please wait, Executing Insert ...."
                                        Application.DoEvents()
                                        If IsNumeric(strKeyboard) = True Then
                                            If CInt(strKeyboard) > 0 Then
                                                intQTY = strKeyboard
                                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                                                txtProductWeight.Text = "0"
                                                strProductDesc = GetProductDescription(txtProductCode.Text)
                                                InsertScanRecord(strCode, cmbLocations.SelectedValue, intQTY)
                                                ProcessProduct(strCode, intQTY)
                                                lblMsg.Text = ""
                                                Application.DoEvents()
                                                RefreshDataGrid()
                                                GetScannedItem(strProductDesc)
                                                intQTY = 1
                                            End If
                                        End If

                                    End If
                                Else
                                    InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                    ProcessData(strCode, 1)
                                End If

                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    ' Every length without its own case, e.g. 15 or 27, or anything under 12,
                    ' follows the 44-character rule.
                    Case Else
                        If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then
                            If CheckEAN128BarcodeValid(strCode) = True Then

                                If chkPromptQTY.Checked = True Then
                                    Dim frmKeyboardNumeric As New frmKeyboardNumeric
                                    If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        lblMsg.Text = "Please wait, Executing Insert ...."
                                        Application.DoEvents()
                                        If IsNumeric(strKeyboard) = True Then
                                            If CInt(strKeyboard) > 0 Then
                                                intQTY = strKeyboard
                                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                                                txtProductWeight.Text = "0"
                                                strProductDesc = GetProductDescription(txtProductCode.Text)
                                                InsertScanRecord(strCode, cmbLocations.SelectedValue, intQTY)
                                                ProcessProduct(strCode, intQTY)
                                                lblMsg.Text = ""
                                                Application.DoEvents()
                                                RefreshDataGrid()
                                                GetScannedItem(strProductDesc)
                                                intQTY = 1
                                            End If
                                        End If

                                    End If
                                Else
                                    InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                    ProcessData(strCode, 1)
                                End If
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                End Select
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The decoder wired to the scanner. After stripping control characters it chooses a rule by
    ''' length and fills the code and weight boxes with decoded values. Most branches write the scan
    ''' row only when ProcessData or ProcessProduct returns True. One connection is opened up front
    ''' for the customer-code lookups. Finally closes it and clears the code box, including on the
    ''' early Exit Sub paths.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strScannedData As String)

        Dim intQTY As Integer = 1
        Dim sngWeight As Decimal
        ' Nothing sets the Decimal to 0.
        sngWeight = Nothing
        ' The connection is created before the Try but opened inside it, so a failed Open is
        ' reported by the catch and Finally still closes and disposes it.
        Dim cnCurrent As New SqlCeConnection(strConnectionStringCE)


        Dim objPackSize As Object
        Dim sngProductPrice As Decimal
        Dim sngProductWeight As Decimal
        Dim strNewBarcode As String
        Dim strProductDesc As String = ""

        Try
            cnCurrent.Open()
            Dim strCode As String
            strCode = strScannedData
            If strCode <> "" Then
                strCode = Replace(strCode, Chr(29), "")
                strCode = Replace(strCode, vbLf, "")
                strCode = Replace(strCode, vbCr, "")
                strCode = Replace(strCode, Chr(32), "")
                strCode = Trim(strCode)
            End If
            ' An empty read, or one left empty after stripping, skips every rule but still passes
            ' through Finally.
            If Not String.IsNullOrEmpty(strCode) Then

                Select Case Len(strCode)

                    ' Eleven digits starting 2 or 3 are price-embedded, and
                    ' strPriceEmbeddedBarcodeFormat picks the fields. 02CCCCVPPPPP reads the code
                    ' from characters 2-5 and the price from 7-11; the other settings read 2-6 and
                    ' 8-11, with the price in hundredths. E.g. 21234001250 under the first gives
                    ' code 1234 and price 12.50, which at 5 per unit is a weight of 2.500. Other
                    ' first digits do nothing.
                    Case 11

                        If Mid(strCode, 1, 1) = "2" Or Mid(strCode, 1, 1) = "3" Then
                            Select Case strPriceEmbeddedBarcodeFormat

                                Case "02CCCCVPPPPP"
                                    objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 2, 4)))
                                    txtProductCode.Text = CLng(Mid(strCode, 2, 4))
                                    strProductDesc = txtProductCode.Text
                                    sngProductPrice = CSng(Mid(strCode, 7, 5)) / 100
                                    sngWeight = GetProductPriceByCode(txtProductCode.Text)
                                    ' Decimal.Divide throws on a zero unit price; the catch then
                                    ' shows the message and nothing is written.
                                    txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngWeight), "0.000")

                                Case "02CCCCCVPPPP"
                                    objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 2, 5)))
                                    txtProductCode.Text = CLng(Mid(strCode, 2, 5))
                                    strProductDesc = txtProductCode.Text
                                    sngProductPrice = CSng(Mid(strCode, 8, 4)) / 100
                                    sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                    txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                Case Else
                                    objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 2, 5)))
                                    txtProductCode.Text = CLng(Mid(strCode, 2, 5))
                                    strProductDesc = txtProductCode.Text
                                    sngProductPrice = CSng(Mid(strCode, 8, 4)) / 100
                                    sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                    txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                            End Select
                            ' Here strProductDesc holds the short product code, not a description,
                            ' and CheckProductCodeExists is asked about that code. When it exists,
                            ' the stored barcode is merged from GetProductBarcodeByProductCode for
                            ' that code and written only if ProcessData succeeds.
                            If clsCEProducts.CheckProductCodeExists(cnCurrent, strProductDesc) = True Then

                                strNewBarcode = MergeToEANBarcode(GetProductBarcodeByProductCode(txtProductCode.Text), txtProductWeight.Text)


                                If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            Else

                                ' Otherwise the first five digits with a leading 0 are tried as a
                                ' customer code, e.g. 21234 becomes 021234. A match supplies the
                                ' product barcode, and the price comes from characters 8-11. A
                                ' GetProductPrice result of -1 is treated as 1, so the price
                                ' itself becomes the weight.
                                If clsCEProducts.CheckProductCustomerCode(cnCurrent, "0" & Mid(strCode, 1, 5)) = True Then
                                    strProductDesc = clsCEProducts.GetProductBarcodeByCustomerCode(cnCurrent, "0" & Mid(strCode, 1, 5))
                                    txtProductCode.Text = strProductDesc
                                    sngProductPrice = CDbl(Mid(strCode, 8, 4)) / 100
                                    sngProductWeight = clsCEProducts.GetProductPrice(cnCurrent, txtProductCode.Text)
                                    If sngProductWeight = -1 Then sngProductWeight = 1
                                    ' The three-decimal text converts back to Decimal, so the box
                                    ' shows the rounded weight, e.g. 12.5 divided by 3 gives
                                    ' 4.167.
                                    sngWeight = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                    txtProductWeight.Text = sngWeight
                                    strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)

                                    If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                Else
                                    ' A read matching neither lookup only updates the label;
                                    ' nothing is written.
                                    lblMsg.Text = "Product just scanned not in system."
                                End If
                            End If

                        End If


                    ' Twelve digits are tried in this order: a 020 prefix with an embedded price,
                    ' a customer code in the first six digits, the 2 and 02 price-embedded
                    ' layouts, and finally a plain twelve-digit product code.
                    Case 12

                        ' As in ProcessBarcodeRead_1, except that the row is written only when
                        ' ProcessData returns True.
                        If Mid(strCode, 1, 3) = "020" Then
                            txtProductCode.Text = CLng(Mid(strCode, 4, 4)) + strEANCompany
                            txtProductWeight.Text = Format((CSng(Mid(strCode, 9, 4)) / 100) / Convert.ToSingle(GetProductPrice(txtProductCode.Text)), "0.000")
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                        Else
                            ' For a customer-code match, the price is characters 8-11 when the
                            ' read starts with 0 and 8-12 otherwise, in hundredths, and a -1 unit
                            ' price again counts as 1.
                            If clsCEProducts.CheckProductCustomerCode(cnCurrent, Mid(strCode, 1, 6)) = True Then
                                strProductDesc = clsCEProducts.GetProductBarcodeByCustomerCode(cnCurrent, Mid(strCode, 1, 6))
                                txtProductCode.Text = strProductDesc
                                If Mid(strCode, 1, 1) = "0" Then
                                    sngProductPrice = CDbl(Mid(strCode, 8, 4)) / 100
                                Else
                                    sngProductPrice = CDbl(Mid(strCode, 8, 5)) / 100
                                End If


                                sngProductWeight = clsCEProducts.GetProductPrice(cnCurrent, txtProductCode.Text)
                                If sngProductWeight = -1 Then sngProductWeight = 1
                                sngWeight = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                txtProductWeight.Text = sngWeight
                                strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)

                                If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            Else

                                ' A leading 2 uses the format setting, with fields counted from
                                ' character 2. Under 02CCCCCVPPPP, characters 2-6 are tried as a
                                ' product code first. When GetProductBarcodeByProductCode returns
                                ' Not Found, the first six digits are used as a customer code and
                                ' the price is taken from characters 8-12 instead.
                                If Mid(strCode, 1, 1) = "2" Then
                                    Select Case strPriceEmbeddedBarcodeFormat
                                        Case "02CCCCVPPPPP"
                                            objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 2, 4)))
                                            txtProductCode.Text = CLng(Mid(strCode, 2, 4))
                                            sngProductPrice = CSng(Mid(strCode, 7, 5)) / 100
                                            sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                            txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                            txtProductQTY.Text = "1"
                                        Case "02CCCCCVPPPP"

                                            objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 2, 5)))
                                            If objPackSize = "Not Found" Then
                                                objPackSize = GetProductCodeByCustomerCode(CLng(Mid(strCode, 1, 6)))
                                                txtProductCode.Text = GetProductCodeByCustomerCode(CLng(Mid(strCode, 1, 6)))
                                                sngProductPrice = CSng(Mid(strCode, 8, 5)) / 100
                                            Else
                                                txtProductCode.Text = CLng(Mid(strCode, 2, 5))
                                                sngProductPrice = CSng(Mid(strCode, 8, 4)) / 100
                                            End If
                                            sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                            txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                            txtProductQTY.Text = "1"
                                        Case Else
                                            objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 2, 5)))
                                            txtProductCode.Text = CLng(Mid(strCode, 2, 5))
                                            sngProductPrice = CSng(Mid(strCode, 8, 4)) / 100
                                            sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                            txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                            txtProductQTY.Text = "1"
                                    End Select
                                    ' These two price-embedded branches insert before ProcessData
                                    ' runs, whatever it returns. The merged barcode is built from
                                    ' objPackSize, while the text box keeps the short code.
                                    strNewBarcode = MergeToEANBarcode(objPackSize, txtProductWeight.Text)
                                    InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                    ProcessData(strNewBarcode, 1)
                                ElseIf Mid(strCode, 1, 2) = "02" Then
                                    Select Case strPriceEmbeddedBarcodeFormat
                                        Case "02CCCCVPPPPP"
                                            objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 3, 4)))
                                            txtProductCode.Text = CLng(Mid(strCode, 3, 4))
                                            sngProductPrice = CSng(Mid(strCode, 8, 5)) / 100
                                            sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                            txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                            txtProductQTY.Text = "1"
                                        Case "02CCCCCVPPPP"
                                            objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 3, 5)))
                                            txtProductCode.Text = CLng(Mid(strCode, 3, 5))
                                            sngProductPrice = CSng(Mid(strCode, 9, 4)) / 100
                                            sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                            txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                            txtProductQTY.Text = "1"
                                        Case Else
                                            objPackSize = GetProductBarcodeByProductCode(CLng(Mid(strCode, 3, 6)))
                                            txtProductCode.Text = CLng(Mid(strCode, 3, 6))
                                            sngProductPrice = CSng(Mid(strCode, 9, 4)) / 100
                                            sngProductWeight = GetProductPriceByCode(txtProductCode.Text)
                                            txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                            txtProductQTY.Text = "1"
                                    End Select
                                    strNewBarcode = MergeToEANBarcode(objPackSize, txtProductWeight.Text)
                                    InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                    ProcessData(strNewBarcode, 1)
                                Else
                                    ' Any other twelve digits are a plain product code with weight
                                    ' 0, handled as for thirteen and fourteen digits.
                                    txtProductCode.Text = CLng(Mid(strCode, 1, 12))
                                    txtProductWeight.Text = "0"
                                    strProductDesc = GetProductDescription(txtProductCode.Text)
                                    If String.IsNullOrEmpty(strProductDesc) = True Then
                                        lblMsg.Text = "Barcode scanned does not exists in the system!"
                                        MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                                        Exit Sub
                                    End If
                                    If chkPromptQTY.Checked = True Then
                                        Dim frmKeyboardNumeric As New frmKeyboardNumeric

                                        If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then


                                            lblMsg.Text = "Please wait, Executing Insert ...."
                                            Application.DoEvents()
                                            If IsNumeric(strKeyboard) = True Then
                                                If CInt(strKeyboard) > 0 Then
                                                    intQTY = strKeyboard
                                                    ' With a typed quantity, the product code rather
                                                    ' than a merged barcode is counted, and it is
                                                    ' written only if ProcessProduct succeeds.
                                                    If ProcessProduct(txtProductCode.Text, intQTY) = True Then InsertScanRecord(txtProductCode.Text, cmbLocations.SelectedValue, intQTY)
                                                    lblMsg.Text = ""

                                                    Application.DoEvents()
                                                    RefreshDataGrid()
                                                    GetScannedItem(strProductDesc)
                                                    intQTY = 1
                                                End If
                                            End If

                                        End If
                                    Else
                                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                                        If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                    End If
                                End If
                            End If
                        End If

                    ' For thirteen digits, only a 02 prefix is treated as price-embedded, and the
                    ' format setting decides which fields are read. Any other prefix or format keeps
                    ' the first twelve digits and drops the check digit, e.g. 0012345678905 gives
                    ' 1234567890.
                    Case 13
                        Select Case strPriceEmbeddedBarcodeFormat

                            Case "02CCCCVPPPPP"
                                If Mid(strCode, 1, 2) = "02" Then
                                    ' Under the 02 layouts the short code from the read is swapped
                                    ' for its full product barcode, so both the unit price and the
                                    ' description lookup below use that barcode.
                                    txtProductCode.Text = GetProductBarcodeByProductCode(CLng(Mid(strCode, 3, 4)))
                                    strProductDesc = txtProductCode.Text
                                    sngProductPrice = CSng(Mid(strCode, 8, 5)) / 100
                                    sngProductWeight = GetProductPrice(CLng(txtProductCode.Text))
                                    txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                Else
                                    txtProductCode.Text = CLng(Mid(strCode, 1, 12))
                                    txtProductWeight.Text = "0"
                                End If
                            Case "02CCCCCVPPPP"
                                If Mid(strCode, 1, 2) = "02" Then
                                    txtProductCode.Text = GetProductBarcodeByProductCode(CLng(Mid(strCode, 3, 5)))
                                    strProductDesc = txtProductCode.Text
                                    sngProductPrice = CSng(Mid(strCode, 9, 4)) / 100
                                    sngProductWeight = GetProductPrice(CLng(txtProductCode.Text))
                                    txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                Else
                                    txtProductCode.Text = CLng(Mid(strCode, 1, 12))
                                    txtProductWeight.Text = "0"
                                End If
                            Case "02CCCCCCPPPP"
                                If Mid(strCode, 1, 2) = "02" Then
                                    txtProductCode.Text = GetProductBarcodeByProductCode(CLng(Mid(strCode, 3, 6)))
                                    strProductDesc = txtProductCode.Text
                                    sngProductPrice = CSng(Mid(strCode, 9, 4)) / 100
                                    sngProductWeight = GetProductPrice(CLng(txtProductCode.Text))
                                    txtProductWeight.Text = Format(Decimal.Divide(sngProductPrice, sngProductWeight), "0.000")
                                Else
                                    txtProductCode.Text = CLng(Mid(strCode, 1, 12))
                                    txtProductWeight.Text = "0"
                                End If
                            Case Else
                                txtProductCode.Text = CLng(Mid(strCode, 1, 12))
                                txtProductWeight.Text = "0"
                        End Select
                        ' Every branch above reaches this lookup, and an unknown code ends with a
                        ' message before anything is written.
                        strProductDesc = GetProductDescription(txtProductCode.Text)
                        If String.IsNullOrEmpty(strProductDesc) = True Then
                            lblMsg.Text = "Barcode scanned does not exists in the system!"
                            MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                            Exit Sub
                        End If
                        If chkPromptQTY.Checked = True Then
                            Dim frmKeyboardNumeric As New frmKeyboardNumeric
                            If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If IsNumeric(strKeyboard) = True Then
                                    If CInt(strKeyboard) > 0 Then
                                        intQTY = strKeyboard
                                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                                        If ProcessProduct(txtProductCode.Text, intQTY) = True Then InsertScanRecord(txtProductCode.Text, cmbLocations.SelectedValue, intQTY)
                                        lblMsg.Text = ""
                                        Application.DoEvents()
                                        RefreshDataGrid()
                                        GetScannedItem(strProductDesc)
                                        intQTY = 1
                                    End If
                                End If
                            End If
                        Else
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            ' Without the prompt, code and weight are merged, and the row is
                            ' written only if ProcessData counts it.
                            If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                        End If
                    Case 14

                        ' Same fourteen-digit rule as in ProcessBarcodeRead_1, but the row is
                        ' written only after a successful count.
                        txtProductCode.Text = CLng(Mid(strCode, 2, 12))
                        txtProductWeight.Text = "0"
                        strProductDesc = GetProductDescription(txtProductCode.Text)
                        If String.IsNullOrEmpty(strProductDesc) = True Then
                            lblMsg.Text = "Barcode scanned does not exists in the system!"
                            MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                            Exit Sub
                        End If
                        If chkPromptQTY.Checked = True Then
                            Dim frmKeyboardNumeric As New frmKeyboardNumeric
                            If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If IsNumeric(strKeyboard) = True Then
                                    If CInt(strKeyboard) > 0 Then
                                        intQTY = strKeyboard
                                        If ProcessProduct(txtProductCode.Text, intQTY) = True Then InsertScanRecord(txtProductCode.Text, cmbLocations.SelectedValue, intQTY)
                                        lblMsg.Text = ""

                                        Application.DoEvents()
                                        RefreshDataGrid()
                                        GetScannedItem(strProductDesc)
                                        intQTY = 1
                                    End If
                                End If
                            End If
                        Else
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                        End If
                    Case 16
                        ' Same sixteen-character rule as in ProcessBarcodeRead_1, e.g. 120 in
                        ' characters 14-16 gives 6.000, but the row is written only after
                        ' ProcessData succeeds.
                        txtProductCode.Text = AddLeadingZeros(Mid(strCode, 1, 6), 12)
                        txtProductWeight.Text = Format(CSng(Mid(strCode, 14, 3)) * 50 / 1000, "0.000")
                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)

                    Case 20
                        ' The customisation name is compared without regard to case. Only under
                        ' Seasons can a 20-character read starting MD, in any case, be taken as a
                        ' weighed item instead of a pallet.
                        Select Case LCase(strCustomise)
                            Case LCase("Seasons")
                                If Strings.Left(UCase(strCode), 2) = "MD" Then
                                    ' Builds a GS1 string from AI 01 with the literal's fixed
                                    ' digits as GTIN, AI 3102 with 0 plus the read's last five
                                    ' characters as weight, AI 13 with today's yyMMdd, and AI 21
                                    ' with m_intCounter. E.g. a read ending 01250 gives the weight
                                    ' field 001250.
                                    strCode = "019999999999999931020" & Strings.Right(strCode, 5) & "13" & Format(Now, "yyMMdd") & "21" & CStr(m_intCounter)
                                    If ProcessProduct(strCode, 1) = True Then InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)

                                    ' Incrementing after each use gives the next MD read a
                                    ' different AI 21 serial for as long as this form is open.
                                    m_intCounter += 1
                                    Application.DoEvents()
                                    RefreshDataGrid()


                                Else
                                    ' Other Seasons reads of this length follow the same pallet
                                    ' rule as every other customisation.
                                    If CheckEAN128PalletBarcodeValid(strCode) = True Then
                                        If CheckDuplicatetReadStockTakeOrPick(strCode) = True Then
                                            MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                                        Else

                                            Dim lngPalletNo As Long = ExtractPalletNo(strCode)
                                            Dim iResultSet As DataSet

                                            If strDeviceMode = "BatchOnly" Then
                                                lblMsg.Text = "Scanned Pallet " & lngPalletNo.ToString & "..."
                                                DelaymSeconds(300)
                                            Else
                                                lblMsg.Text = "Downloading Pallet " & lngPalletNo.ToString & "..."
                                                DelaymSeconds(300)
                                                ' The pallet barcode is written only after the
                                                ' download returns, so a download that throws writes
                                                ' nothing.
                                                iResultSet = DownloadPalletProducts(lngPalletNo)
                                                InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                                lblMsg.Text = "Processing Pallet " & lngPalletNo.ToString & "..."
                                                DelaymSeconds(300)
                                                ProcessPallet(iResultSet.Tables(0))
                                                RefreshDataGrid()

                                            End If

                                        End If

                                    End If
                                End If
                            Case Else

                                If CheckEAN128PalletBarcodeValid(strCode) = True Then

                                    If CheckDuplicatetReadStockTakeOrPick(strCode) = True Then
                                        MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                                    Else

                                        Dim lngPalletNo As Long = ExtractPalletNo(strCode)
                                        Dim iResultSet As DataSet

                                        If strDeviceMode = "BatchOnly" Then
                                            lblMsg.Text = "Scanned Pallet " & lngPalletNo.ToString & "..."
                                            DelaymSeconds(300)
                                        Else
                                            lblMsg.Text = "Downloading Pallet " & lngPalletNo.ToString & "..."
                                            DelaymSeconds(300)
                                            iResultSet = DownloadPalletProducts(lngPalletNo)
                                            InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                            lblMsg.Text = "Processing Pallet " & lngPalletNo.ToString & "..."
                                            DelaymSeconds(300)
                                            ProcessPallet(iResultSet.Tables(0))
                                            RefreshDataGrid()

                                        End If

                                    End If

                                End If
                        End Select

                    ' Twenty-six characters means AI 01 with a fourteen-digit GTIN, then a
                    ' four-digit weight AI and six digits. Characters 4-15 drop the indicator and
                    ' check digits. The weight is divided by 100 under AI 3102 and by 1000 otherwise.
                    ' Example: 01 00012345678905 3103 001250 gives code 1234567890 and weight
                    ' 1.25.
                    Case 26

                        If CheckEAN128BarcodeValid(strCode) = True Then
                            txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                            txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / If(Mid(strCode, 17, 4) = "3102", 100, 1000)

                            strNewBarcode = MergeToEANBarcode36(txtProductCode.Text, txtProductWeight.Text, Format(DateTime.Now, "HHmmssff"))
                            ' The duplicate check uses the merged barcode, and the row is written
                            ' only when ProcessData returns True.
                            If CheckDuplicatetReadStockTakeOrPick(strNewBarcode) = False Then
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")

                        End If


                    ' Same split rule as the 32-character case in ProcessBarcodeRead_1, but the
                    ' total weight is held as Decimal. The per-item rows are written before
                    ' ProcessData, whatever it returns.
                    Case 32

                        If CheckEAN128BarcodeValid(strCode) = True Then
                            If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then

                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                                If Mid(strCode, 27, 2) = "30" Then
                                    intQTY = CInt(Mid(strCode, 29, 4))
                                    txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                                    Dim sngNetWeight As Decimal
                                    If Mid(strCode, 17, 4) = "3102" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    ElseIf Mid(strCode, 17, 4) = "3103" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 1000
                                    Else
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    End If

                                    txtProductWeight.Text = sngNetWeight.ToString

                                    ' Decimal divided by Integer is a Decimal division, so a count
                                    ' of 0000 throws DivideByZeroException here, unlike the Single
                                    ' version, and the catch reports it before any row is written.
                                    Dim sngEach As Single = sngNetWeight / intQTY

                                    Do While intQTY > 0
                                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, sngEach)
                                        InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                        intQTY -= 1
                                    Loop
                                Else
                                    InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                End If

                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                ' ProcessData replaces the 1 with the read's quantity section when
                                ' that section is numeric.
                                ProcessData(strCode, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' Same as the 35-character case in ProcessBarcodeRead_1, but the row is
                    ' written only after a successful count.
                    Case 35

                        If CheckEAN128BarcodeValid(strCode) = True Then
                            If GetProductEAN(CLng(Mid(strCode, 4, 12))) <> 0 Then
                                txtProductCode.Text = GetProductEAN(CLng(Mid(strCode, 4, 12)))
                            Else
                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                            End If

                            If Mid(strCode, 17, 4) = "3102" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            ElseIf Mid(strCode, 17, 4) = "3103" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 1000
                            Else
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            End If

                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            If CheckDuplicatetReadStockTakeOrPick(strNewBarcode) = False Then
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' As for 35 characters, but without the EAN lookup, and the row is written
                    ' only after a successful count.
                    Case 36

                        Dim strBestBefore As String

                        If CheckEAN128BarcodeValid(strCode) = True Then
                            txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                            If Mid(strCode, 17, 4) = "3102" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            ElseIf Mid(strCode, 17, 4) = "3103" Then
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 1000
                            Else
                                txtProductWeight.Text = CSng(Mid(strCode, 21, 6)) / 100
                            End If

                            strBestBefore = Mid(strCode, 29, 8)
                            strNewBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            If CheckDuplicatetReadStockTakeOrPick(strNewBarcode) = False Then
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                If ProcessData(strNewBarcode, 1) = True Then InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                            Else
                                lblMsg.Text = "Previously Scanned!"
                                MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    ' Duplicate and validity checks and the AI 30 split are as for 42 characters
                    ' in ProcessBarcodeRead_1. Without an AI 30 count, the GTIN must have a
                    ' description first. The prompt path then stores the whole read with the typed
                    ' quantity; otherwise the read is written with quantity 1 and then counted by
                    ' ProcessData.
                    Case 42
                        If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then
                            If CheckEAN128BarcodeValid(strCode) = True Then

                                If Mid(strCode, 27, 2) = "30" Then
                                    intQTY = CInt(Mid(strCode, 29, 4))
                                    txtProductCode.Text = CLng(Mid(strCode, 4, 12))

                                    Dim sngNetWeight As Decimal
                                    If Mid(strCode, 17, 4) = "3102" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    ElseIf Mid(strCode, 17, 4) = "3103" Then
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 1000
                                    Else
                                        sngNetWeight = CSng(Mid(strCode, 21, 6)) / 100
                                    End If

                                    txtProductWeight.Text = sngNetWeight.ToString

                                    Dim sngEach As Single = sngNetWeight / intQTY

                                    Do While intQTY > 0
                                        strNewBarcode = MergeToEANBarcode(txtProductCode.Text, sngEach)
                                        InsertScanRecord(strNewBarcode, cmbLocations.SelectedValue, 1)
                                        intQTY -= 1
                                    Loop
                                    ProcessData(strCode, 1)
                                Else
                                    ' GetBarcodeSection supplies the GTIN for the description
                                    ' check, and unknown products stop here with nothing written.
                                    txtProductCode.Text = GetBarcodeSection(strCode, GS1Identifier.GTIN)
                                    strProductDesc = GetProductDescription(txtProductCode.Text)
                                    If String.IsNullOrEmpty(strProductDesc) = True Then
                                        lblMsg.Text = "Barcode scanned does not exists in the system!"
                                        MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                                        Exit Sub
                                    End If
                                    If chkPromptQTY.Checked = True Then
                                        Dim frmKeyboardNumeric As New frmKeyboardNumeric
                                        If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                            lblMsg.Text = "Please wait, Executing Insert ...."
                                            Application.DoEvents()
                                            If IsNumeric(strKeyboard) = True Then
                                                If CInt(strKeyboard) > 0 Then
                                                    intQTY = strKeyboard
                                                    txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                                                    txtProductWeight.Text = "0"
                                                    strProductDesc = GetProductDescription(txtProductCode.Text)
                                                    If ProcessProduct(strCode, intQTY) = True Then InsertScanRecord(strCode, cmbLocations.SelectedValue, intQTY)
                                                    lblMsg.Text = ""

                                                    Application.DoEvents()
                                                    RefreshDataGrid()
                                                    GetScannedItem(strProductDesc)
                                                    intQTY = 1
                                                End If
                                            End If

                                        End If
                                    Else
                                        InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                        ProcessData(strCode, 1)
                                    End If
                                End If
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' Refuses duplicates and invalid GS1 reads and requires a known GTIN. It then
                    ' either stores the whole read with a typed quantity after ProcessProduct
                    ' succeeds, or counts it with ProcessData and stores it only on success.
                    Case 44


                        If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then
                            If CheckEAN128BarcodeValid(strCode) = True Then
                                txtProductCode.Text = GetBarcodeSection(strCode, GS1Identifier.GTIN)
                                strProductDesc = GetProductDescription(txtProductCode.Text)
                                If String.IsNullOrEmpty(strProductDesc) = True Then
                                    lblMsg.Text = "Barcode scanned does not exists in the system!"
                                    MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                                    Exit Sub
                                End If
                                If chkPromptQTY.Checked = True Then
                                    Dim frmKeyboardNumeric As New frmKeyboardNumeric
                                    If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        lblMsg.Text = "Please wait, Executing Insert ...."
                                        Application.DoEvents()
                                        If IsNumeric(strKeyboard) = True Then
                                            If CInt(strKeyboard) > 0 Then
                                                intQTY = strKeyboard
                                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                                                txtProductWeight.Text = "0"
                                                strProductDesc = GetProductDescription(txtProductCode.Text)
                                                If ProcessProduct(strCode, intQTY) = True Then InsertScanRecord(strCode, cmbLocations.SelectedValue, intQTY)
                                                lblMsg.Text = ""
                                                Application.DoEvents()
                                                RefreshDataGrid()
                                                GetScannedItem(strProductDesc)
                                                intQTY = 1
                                            End If
                                        End If

                                    End If
                                Else
                                    If ProcessData(strCode, 1) = True Then InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                End If

                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    ' Every length without its own case, e.g. 15, 27 or anything under 11, follows
                    ' the 44-character rule.
                    Case Else
                        If CheckDuplicatetReadStockTakeOrPick(strCode) = False Then
                            If CheckEAN128BarcodeValid(strCode) = True Then
                                txtProductCode.Text = GetBarcodeSection(strCode, GS1Identifier.GTIN)
                                strProductDesc = GetProductDescription(txtProductCode.Text)
                                If String.IsNullOrEmpty(strProductDesc) = True Then
                                    lblMsg.Text = "Barcode scanned does not exists in the system!"
                                    MsgBox("Barcode scanned does not exists in the system!", MsgBoxStyle.Exclamation, "Barcode Error")
                                    Exit Sub
                                End If
                                If chkPromptQTY.Checked = True Then
                                    Dim frmKeyboardNumeric As New frmKeyboardNumeric
                                    If frmKeyboardNumeric.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        lblMsg.Text = "Please wait, Executing Insert ...."
                                        Application.DoEvents()
                                        If IsNumeric(strKeyboard) = True Then
                                            If CInt(strKeyboard) > 0 Then
                                                intQTY = strKeyboard
                                                txtProductCode.Text = CLng(Mid(strCode, 4, 12))
                                                txtProductWeight.Text = "0"
                                                strProductDesc = GetProductDescription(txtProductCode.Text)
                                                If ProcessProduct(strCode, intQTY) = True Then InsertScanRecord(strCode, cmbLocations.SelectedValue, intQTY)
                                                lblMsg.Text = ""
                                                Application.DoEvents()
                                                RefreshDataGrid()
                                                GetScannedItem(strProductDesc)
                                                intQTY = 1
                                            End If
                                        End If

                                    End If
                                Else
                                    If ProcessData(strCode, 1) = True Then InsertScanRecord(strCode, cmbLocations.SelectedValue, 1)
                                End If
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                End Select
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            ' Finally runs on every exit, including Exit Sub and exceptions, so the code box is
            ' always cleared after a read and the connection is always released.
            txtProductCode.Text = ""
            cnCurrent.Close()
            cnCurrent.Dispose()
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Counts one GS1 barcode and reports whether it did. The GTIN section is swapped for an
    ''' alternative barcode when CheckAltBarcode finds one, and the product must have a description.
    ''' A numeric quantity section overrides intQTY, and ProcessProduct counts the full barcode.
    ''' True is returned only after ProcessProduct succeeds and the grid is refreshed. Invalid
    ''' barcodes, unknown products and exceptions give False, which most callers use to skip writing
    ''' the scan row.
    ''' </summary>
    Private Function ProcessData(ByVal strBarcodeEAN128 As String, Optional ByVal intQTY As Integer = 1) As Boolean
        Dim blnSuccess As Boolean = False
        Dim blnIsCompleted As Boolean = False
        Try

            If CheckEAN128BarcodeValid(strBarcodeEAN128) = True Then
                Dim strProductDesc As String
                Dim strProductCode As String
                Dim strProductBarcode As String
                strProductCode = GetBarcodeSection(strBarcodeEAN128, GS1Identifier.GTIN)
                ' A short-lived connection serves only the alternative-barcode lookup, and Finally
                ' disposes it even if the lookup throws.
                Dim cnCurrent As New SqlCeConnection(strConnectionStringCE)
                Try
                    cnCurrent.Open()
                    strProductBarcode = clsCEProducts.CheckAltBarcode(cnCurrent, strProductCode)
                    cnCurrent.Close()
                Finally
                    If (cnCurrent IsNot Nothing) Then
                        cnCurrent.Dispose()
                    End If
                End Try

                ' An empty result keeps the GTIN taken from the barcode.
                If String.IsNullOrEmpty(strProductBarcode) = False Then
                    strProductCode = strProductBarcode
                End If

                strProductDesc = GetProductDescription(strProductCode)
                If String.IsNullOrEmpty(strProductDesc) = True Then
                    lblMsg.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation, "Barcode Error")
                    ' Exit Function returns False, the default of the Boolean function result,
                    ' since no value has been assigned to it.
                    Exit Function
                End If

                ' Not binds tighter than And, so the test reads as not empty And numeric. E.g. a
                ' quantity section of 0004 replaces the caller's 1 with 4.
                Dim strEAN128QTY As String = GetBarcodeSection(strBarcodeEAN128, GS1Identifier.QTY)
                If Not String.IsNullOrEmpty(strEAN128QTY) And IsNumeric(strEAN128QTY) Then
                    intQTY = CInt(strEAN128QTY)
                End If

                lblMsg.Text = "Processing " & strProductCode & " ..."
                ' The full barcode, not the resolved product code, is passed on.
                If ProcessProduct(strBarcodeEAN128, intQTY) = False Then
                    lblMsg.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation, "Barcode Error")
                    Exit Function
                Else
                    ' The description is read again after counting and shown through
                    ' CheckBarcodeFrame; GetScannedItem then selects the grid row by that
                    ' description.
                    strProductDesc = GetProductDescription(strProductCode)
                    lblMsg.Text = CheckBarcodeFrame(strProductDesc) & " scanned!"

                    RefreshDataGrid()
                    GetScannedItem(strProductDesc)
                End If

                blnIsCompleted = True
            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return blnIsCompleted

    End Function
    ''' <summary>
    ''' Selects the first visible grid row whose column 0, ProductDescription per DisplayDataGrid,
    ''' equals the description. When none matches, the loop leaves i one past the last visible row,
    ''' e.g. 5 with five rows, and that index is what Select receives. Any exception it raises is
    ''' shown by the catch.
    ''' </summary>
    Private Sub GetScannedItem(ByVal strProductDesc As String)
        Try
            Dim i As Integer
            For i = 0 To dgStock.VisibleRowCount - 1
                If CStr(dgStock(i, 0)) = strProductDesc Then
                    Exit For
                End If
            Next
            dgStock.Select(i)

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub
End Class
