' Runs a customer order-picking screen on a handheld device. Each scan arrives through the
' ScannerDevice event and is decoded by its length into a barcode string. The scan is then saved
' with InsertScanRecord and passed to ProcessData, which looks up the product, reloads the grid of
' scanned records and selects the matching row. Instead of scanning, the user can type a product
' code and a quantity, optionally picking the code from the product search dialog. Start and End
' switch the form between idle and scanning through ChangeButtonStatus, and Start can empty
' ScannedRecords to begin a new pick. Upload sends the orders through mdlRenveTec and then closes
' the form.
Partial Public Class frmOrderPickCustomer

    Private intRowNumber As Integer
    ''' <summary>
    ''' Declared WithEvents so that its ScanData event reaches m_sdScanner_ScanData. It is created
    ''' in Load, then disposed and set to Nothing in Closing.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmOrderPick_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Height = 350
            SetGridDefaultRowHeight(dgStock, 30)
            ' Starts in the idle state that ChangeButtonStatus toggles from. Only Start is usable,
            ' and manual entry stays off until Start is pressed.
            btnStart.Enabled = True
            btnEnd.Enabled = False
            txtProductCode.Enabled = False
            txtProductWeight.Enabled = False
            btnEnter.Enabled = False
            btnProductSearch.Enabled = False
            InputPanel1.Enabled = False
            ' Loads the existing scanned records. They remain until Start is answered with Yes.
            RefreshDataGrid()
            m_sdScanner = New ScannerDevice(Me)
            ' The scanner is enabled here before Start is pressed, so scans are processed as soon
            ' as the form loads.
            m_sdScanner.Enabled = True

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub


    Private Sub frmOrderPick_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Guarded because the scanner exists only after Load has run. Setting it to Nothing keeps
        ' this handler from disposing it twice.
        If Not m_sdScanner Is Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ' Every scan, whatever its barcode type, goes through ProcessBarcodeRead.
        ProcessBarcodeRead(e.Barcode)
    End Sub

    Private Sub ProcessBarcodeRead(ByVal strData As String)

        Try

            Dim strBarcode As String
            Dim strProductCode As String

            'if it has scan by weight

            Dim sngWeight As Single
            Dim sngTotalWeight As Single

            ' Hides the input panel before the scan fills the text boxes directly.
            InputPanel1.Enabled = False

            ' An empty read is ignored, and neither the text boxes nor the database are touched.
            If strData = "" Then Exit Sub

            ' The length of the scan picks the decoding. Lengths 12, 13 and 16 are rebuilt into a
            ' merged barcode, length 36 is cut into fixed fields, and 44, 45 and all other lengths
            ' are passed on unchanged once they pass the duplicate and validity checks.
            Select Case Len(strData)
                Case Is = 12

                        ' A 12-character code starting with 020 carries a price instead of a
                        ' weight. The weight is found by dividing that price by the product's unit
                        ' price.
                        If Mid(strData, 1, 3) = "020" Then 'scan by weight
                            ' There is price in the EAN
                            txtProductCode.Text = CLng(Mid(strData, 4, 4)) + strEANCompany
                            ' Characters 9 to 12 hold the price in hundredths. For example, 0450
                            ' at a unit price of 3 gives 4.50 / 3 = 1.500. The code must already
                            ' be in txtProductCode, because the price lookup reads it back from
                            ' there.
                            txtProductWeight.Text = Format(CSng(Mid(strData, 9, 4)) / 100 / Convert.ToSingle(GetProductPrice(CLng(txtProductCode.Text))), "0.000")
                            ' MergeToEANBarcode combines the code and weight into the single
                            ' string that is both stored and processed below.
                            strBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            InsertScanRecord(strBarcode, 0, 1)
                            ProcessData(strBarcode)
                        Else 'scan by unit qty
                            ' Any other 12-character scan is used whole as the product code, with
                            ' leading zeros dropped by CLng. A weight of 0 marks it as a
                            ' unit-count item.
                            txtProductCode.Text = CLng(Mid(strData, 1, 12))
                            txtProductWeight.Text = "0"
                            strBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            InsertScanRecord(strBarcode, 0, 1)
                            ProcessData(strBarcode)
                        End If

                Case Is = 13

                    ' A 13-character code whose first two digits are 22 to 29 carries a price. Any
                    ' other 13-character code is read as a unit item.
                    If Mid(strData, 1, 2) = "22" Or Mid(strData, 1, 2) = "23" Or Mid(strData, 1, 2) = "24" _
                            Or Mid(strData, 1, 2) = "25" Or Mid(strData, 1, 2) = "26" Or Mid(strData, 1, 2) = "27" _
                            Or Mid(strData, 1, 2) = "28" Or Mid(strData, 1, 2) = "29" Then 'scan by weight

                        ' There is price in the EAN
                        txtProductCode.Text = CLng(Mid(strData, 1, 12))
                        ' Characters 8 to 12 hold the price in hundredths. For example, 01250
                        ' gives 12.50, and with a customer price of 5 the weight becomes 2.50.
                        ' Unlike the 12-character case, the price comes from
                        ' GetProductPriceCustomerCode and the weight is formatted to two decimals.
                        sngWeight = CSng(Mid(strData, 8, 5)) / 100
                        sngTotalWeight = sngWeight / GetProductPriceCustomerCode(txtProductCode.Text)
                        txtProductWeight.Text = Format(sngTotalWeight, "0.00")
                    Else 'scan by unit qty
                        ' Only the first 12 of the 13 characters become the product code, so the
                        ' last character is dropped.
                        txtProductCode.Text = CLng(Mid(strData, 1, 12))
                        txtProductWeight.Text = "0"

                    End If

                    ' Shared by both 13-character branches. The scan is recorded with
                    ' InsertScanRecord before ProcessData looks it up.
                    strBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                    InsertScanRecord(strBarcode, 0, 1)
                    ProcessData(strBarcode)

                Case Is = 16
                    'product code padded to 12 digits, weight in units of 50 gram
                    txtProductCode.Text = AddLeadingZeros(Mid(strData, 1, 6), 12)

                    ' Characters 14 to 16 count the 50-gram units. For example, 040 gives 40 * 50
                    ' / 1000 = 2.000.
                    txtProductWeight.Text = Format(CSng(Mid(strData, 14, 3)) * 50 / 1000, "0.000")
                    strBarcode = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                    InsertScanRecord(strBarcode, 0, 1)
                    ProcessData(strBarcode)

                Case Is = 36
                    ' A 36-character code is rejected if it was already scanned. It is then
                    ' checked for validity before its fields are cut out by fixed position.
                    If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                        If CheckEAN128BarcodeValid(strData) = True Then
                            'by fixing no of digits, extract relevant info out

                            txtProductCode.Text = CLng(Mid(strData, 4, 12))
                            ' Characters 21 to 26 hold the weight in hundredths, so 001250 becomes
                            ' 12.5. Characters 29 to 36 become the third value passed to
                            ' MergeToEANBarcode36.
                            txtProductWeight.Text = CSng(Mid(strData, 21, 6)) / 100
                            strProductCode = Mid(strData, 29, 8)

                            strBarcode = MergeToEANBarcode36(txtProductCode.Text, txtProductWeight.Text, strProductCode)
                            ' The text boxes only carried the values into the merge, so they are
                            ' cleared here. The 12, 13 and 16 cases instead leave the decoded
                            ' values on screen.
                            txtProductCode.Text = ""
                            txtProductWeight.Text = ""

                            InsertScanRecord(strBarcode, 0, 1)
                            ProcessData(strBarcode)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                    End If
                Case Is = 44
                    ' Lengths 44 and 45 and the Case Else below are handled the same way. The raw
                    ' scan is stored and processed as it is, with no fields extracted.
                    If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                        If CheckEAN128BarcodeValid(strData) = True Then
                            InsertScanRecord(strData, 0, 1)
                            ProcessData(strData)
                        Else
                            lblMsg.Text = "Not a valid EAN Barcode!"
                            MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Else
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                    End If
                Case Is = 45
                    If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                        If CheckEAN128BarcodeValid(strData) = True Then
                            InsertScanRecord(strData, 0, 1)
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
                    If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                        If CheckEAN128BarcodeValid(strData) = True Then
                            InsertScanRecord(strData, 0, 1)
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


        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.GotFocus
        ' Each box uses its own text as a placeholder. The placeholder is cleared on GotFocus and
        ' put back on LostFocus if the box is left empty, and the input panel is shown only while
        ' a box has focus.
        If txtProductCode.Text = "Product Code" Then txtProductCode.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        If txtProductWeight.Text = "Weight" Then txtProductWeight.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductCount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCount.GotFocus
        If txtProductCount.Text = "Qty" Then txtProductCount.Text = ""
        InputPanel1.Enabled = True
    End Sub


    Private Sub txtProductCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.LostFocus
        If txtProductCode.Text = "" Then txtProductCode.Text = "Product Code"
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtProductWeight_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.LostFocus
        If txtProductWeight.Text = "" Then txtProductWeight.Text = "Weight"
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtProductCount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCount.LostFocus
        If txtProductCount.Text = "" Then txtProductCount.Text = "Qty"
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' A second handler for Closing. Both run when the form closes, and this one hides the input
    ''' panel.
    ''' </summary>
    Private Sub frmOrderPickCustomer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        InputPanel1.Enabled = False
    End Sub

    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' Enable the scanner
        If Not m_sdScanner Is Nothing Then m_sdScanner.Enabled = True
        Try
            'Start
            InputPanel1.Enabled = False
            ' Yes resets the product counts and empties ScannedRecords for a fresh pick, while No
            ' keeps the existing records. In both cases the grid is reloaded and
            ' ChangeButtonStatus moves the form into scanning.
            Select Case MsgBox("Do you want to do new Order Customer Pick?", MsgBoxStyle.YesNo, "New Order Customer Pick")
                Case MsgBoxResult.Yes
                    ResetProductsCount()
                    SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                    RefreshDataGrid()
                    lblMsg.Text = "New Order Customer Pick"
                Case MsgBoxResult.No
                    lblMsg.Text = "Ready to continue scan!"
            End Select
            RefreshDataGrid()
            ChangeButtonStatus()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' Disable the scanner
        If Not m_sdScanner Is Nothing Then m_sdScanner.Enabled = False
        ' Because btnStart is disabled while scanning, ChangeButtonStatus switches back to idle.
        ' The scanner then stays off until Start turns it on again.
        ChangeButtonStatus()
        RefreshDataGrid()
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Turns the scanner off and loads the records without the PLU data that RefreshDataGrid uses.
    ''' If no rows come back, the grid keeps its current contents.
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
    ''' Treats btnStart.Enabled as the current state and flips it, so calls must alternate between
    ''' Start and End. Entering scanning restores the three placeholders. Leaving it clears the code
    ''' and weight but leaves the quantity box as it is, and any exception is swallowed.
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
                txtProductCode.Text = "Product Code"
                txtProductWeight.Text = "Weight"
                txtProductCount.Text = "Qty"
            Else
                btnStart.Enabled = True
                btnEnd.Enabled = False
                txtProductCode.Enabled = False
                txtProductWeight.Enabled = False
                btnEnter.Enabled = False
                btnProductSearch.Enabled = False
                txtProductCode.Text = ""
                txtProductWeight.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            ' The placeholder text "Product Code" is not empty, so it passes this test and is then
            ' judged by CheckProductCodeEntry.
            If txtProductCode.Text <> "" Then
                Dim blnCheckProductCodeEntry As Boolean = CheckProductCodeEntry(txtProductCode.Text)
                ' A manual entry needs a product code that CheckProductCodeEntry accepts and a
                ' numeric quantity. The weight box is not read. The code is turned into its
                ' barcode before the quantity is passed to UpdateDatabaseQTYOnly.
                If blnCheckProductCodeEntry = True And IsNumeric(txtProductCount.Text) = True Then
                    UpdateDatabaseQTYOnly(GetProductBarcodeByProductCode(txtProductCode.Text), CInt(txtProductCount.Text))
                    txtProductCode.Text = "Product Code"
                    txtProductWeight.Text = "Weight"
                    txtProductCount.Text = "Qty"
                Else
                    ' The same message covers both a rejected code and a non-numeric quantity.
                    lblMsg.Text = txtProductCode.Text & " is not valid!"
                    MsgBox(txtProductCode.Text & " is not valid!", MsgBoxStyle.Exclamation, "Product Code Error")
                    txtProductCode.Text = "Product Code"
                End If
            Else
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

    Private Sub btnProductSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click
        Try
            Dim objSearchBar As New frmProductSearch

            ' The search dialog returns its choice through the shared strSelectProductCode, so
            ' that variable is cleared first. If it is still empty afterwards, nothing is changed.
            strSelectProductCode = ""
            strSelectProductDescription = ""

            objSearchBar.ShowDialog()

            If strSelectProductCode <> "" Then
                txtProductCode.Text = strSelectProductCode
                ' Moving focus to the weight box also clears its placeholder through its GotFocus
                ' handler.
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
    ''' Requires dgStock to already have a table style with at least three column styles; otherwise
    ''' the index throws and the message is shown. Widths are scaled by sngScreenFactor, so 118 at a
    ''' factor of 1.5 becomes 177.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)
        Try
            dgStock.DataSource = ImportDataSet.Tables("dsData")
            dgStock.TableStyles(0).MappingName = "dsData"

            dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "Product"
            dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            dgStock.TableStyles(0).GridColumnStyles(0).Width = CInt(118 * sngScreenFactor)
            dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "Quantity"
            dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Qty"
            dgStock.TableStyles(0).GridColumnStyles(1).Width = CInt(30 * sngScreenFactor)
            dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "Weight"
            dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Wgt"
            dgStock.TableStyles(0).GridColumnStyles(2).Width = CInt(50 * sngScreenFactor)
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub RefreshDataGrid()
        Try
            InputPanel1.Enabled = False
            ' An empty result is still bound, so old rows disappear from the grid, which is then
            ' disabled until rows return.
            Dim _dsData As DataSet = GetScannedStockTakeRecordsWithPLU()

            If _dsData.Tables("dsData").Rows.Count = 0 Then
                dgStock.Enabled = False
                DisplayDataGrid(_dsData)
            Else
                If dgStock.Enabled = False Then dgStock.Enabled = True
                DisplayDataGrid(_dsData)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub


    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)
        Try
            Dim blnExist As Boolean

            ' This check covers every path, including the barcodes merged in the 12, 13 and 16
            ' cases, which ProcessBarcodeRead never validated.
            If CheckEAN128BarcodeValid(strBarcodeEAN128) = True Then
                Dim strProductCode As String = ExtractProductCode(strBarcodeEAN128)
                lblMsg.Text = "Processing " & strProductCode & " ..."
                ' ProcessProduct returns False for an unknown product. The method then stops
                ' before the grid refresh, and the scan record InsertScanRecord saved earlier is
                ' left in place.
                blnExist = ProcessProduct(strBarcodeEAN128, 1)
                Dim strProductDescriptionEAN As String
                If blnExist = False Then
                    lblMsg.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation, "Barcode Error")
                    Exit Sub
                End If

                ' The description is the value GetScannedItem compares with the first grid column
                ' to find the scanned row.
                strProductDescriptionEAN = GetProductDescriptionWithPLU(strProductCode)
                lblMsg.Text = CheckBarcodeFrame(strProductDescriptionEAN) & " scanned!"
                ' The refresh must come before GetScannedItem so the search runs over the newly
                ' bound rows.
                RefreshDataGrid()
                GetScannedItem(strProductDescriptionEAN)
            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub GetScannedItem(ByVal strProductDesc As String)
        Try

            Dim intCount As Integer

            ' All bound rows are searched; with no match nothing is selected.
            Dim intRows As Integer = CType(dgStock.DataSource, DataTable).Rows.Count
            ' Compares column 0 of each row. On a match, Exit For leaves intCount at that row;
            ' otherwise the loop ends with intCount equal to intRows.
            For intCount = 0 To intRows - 1
                If CType(dgStock(intCount, 0), String) = strProductDesc Then
                    Exit For
                End If
            Next intCount

            ' Only a match is selected. For example, with 5 rows and no match, intCount ends at 5
            ' and nothing is selected.
            If intCount < intRows Then dgStock.Select(intCount)

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub btnUploadOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadOrder.Click
        Try
            Dim result As DialogResult
            result = MessageBox.Show("Are you sure you want to Upload Mobile Order?", "Upload Mobile Orders", _
                MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If result = DialogResult.OK Then

                Dim objChooseDate As New frmSelectDate

                objChooseDate.lblMessage.Text = "Please Select Date to Upload."

                ' The chosen date is not read back here. Clicking OK on the date dialog only
                ' decides whether the upload runs.
                If objChooseDate.ShowDialog = Windows.Forms.DialogResult.OK Then

                    DisableControls()
                    lblMsg.Text = "Uploading Mobile Orders ..."

                    ' DoEvents lets the status text and the disabled controls repaint before the
                    ' upload call blocks the UI thread.
                    System.Windows.Forms.Application.DoEvents()
                    btnUploadOrder.Enabled = False

                    mdlRenveTec.UploadNewOrderApendWS()

                    RefreshDataGrid()
                    lblMsg.Text = "Uploading Mobile Order Completed"
                    btnUploadOrder.Enabled = True
                    System.Windows.Forms.Application.DoEvents()
                    ' Pauses through DelaymSeconds so the completion message stays visible before
                    ' Finally closes the form.
                    DelaymSeconds(2000)
                End If
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            ' Finally runs after OK, Cancel and errors alike, so this button always closes the
            ' form, even when the user declines the upload.
            btnUploadOrder.Enabled = True
            EnableControls()
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Locks manual entry and upload while uploading. EnableControls turns them all back on,
    ''' including the entry boxes, whatever state Start and End had left them in.
    ''' </summary>
    Private Sub DisableControls()
        txtProductCode.Enabled = False
        txtProductCount.Enabled = False
        txtProductWeight.Enabled = False
        btnEnter.Enabled = False
        btnProductSearch.Enabled = False
        btnUploadOrder.Enabled = False

    End Sub
    Private Sub EnableControls()
        txtProductCode.Enabled = True
        txtProductCount.Enabled = True
        txtProductWeight.Enabled = True
        btnEnter.Enabled = True
        btnProductSearch.Enabled = True
        btnUploadOrder.Enabled = True

    End Sub

End Class
