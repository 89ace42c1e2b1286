' Lets an operator build a list of sub-operation records on a handheld form, either by scanning
' barcodes or by typing a product code and weight, and then upload them. Scans arrive through the
' ScanData event at ProcessBarcodeRead, which picks a layout by barcode length and either rebuilds
' short layouts into a longer barcode string or passes the read through unchanged. Manual entry
' reaches the same ProcessData through btnEnter_Click. ProcessData validates the barcode, looks up
' the product and inserts a row into the local SubOperations table, after which RefreshDataGrid
' rereads that table into the grid. Start and End switch the form between entry mode and upload
' mode through ChangeButtonStatus, which decides the direction from btnStart.Enabled, so every
' handler that touches those buttons must keep them in step.
Imports System.Data.SqlServerCe
Public Class frmTransfer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "1D Laser"

    ''' <summary>
    ''' Scanner wrapper created in frmTransfer_Load and released in frmTransfer_Closing. Its
    ''' ScanData event drives ProcessBarcodeRead, and its Enabled flag is turned off while a read is
    ''' being handled and when End is pressed.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

#End Region

    ''' <summary>
    ''' Puts the form in its idle state: only Start and the type combo are usable, and the text
    ''' boxes hold placeholder words that the GotFocus handlers recognise and clear. Product types
    ''' are bound with the description shown and fldProductTypeID as the value, which ProcessData
    ''' later reads through SelectedValue.
    ''' </summary>
    Private Sub frmTransfer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim ds As New DataSet
            Me.Height = 350
            '---SET DEFAULT GRID ROW HEIGHT--
            SetGridDefaultRowHeight(dgSubOperation, 30 * sngScreenFactor)
            btnUpload.Enabled = False
            btnStart.Enabled = True
            btnEnd.Enabled = False
            txtProductCode.Enabled = False
            txtProductWeight.Enabled = False
            txtProductQTY.Enabled = False
            btnEnter.Enabled = False
            cmbProductType.Enabled = True
            txtProductCode.Text = "Product Code"
            txtProductWeight.Text = "Weight"
            txtProductQTY.Text = "QTY"
            ds = GetProductTypeShopRecords()
            cmbProductType.DataSource = ds.Tables("dsData")
            cmbProductType.DisplayMember = "fldProductTypeDescription"
            cmbProductType.ValueMember = "fldProductTypeID"
            '---INITIALIZE SCANNER---
            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True
            '---REFRESH DATA---
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Nothing check covers a Load that threw before the scanner was created. Clearing the
    ''' field afterwards keeps the disposed object from being used again.
    ''' </summary>
    Private Sub frmTransfer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not m_sdScanner Is Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Every decoded read goes straight to ProcessBarcodeRead with the raw barcode text.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As RenveTec.ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub

    ''' <summary>
    ''' Routes a scanned barcode by its length. A 16- or 36-character read is cut into product code
    ''' and weight and rebuilt into a new barcode string. Any other length is passed on as read.
    ''' Each branch first rejects reads that CheckDuplicatetReadSubOperation reports as already
    ''' scanned.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strData As String)
        ' Scanning is switched off before any check and back on after the Select, so a new read
        ' cannot start while a message box from this one is still open. The quantity box is forced
        ' to "1" because ProcessData reads the quantity from it.
        Try
            Dim strNewBarcodeEAN128 As String
            Dim strTempCode As String
            Dim intBarcodeLen As Integer

            '---DISABLE SCANNING---
            m_sdScanner.Enabled = False

            '---SET DEFAULT QTY---
            txtProductQTY.Text = "1"

            '---CHECK BARCODE FORMAT---
            ' An EAN-13 is taken by its first 12 digits, as Sub Operations does.
            If Len(strData) = 13 Then strData = Mid(strData, 1, 12)
            ' The length is taken after the EAN-13 trim, so a 13-digit read arrives here as 12
            ' characters and falls to Case Else, which sends it to the EAN-128 check unchanged.
            intBarcodeLen = Len(strData)
            Select Case intBarcodeLen
                Case 16
                    ' The duplicate check runs on the raw 16-character read, not on the rebuilt
                    ' barcode that ProcessData stores.
                    If Not CheckDuplicatetReadSubOperation(strData) Then
                        '---ORIGINAL BARCODE DATA LENGTH: 16---
                        txtProductCode.Text = AddLeadingZeros(Mid(strData, 1, 6), 12)
                        ' Characters 14 to 16 are scaled by 50/1000. For example, "123" gives 123
                        ' * 50 / 1000 = 6.150. The first six characters go through AddLeadingZeros
                        ' with length 12 to form the product code.
                        txtProductWeight.Text = Format(CSng(Mid(strData, 14, 3)) * 50 / 1000, "0.000")
                        '---MERGE TO EAN BARCODE---
                        strNewBarcodeEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        '---PROCESS DATA---
                        ProcessData(strNewBarcodeEAN128)
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                    End If
                Case 36
                    If Not CheckDuplicatetReadSubOperation(strData) Then
                        '---EAN128 DATA LENGTH: 36---
                        If CheckEAN128BarcodeValid(strData) Then
                            '---GET EAN BARCODE ELEMENTS---
                            txtProductCode.Text = CLng(Mid(strData, 4, 12))
                            ' CLng drops leading zeros from the 12-character code, so
                            ' "000012345678" is written as "12345678". Characters 21 to 26 are
                            ' read as hundredths, so "001250" becomes 12.5.
                            txtProductWeight.Text = CSng(Mid(strData, 21, 6)) / 100
                            ' Characters 29 to 36 are carried into MergeToEANBarcode36 as its
                            ' third part.
                            strTempCode = Mid(strData, 29, 8)
                            '---CONVERT BARCODE TO EAN Code 128---
                            strNewBarcodeEAN128 = MergeToEANBarcode36(txtProductCode.Text, txtProductWeight.Text, strTempCode)
                            '-----RESET VALUE-----
                            txtProductCode.Text = ""
                            ' Unlike the 16-character branch, the boxes are emptied before
                            ' ProcessData, so the parsed code and weight are not left on screen.
                            txtProductWeight.Text = ""
                            '---PROCESS DATA---
                            ProcessData(strNewBarcodeEAN128)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                    End If
                ' The 44, 45 and default branches behave alike. After the duplicate and validity
                ' checks, the read itself is what ProcessData receives and stores.
                Case 44
                    '---EAN128 DATA LENGTH: 44---
                    If Not CheckDuplicatetReadSubOperation(strData) Then
                        ' The validity check here only chooses the message shown. ProcessData runs
                        ' the same check again.
                        If CheckEAN128BarcodeValid(strData) Then
                            ProcessData(strData)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                    End If
                Case 45
                    '---EAN 128 BARCODE---
                    If Not CheckDuplicatetReadSubOperation(strData) Then
                        If CheckEAN128BarcodeValid(strData) Then
                            '---DO NOT NEED TO MERGE BARCODE---
                            ProcessData(strData)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                    End If
                Case Else
                    '-----DEFAULT----
                    If Not CheckDuplicatetReadSubOperation(strData) Then
                        If CheckEAN128BarcodeValid(strData) Then
                            '---DO NOT NEED TO MERGE BARCODE---
                            ProcessData(strData)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                    End If
            End Select
            '---ENABLE SCANNING---
            m_sdScanner.Enabled = True
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The three GotFocus handlers clear the box only while it still shows its placeholder word, so
    ''' typed text survives refocusing. Each also raises the soft keyboard.
    ''' </summary>
    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.GotFocus
        If txtProductCode.Text = "Product Code" Then txtProductCode.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        If txtProductWeight.Text = "Weight" Then txtProductWeight.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductQTY_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductQTY.GotFocus
        If txtProductQTY.Text = "QTY" Then txtProductQTY.Text = ""
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Restores the placeholder when the box is left empty and hides the soft keyboard. The weight
    ''' handler below does the same for its own box.
    ''' </summary>
    Private Sub txtProductCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.LostFocus
        If txtProductCode.Text = "" Then txtProductCode.Text = "Product Code"
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtProductWeight_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.LostFocus
        If txtProductWeight.Text = "" Then txtProductWeight.Text = "Weight"
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing the form raises Closing, which disposes the scanner.
    ''' </summary>
    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts a session after a Yes/No prompt. The scanner is enabled before the prompt whatever
    ''' the answer.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        '---SET SCANNER---
        m_sdScanner.Enabled = True

        Try
            Dim strMsg As String
            strMsg = "Do you want to do new Sub Operation?"
            '-----CHECK PREVIOUS DATA ENTRY-----
            Dim intReply As Integer
            intReply = MsgBox(strMsg, MsgBoxStyle.YesNo, "New Sub Operation")
            Select Case intReply
                Case MsgBoxResult.Yes
                    ' SubOperations is wiped only when CheckSubOperationRecordEntered returns
                    ' False. Otherwise nothing is cleared and the buttons stay as they were, so
                    ' the form stays out of entry mode.
                    If CheckSubOperationRecordEntered() = False Then
                        '-----CLEAR ALL SUBOPERATION RECORDS-----
                        SQLCEDeleteTableRecords("SubOperations", strConnectionStringCE)
                        RefreshDataGrid()
                        ChangeButtonStatus()
                    Else
                        MsgBox("You must upload data before you can start Sub Operation", MsgBoxStyle.Exclamation, "Upload Required")
                        RefreshDataGrid()
                    End If
                    lblMsg.Text = "New Sub Operation"
                Case MsgBoxResult.No
                    lblMsg.Text = "Ready to continue scan!"
                    ' No keeps the existing rows and still switches to entry mode, so scanning
                    ' continues on top of them.
                    ChangeButtonStatus()
            End Select
            '-----REFRESH DATA GRID-----
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Ends entry mode. Because btnStart is disabled during entry, ChangeButtonStatus takes its
    ''' second branch and enables Upload.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click

        '---DISABLE SCANNER---
        m_sdScanner.Enabled = False

        ChangeButtonStatus()

        '-----REFRESH DATA-----
        RefreshDataGrid()

    End Sub

    ''' <summary>
    ''' Toggles between two fixed states: entry mode, with inputs enabled and placeholders restored,
    ''' and upload mode, with inputs disabled and emptied and Upload enabled. The direction is
    ''' chosen only from btnStart.Enabled, so a caller whose buttons are out of step gets the
    ''' opposite state.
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
                ' Upload mode disables the type combo, unlike the idle state set in Load, where it
                ' stays enabled.
                cmbProductType.Enabled = False
                btnEnter.Enabled = False
                btnProductSearch.Enabled = False
                btnUpload.Enabled = True
                txtProductCode.Text = ""
                txtProductWeight.Text = ""
                txtProductQTY.Text = ""
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Manual entry path. The typed code and weight are checked, merged into a barcode by
    ''' MergeToEANBarcodeFromProductCode and sent to ProcessData like a scan.
    ''' </summary>
    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            Dim blnCheckProductCode As Boolean
            Dim blnCheckProductWeight As Boolean

            Dim strNewBarcodeEAN128 As String

            ' Only an empty box fails here. The placeholder "Product Code" passes this test and is
            ' left for CheckProductCodeEntry to reject.
            If txtProductCode.Text <> "" Then
                '---CHECK PRODUCT CODE---
                blnCheckProductCode = CheckProductCodeEntry(txtProductCode.Text)
                blnCheckProductWeight = CheckProductWeightEntry(txtProductWeight.Text)
                ' Both checks run before any message, so a single press can report both errors.
                ' Only the failing box is reset to its placeholder.
                If blnCheckProductCode = True And blnCheckProductWeight = True Then
                    '---MERGE TO EAN BARCODE---
                    strNewBarcodeEAN128 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)
                    '---PROCESS DATA---
                    ProcessData(strNewBarcodeEAN128)
                    '---RESET ALL FIELS---
                    txtProductCode.Text = "Product Code"
                    txtProductWeight.Text = "Weight"
                    txtProductQTY.Text = "QTY"
                    ' All inputs return to their placeholders after ProcessData, whether or not it
                    ' inserted a row.
                    cmbProductType.Text = "Type"
                Else
                    If blnCheckProductCode = False Then
                        lblMsg.Text = txtProductCode.Text & " is not valid!"
                        MsgBox(txtProductCode.Text & " is not valid!", MsgBoxStyle.Exclamation, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If
                    If blnCheckProductWeight = False Then
                        lblMsg.Text = "Invalid Weight!"
                        MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation, "Product Weight Error")
                        txtProductWeight.Text = "Weight"
                    End If
                End If
            Else
                lblMsg.Text = "Invalid Product Code!"
                MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation, "Product Code Error")
                txtProductCode.Text = "Product Code"
            End If
            '---REFRESH GRID---
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uploads after an OK/Cancel prompt. Start, End and Upload are disabled during the call so
    ''' none can be pressed while it runs.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim intVal As DialogResult
        intVal = MessageBox.Show("Are you sure you want to Upload Sub Operation?", "Upload Sub Operation", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If intVal = DialogResult.OK Then
            lblMsg.Text = "Uploading Sub Operation ..."
            ' DoEvents lets the "Uploading" label repaint before the long UploadSubOperationWS
            ' call blocks the form.
            Application.DoEvents()
            btnUpload.Enabled = False   '---disable the button while processing---
            btnStart.Enabled = False
            btnEnd.Enabled = False
            '---UPLOAD DATA---
            UploadSubOperationWS()
            '---REFRESH GRID---
            RefreshDataGrid()
            '---UPDATE MESSAGE---
            lblMsg.Text = "Uploading Completed"
            btnUpload.Enabled = True
            btnStart.Enabled = True
            btnEnd.Enabled = False
            ' Afterwards Upload and Start are re-enabled and End stays off, which leaves
            ' ChangeButtonStatus seeing the idle direction on the next Start.
            Application.DoEvents()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' frmProductSearch reports its choice through the shared strSelectProductCode. The code is
    ''' cleared before the dialog, so a cancelled search leaves the product code box untouched.
    ''' </summary>
    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click
        Try
            Dim frmProduct As New frmProductSearch

            '-----CLEAR PREVIOUS ID-----
            strSelectProductCode = ""
            strSelectProductDescription = ""

            '-----DISPLAY FORM-----
            frmProduct.ShowDialog()

            '-----PASS SELECTED ID TO APPLICATION-----
            If strSelectProductCode <> "" Then
                txtProductCode.Text = strSelectProductCode
                txtProductWeight.Focus()
                InputPanel1.Enabled = True
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the grid's current row. The prompt shows column 0 of that row, which DisplayDataGrid
    ''' maps to the product description.
    ''' </summary>
    Private Sub btndelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndelete.Click
        Try
            If MsgBox("You Are About To Delete Product: " & dgSubOperation.Item(dgSubOperation.CurrentCell.RowNumber, 0) & vbCrLf & vbCrLf & "Press OK To Proceed.", MsgBoxStyle.OkCancel, "Delete Confirmation") = MsgBoxResult.Ok Then
                Dim intRowIndex As Integer = dgSubOperation.CurrentCell.RowNumber
                Dim ds As DataSet = GetSubOperationRecords()
                ' The row index from the grid is applied to a freshly fetched
                ' GetSubOperationRecords result, so this relies on both having the same row order.
                ' Column 1 of that row is read as the EAN barcode.
                Dim ProductEAN As Long = CLng(ds.Tables(0).Rows(intRowIndex)(1))

                ' Matching on the barcode value removes every SubOperations row that carries it,
                ' not just the selected one.
                Dim strSQL As String = "DELETE SubOperations WHERE (fldProductEANBarcode = " & CStr(ProductEAN) & ")"
                SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)

                RefreshDataGrid()
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the "dsData" table and remaps the first four column styles of TableStyles(0), so the
    ''' grid must already have a table style with at least four columns.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        Try
            dgSubOperation.DataSource = ds.Tables("dsData")

            dgSubOperation.TableStyles(0).MappingName = "dsData"
            dgSubOperation.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            dgSubOperation.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            ' Widths scale with sngScreenFactor. At a factor of 2, for example, the product column
            ' is 210 pixels wide and the quantity column 50.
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
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rereads all sub-operation records and rebinds them. Most handlers call this after any
    ''' change.
    ''' </summary>
    Private Sub RefreshDataGrid()
        Try

            Dim ds As DataSet

            '---GET SUBOPERATION RECORDS---
            ds = GetSubOperationRecords()

            ' An empty result is still bound so that rows from the previous binding disappear. The
            ' grid is disabled so no current cell can be acted on.
            If ds.Tables("dsData").Rows.Count = 0 Then
                dgSubOperation.Enabled = False
                DisplayDataGrid(ds)
            Else
                If dgSubOperation.Enabled = False Then dgSubOperation.Enabled = True
                DisplayDataGrid(ds)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Common end point for scans and manual entry. It validates the barcode, extracts the product
    ''' code and stores a row only if GetProductDescription finds the product.
    ''' </summary>
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)
        Try

            Dim blnCheckBarcodeValid As Boolean
            Dim strProductCode, strProductDescription As String

            '---CHECK BARCODE FORMAT---
            blnCheckBarcodeValid = CheckEAN128BarcodeValid(strBarcodeEAN128)

            ' The barcode is validated again here because manual entry and rebuilt scans reach
            ' this method without the scan-time check. A product counts as missing when
            ' GetProductDescription returns "".
            If blnCheckBarcodeValid = True Then
                '---BARCODE VALID---
                strProductCode = ExtractProductCode(strBarcodeEAN128)
                lblMsg.Text = "Processing " & strProductCode & " ..."

                '---CHECK PRODUCT CODE---
                If GetProductDescription(strProductCode) = "" Then
                    '---PRODUCT NOT FOUND---
                    lblMsg.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation, "Barcode Error")
                Else
                    '---PRODUCT CODE FOUND---
                    strProductDescription = GetProductDescription(strProductCode)
                    ' The description is fetched a second time and passed through
                    ' CheckBarcodeFrame for the status line. The insert then takes its weight from
                    ' clsGS1.GetWeight and its quantity from txtProductQTY through CSng. Scans set
                    ' that box to "1", but a manual entry left at the "QTY" placeholder makes CSng
                    ' throw. The Catch then shows the message and no row is inserted.
                    lblMsg.Text = CheckBarcodeFrame(strProductDescription) & " scanned!"
                    '===INSERT RECORD INTO TABLE===
                    InsertSubOperationRecord(strBarcodeEAN128, CLng(strProductCode), Convert.ToSingle(clsGS1.GetWeight(strBarcodeEAN128)), CSng(txtProductQTY.Text), CInt(cmbProductType.SelectedValue), ExtractTransactionNo(strBarcodeEAN128), intCurrentOperator)
                    '===REFRESH GRID DATA
                    RefreshDataGrid()
                End If
            Else
                '---BARCODE NOT VALID---
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
