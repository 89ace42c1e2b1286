Imports System.Data.SqlServerCe
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Imaging


''' <summary>
''' Runs the goods-despatch screen for the selected customer order. Scanned or typed products are
''' turned into EAN barcodes and recorded in the local GoodsDespatched table, and the grid reloads
''' after each change. Scans go through ProcessBarcodeRead: short or price-embedded codes become a
''' product-code barcode and go to ProcessDataManual, while GS1 and pallet barcodes go to
''' ProcessData. Typed entries go from btnEnter_Click to ProcessDataManual. The hidden Note and EAN
''' grid columns are read back through the current grid row, and module-level globals carry the
''' selected order, customer and search results. Upload and Close both clear the order's lock
''' through the web service.
''' </summary>
Public Class frmGoodsDespatched

    ''' <summary>
    ''' Grid row last clicked by the user; Load resets it to zero.
    ''' </summary>
    Private intRowNumber As Integer
    ''' <summary>
    ''' Copy of the weight-only checkbox taken when each scan arrives, so the checkbox state at scan
    ''' time decides how that barcode is handled.
    ''' </summary>
    Private blnWeightOnly As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private WithEvents m_sdScanner As ScannerDevice

    Private Sub frmGoodsDespatched_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Fixed form height in pixels, set before the grid is filled.
            Me.Height = 350

            'Set Grid Row Height
            SetGridDefaultRowHeight(Me.dgStock, 45 * sngScreenFactor)

            lblCustomer.Text = strSelectedCustomer

            ' The soft input panel stays hidden until one of the entry text boxes gets focus.
            InputPanel1.Enabled = False

            'Refresh Table
            RefreshDataGrid()

            'Set intRowNumber
            intRowNumber = 0

            'Create New ScannerDevice instance with handle to this form
            m_sdScanner = New ScannerDevice(Me)


            'Enable Scanner
            m_sdScanner.Enabled = True


            ' Placeholder texts act as empty markers; the GotFocus and LostFocus handlers compare
            ' against these exact strings, so any change here must be matched there.
            txtProductCode.Text = "Product Code"
            txtProductWeight.Text = "Weight"
            txtProductCount.Text = "Qty"
            cmbProductType.Text = "Type"

        Catch ex As Exception
            ' Errors are only shown, never rethrown, so a failed load leaves the form open with
            ' whatever state was reached before the failure.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmGoodsDespatched_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Clean up.
        If Not m_sdScanner Is Nothing Then
            ' Releases the scanner device when the form closes; setting the field to Nothing keeps
            ' a second Closing call from disposing it again.
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    Private Sub m_sdScanner_ScanData(ByVal sender As System.Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ' Reads the checkbox on every scan rather than at load, so toggling it takes effect on the
        ' next barcode.
        blnWeightOnly = chkWeightOnly.Checked
        ProcessBarcodeRead(e.Barcode, blnWeightOnly)

    End Sub

    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProductCode.GotFocus
        ' Clears the placeholder only, so a real code typed earlier is kept when the box is
        ' entered again.
        If txtProductCode.Text = "Product Code" Then txtProductCode.Text = ""
        ' Shows the soft input panel while a text box is being edited; the LostFocus handlers hide
        ' it again.
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProductWeight.GotFocus
        If txtProductWeight.Text = "Weight" Then txtProductWeight.Text = ""
        InputPanel1.Enabled = True
    End Sub
    Private Sub txtProductCount_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProductCount.GotFocus
        If txtProductCount.Text = "Qty" Then txtProductCount.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductCode_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProductCode.LostFocus
        ' An empty box gets its placeholder back, which btnEnter_Click later treats as an invalid
        ' product code.
        If txtProductCode.Text = "" Then txtProductCode.Text = "Product Code"
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtProductCount_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProductCount.LostFocus
        If txtProductCount.Text = "" Then txtProductCount.Text = "Qty"
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtProductWeight_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtProductWeight.LostFocus
        If txtProductWeight.Text = "" Then txtProductWeight.Text = "Weight"
        InputPanel1.Enabled = False
    End Sub

    Private Sub dgStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgStock.Click

        Try
            ' Column 6 is the hidden EAN barcode column set up in DisplayDataGrid; it is turned
            ' back into a product code so the entry boxes describe the clicked row.
            txtProductCode.Text = GetProductCodeByEANBarcode(CLng(dgStock(dgStock.CurrentCell.RowNumber, 6)))
            ' Defaults the quantity to one for the clicked product.
            txtProductCount.Text = 1
            cmbProductType.Text = dgStock(dgStock.CurrentCell.RowNumber, 1)

            intRowNumber = dgStock.CurrentCell.RowNumber
            ' Column 5 is the hidden note column; its text is shown in the message label because
            ' the grid gives it no width.
            lblMsg.Text = CStr(dgStock(dgStock.CurrentCell.RowNumber, 5))

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub txtProductCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProductCode.Click

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim sbSQL As String

        sbSQL = "UPDATE Orders SET OrderLocked = " & 0 & ", OrderLockDateTime = GETDATE()" & " WHERE OrderID = " & lngSelectedOrderID
        Try
            Dim ws As New IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL
            ws.ExecuteSQLStatementSMS(sbSQL)

            Me.Close()
        Catch ex As Exception
            ' The screen stays, so Close can unlock the order once the service answers.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub


    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click

        Try
            If txtProductCode.Text <> "" Then
                ' The replacement code must differ from the product in the current grid row;
                ' replacing a product with itself is refused.
                If GetProductCodeByEANBarcode(CLng(dgStock(dgStock.CurrentCell.RowNumber, 6))) <> txtProductCode.Text Then 'Double Check for Same
                    ' Stored in the shared global so other forms and modules can see which code
                    ' was chosen as the replacement.
                    strSelectProductReplaceCode = txtProductCode.Text

                    ' Both sides are passed as barcodes: the grid row's EAN and the barcode looked
                    ' up for the typed code, with the quantity box converted to Single, so that
                    ' box must hold a number.
                    UpdateGoodsDespatchedProductReplace(CLng(dgStock(dgStock.CurrentCell.RowNumber, 6)), CLng(GetProductBarcodeByProductCode(strSelectProductReplaceCode)), CSng(txtProductCount.Text))
                    RefreshDataGrid()
                Else
                    MsgBox("Product Code Cannot Be The Same As Product Grid", MsgBoxStyle.Exclamation, "Data Entry Error")
                End If

            Else
                MsgBox("No Product Code Entered, Please Try Again.", MsgBoxStyle.Exclamation, "Data Entry Error")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'Enable Scanner
        m_sdScanner.Enabled = True

        Try
            Select Case MsgBox("Do you want to do new Goods Despatched?", MsgBoxStyle.YesNo, "New Goods Despatched")

                Case MsgBoxResult.Yes

                    ' Yes removes every locally recorded despatch row, starting the despatch from
                    ' an empty table.
                    SQLCEDeleteTableRecords("GoodsDespatched", strConnectionStringCE)
                    RefreshDataGrid()
                    lblMsg.Text = "New Goods Received"

                Case MsgBoxResult.No
                    lblMsg.Text = "Ready to continue scan!"

            End Select

            'Refresh Table
            RefreshDataGrid()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try

            If txtProductCode.Text <> "" Then
                ' Both checks run before the barcode is built, so an invalid code and an invalid
                ' weight can each be reported on the same press.
                Dim blnProductCodeOK As Boolean = CheckProductCodeEntry(txtProductCode.Text)
                Dim blnProductWeightOK As Boolean = CheckProductWeightEntry(txtProductWeight.Text)

                If blnProductCodeOK And blnProductWeightOK Then

                    ' Combines the typed product code and weight into one EAN barcode so manual
                    ' entry follows the same path as a scan.
                    Dim strBarcodeEAN13 As String = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)

                    ' ProcessDataManual reads the quantity box for the count, so the boxes are
                    ' only reset to placeholders after this call returns.
                    ProcessDataManual(strBarcodeEAN13)

                    txtProductCode.Text = "Product Code"
                    txtProductWeight.Text = "Weight"
                    txtProductCount.Text = "Qty"
                    cmbProductType.Text = "Type"

                Else

                    If blnProductCodeOK = False Then
                        lblMsg.Text = txtProductCode.Text & " is not valid!"
                        MsgBox(txtProductCode.Text & " is not valid!", MsgBoxStyle.Exclamation, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If

                    If blnProductWeightOK = False Then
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


            'Refresh Table
            RefreshDataGrid()

            ' Clears the shared selections left by the search and replace flows so a later entry
            ' does not pick up a stale product.
            strSelectProductCode = ""
            strSelectProductReplaceCode = ""
            strSelectProductDescription = ""

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try


    End Sub



    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click

        Try

            Dim frm As New frmProductSearch

            ' Clears the shared results before opening the search, so a search closed without a
            ' choice leaves them empty and the boxes untouched.
            strSelectProductCode = ""
            strSelectProductDescription = ""

            frm.ShowDialog()

            If strSelectProductCode <> "" Then
                txtProductCode.Text = strSelectProductCode
                ' After a product is chosen, focus moves to the weight box, which is the next
                ' value manual entry needs.
                txtProductWeight.Focus()
                InputPanel1.Enabled = True
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub btnUploadOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadOrder.Click

        Try

            InputPanel1.Enabled = False

            If MessageBox.Show("Are you sure you want to Upload Goods Despatched?", "Upload Goods Despatched", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then

                ' blnPrompt is a shared flag that must be True after this block for the upload to
                ' run; it is reset here so an earlier run cannot carry over.
                blnPrompt = False
                'Disable Buttons
                DisableControls()

                ' When carton counts are disabled, the upload goes ahead directly; otherwise the
                ' counts dialog is responsible for setting blnPrompt.
                If strDisableCartonCount = "TRUE" Then
                    blnPrompt = True

                Else
                    Dim frm As New frmGoodsDespatchedCounts
                    frm.ShowDialog()
                End If

                If blnPrompt = True Then

                    lblMsg.Text = "Uploading Goods Despatched ..."
                    ' Lets the label repaint before the upload call blocks the UI thread.
                    Application.DoEvents()
                    btnUploadOrder.Enabled = False

                    ' Sends the recorded despatch rows through the web service, and the grid is
                    ' reloaded afterwards to show what is left locally.
                    UploadGoodsDespatchedWS()

                    'Refresh Table
                    RefreshDataGrid()

                    lblMsg.Text = "Uploading Goods Despatched Completed"
                    btnUploadOrder.Enabled = True
                    Application.DoEvents()

                Else
                    MsgBox("Upload Cancelled", MsgBoxStyle.Information, "Operation Cancelled")

                End If

            End If


        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally
            Dim sbSQL As String

            ' Runs in Finally, so the order lock is cleared and the form closes whether the upload
            ' succeeded, failed or was cancelled at the first prompt.
            sbSQL = "UPDATE Orders SET OrderLocked = " & 0 & ", OrderLockDateTime = GETDATE()" & " WHERE OrderID = " & lngSelectedOrderID
            Try
                Dim ws As New IXRORIO.IXRORIOWebServices
                ws.Url = strIXRORIOWebServicesURL
                ws.ExecuteSQLStatementSMS(sbSQL)
            Catch ex As Exception
                If ex.Message <> "" Then MessageBox.Show(ex.Message)
            End Try
            ' Re-enables the buttons that DisableControls turned off, even though the form closes
            ' next, so no path leaves them disabled.
            btnUploadOrder.Enabled = True
            EnableControls()
            Me.Close()
        End Try

    End Sub
    Private Sub btnNA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNA.Click
        Dim strOrderProductNote As String
        Dim sbSQL As String
        Dim blnok As Boolean
        Try
            InputPanel1.Enabled = False
            If MessageBox.Show("Are you sure you want to advise current product not available?", "Product UnAvailable Confirmation", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                'Disable Buttons
                DisableControls()
                lblMsg.Text = "Adding UnAvailable Note ..."
                btnUploadOrder.Enabled = False
                Application.DoEvents()

                ' Fetches the order line's existing server note for the product in the current
                ' grid row and appends the unavailable marker to it, so earlier note text is kept.
                strOrderProductNote = GetSMSOrderProductNote(lngSelectedOrderID, GetSMSProductIDWS(CLng(dgStock(dgStock.CurrentCell.RowNumber, 6))))
                strOrderProductNote = strOrderProductNote & " (Product UnAvailable)"

                ' The local row is matched on the hidden EAN column of the selected grid row; the
                ' note text is passed through SqlEscapeString because it is quoted in the SQL.
                sbSQL = "UPDATE GoodsDespatched" & _
                        " SET fldOrderItemNote = '" & SqlEscapeString(strOrderProductNote) & "'" & _
                        " WHERE (fldProductEANBarcode = " & dgStock(dgStock.CurrentCell.RowNumber, 6) & ")"

                ' Updates the local note first, so the grid's hidden Note column reflects it at
                ' the next refresh.
                SQLCEExecuteSQLStatement(sbSQL, strConnectionStringCE)

                ' Updates the same note on the server's order line, found by order and product ID,
                ' so both copies carry the same text.
                sbSQL = "UPDATE OrdersDetails" & _
                " SET OrderItemNote ='" & SqlEscapeString(strOrderProductNote) & "'" & _
                " WHERE (OrderID = " & lngSelectedOrderID & ")" & _
                " AND (ProductID = " & GetSMSProductIDWS(CLng(dgStock(dgStock.CurrentCell.RowNumber, 6))) & ")"


                Dim ws As New IXRORIO.IXRORIOWebServices
                ws.Url = strIXRORIOWebServicesURL

                blnok = ws.ExecuteSQLStatementSMS(sbSQL)


                ' Short pause before clearing the message, so the progress text stays visible for
                ' a moment.
                DelaymSeconds(10)
                lblMsg.Text = ""
                btnUploadOrder.Enabled = True
                Application.DoEvents()

            End If


        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally
            ' Runs in Finally, so the buttons come back even if the prompt was cancelled or a call
            ' failed.
            btnUploadOrder.Enabled = True
            EnableControls()
        End Try

    End Sub

    ''' <summary>
    ''' Binds the given set's dsData table and maps designer column styles 0 to 6 by position. Other
    ''' handlers read cells by these indexes, so the column order here must not change.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)

        Try
            ' Expects a table named dsData in the set; the table style mapping name below must
            ' match it for the column styles to apply.
            Me.dgStock.DataSource = ImportDataSet.Tables("dsData")

            Me.dgStock.TableStyles(0).MappingName = "dsData"

            'Description
            Me.dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            Me.dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            ' Widths are scaled by sngScreenFactor so the columns keep their proportions across
            ' screen resolutions.
            Me.dgStock.TableStyles(0).GridColumnStyles(0).Width = 80 * sngScreenFactor


            Me.dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "fldProductType"
            Me.dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Type"
            Me.dgStock.TableStyles(0).GridColumnStyles(1).Width = 32 * sngScreenFactor

            Me.dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "fldQty"
            Me.dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Qty"
            Me.dgStock.TableStyles(0).GridColumnStyles(2).Width = 26 * sngScreenFactor


            Me.dgStock.TableStyles(0).GridColumnStyles(3).MappingName = "fldPicked"
            Me.dgStock.TableStyles(0).GridColumnStyles(3).HeaderText = "Pick"
            Me.dgStock.TableStyles(0).GridColumnStyles(3).Width = 26 * sngScreenFactor

            Me.dgStock.TableStyles(0).GridColumnStyles(4).MappingName = "fldWeight"
            Me.dgStock.TableStyles(0).GridColumnStyles(4).HeaderText = "Wgt"
            Me.dgStock.TableStyles(0).GridColumnStyles(4).Width = 26 * sngScreenFactor


            Me.dgStock.TableStyles(0).GridColumnStyles(5).MappingName = "fldOrderItemNote"
            Me.dgStock.TableStyles(0).GridColumnStyles(5).HeaderText = "Note"
            ' Zero width hides the note, yet dgStock(row, 5) still returns it for the click and
            ' message handlers.
            Me.dgStock.TableStyles(0).GridColumnStyles(5).Width = 0

            Me.dgStock.TableStyles(0).GridColumnStyles(6).MappingName = "fldProductEANBarcode"
            Me.dgStock.TableStyles(0).GridColumnStyles(6).HeaderText = "EAN"
            ' Hidden EAN column; dgStock(row, 6) is the key used to look up, replace and annotate
            ' the row's product.
            Me.dgStock.TableStyles(0).GridColumnStyles(6).Width = 0 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub RefreshDataGrid()
        Dim dsData As DataSet

        Try
            ' Reloads every scanned despatch row from the local store; the grid is rebuilt rather
            ' than updated in place.
            dsData = GetScannedGoodsDespatchedRecords()

            ' An empty result still gets bound, so old rows are cleared; the grid is disabled so
            ' clicks cannot read cells from a row that no longer exists.
            If dsData.Tables("dsData").Rows.Count = 0 Then
                lblMsg.Text = "No Data Found!"
                dgStock.Enabled = False
                DisplayDataGrid(dsData)
            Else
                If dgStock.Enabled = False Then dgStock.Enabled = True
                DisplayDataGrid(dsData)
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Sorts a scanned barcode into one of three paths: a 12-character code, a longer valid
    ''' barcode, or a pallet barcode. Anything else is rejected with a message. A missing retail
    ''' price jumps to NoPriceRetail, which resets the boxes and shows a warning.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strBarcodeScanned As String, ByVal blnWeightOnly As Boolean)
        Dim fltWeight, fltPrice As Object
        Dim strProductCode, strBarcodeEAN13 As String

        strBarcodeEAN13 = ""
        strProductCode = ""

        Try
            ' Empty or missing scan data is ignored silently.
            If Not String.IsNullOrEmpty(strBarcodeScanned) Then

                Dim strBarcodeEAN128 As String
                strBarcodeEAN128 = strBarcodeScanned

                If CheckEAN128BarcodeValid(strBarcodeEAN128) Then

                    ' Twelve characters with a leading 22 to 29 carry a six-digit product code and
                    ' an embedded price. For example, 231234001499 gives code 231234 and price
                    ' 01499 / 100 = 14.99.
                    If Len(strBarcodeEAN128) = 12 Then
                        If Mid(strBarcodeEAN128, 1, 2) = "22" Or Mid(strBarcodeEAN128, 1, 2) = "23" Or Mid(strBarcodeEAN128, 1, 2) = "24" Or Mid(strBarcodeEAN128, 1, 2) = "25" Or Mid(strBarcodeEAN128, 1, 2) = "26" Or Mid(strBarcodeEAN128, 1, 2) = "27" Or Mid(strBarcodeEAN128, 1, 2) = "28" Or Mid(strBarcodeEAN128, 1, 2) = "29" Then

                            ' CLng drops leading zeros from the six digits before the customer
                            ' code lookup.
                            txtProductCode.Text = CLng(Mid(strBarcodeEAN128, 1, 6))

                            'Cost Price - 4.99
                            fltWeight = CSng(Mid(strBarcodeEAN128, 8, 5)) / 100.0F

                            Dim strIXRORIOCode As String

                            'Get Product IXRORIOCode
                            strIXRORIOCode = GetProductCodeByCustomerCode(txtProductCode.Text)
                            ' The customer's own code is replaced by the internal product code,
                            ' which the price lookup and barcode merge both need.
                            txtProductCode.Text = strIXRORIOCode

                            intCustomerRetailPriceLevel = GetCompanyIDPriceLevel(lngSelectedCustomerID)
                            fltPrice = GetProductPriceRetail(strIXRORIOCode, intCustomerRetailPriceLevel)

                            ' The embedded amount is divided by the retail price for this
                            ' customer's price level to get a weight. With the example above and a
                            ' price of 5.00, 14.99 / 5.00 = 2.998, formatted as 3.00.
                            If fltPrice > 0 Then

                                'CostPrice / PriceRetail
                                fltWeight = fltWeight / fltPrice

                                txtProductWeight.Text = Format(fltWeight, "0.00")

                                strBarcodeEAN13 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)


                                txtProductCount.Text = CStr(1)

                            Else
                                ' Without a positive price, the weight cannot be derived, so
                                ' processing jumps to the reset-and-warn block at the end instead.
                                GoTo NoPriceRetail
                            End If


                        ElseIf Mid(strBarcodeEAN128, 1, 2) = "20" Then

                            ' A zero is prefixed because CLng removes any leading zero and the
                            ' customer code lookup expects six characters.
                            txtProductCode.Text = "0" & CLng(Mid(strBarcodeEAN128, 1, 5))

                            'Cost Price - 4.99
                            fltWeight = CSng(Mid(strBarcodeEAN128, 7, 5)) / 100.0F

                            Dim strIXRORIOCode As String

                            'Get Product IXRORIOCode
                            strIXRORIOCode = GetProductCodeByCustomerCode(txtProductCode.Text)
                            txtProductCode.Text = strIXRORIOCode

                            intCustomerRetailPriceLevel = GetCompanyIDPriceLevel(lngSelectedCustomerID)
                            fltPrice = GetProductPriceRetail(strIXRORIOCode, intCustomerRetailPriceLevel)

                            If fltPrice > 0 Then

                                'CostPrice / PriceRetail
                                fltWeight = fltWeight / fltPrice

                                txtProductWeight.Text = Format(fltWeight, "0.00")

                                strBarcodeEAN13 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)


                                txtProductCount.Text = CStr(1)

                            Else
                                GoTo NoPriceRetail
                            End If

                        Else 'Original 1CartonBarcode
                            ' Any other twelve-character code is treated as a whole-carton product
                            ' code with weight and quantity of one.
                            txtProductCode.Text = Mid(strBarcodeEAN128, 1, 12)
                            txtProductWeight.Text = "1"
                            txtProductCount.Text = "1"

                            strBarcodeEAN13 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        End If

                        ' Routed through ProcessDataManual, which reads the quantity box, so the
                        ' box is set to 1 on every branch before this call.
                        If txtProductCode.Text <> "" Then ProcessDataManual(strBarcodeEAN13)

                        txtProductCode.Text = "Product Code"
                        txtProductWeight.Text = "Weight"
                        txtProductCount.Text = "Qty"
                        cmbProductType.Text = "Type"

                    Else

                        ' In weight-only mode, a scan without a product code is recorded once and
                        ' rewritten with the product from the current grid row plus the scan's GS1
                        ' weight. A duplicate scan is only reported, and ProcessData then receives
                        ' the barcode unchanged.
                        If blnWeightOnly Then

                            ' A scan counts as a duplicate if the whole barcode was read before or
                            ' its transaction number already exists in the despatch table.
                            If CheckDuplicatetReadStockTakeOrPick(strBarcodeEAN128) Or CheckDuplicatetSerialNoinGoodsDespacthed(ExtractTransactionNo(strBarcodeEAN128)) Then
                                MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                            Else

                                ' The scan is recorded before conversion, so the duplicate check
                                ' above catches this barcode if it is scanned again.
                                InsertScanRecord(strBarcodeEAN128, 0, 1)

                                Dim strProductCode1 As String
                                ' Uses the selected grid row, so a row must be selected; with no
                                ' current row, the conversion fails and the handler shows the
                                ' error.
                                strProductCode1 = GetProductCodeByEANBarcode(CLng(dgStock(dgStock.CurrentCell.RowNumber, 6)))
                                'Convert Unbranded ConeNote to EAN128 Branded Format and Continue Scanning.
                                strBarcodeEAN128 = MergeToEANBarcodeFromProductCode(strProductCode1, clsGS1.GetWeight(strBarcodeEAN128))

                            End If

                        End If

                        ProcessData(strBarcodeEAN128)

                    End If
                ElseIf CheckEAN128PalletBarcodeValid(strBarcodeEAN128) Then
                    ProcessData(strBarcodeEAN128)
                Else

                    lblMsg.Text = "Not a valid EAN Barcode!"
                    MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                End If
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
        ' Normal exit that skips the NoPriceRetail block, which is reached only by GoTo.
        Exit Sub
NoPriceRetail:
        ' Resets all boxes to placeholders so the rejected product is not entered by a later Enter
        ' press.
        txtProductCode.Text = "Product Code"
        txtProductWeight.Text = "Weight"
        txtProductCount.Text = "Qty"
        cmbProductType.Text = "Type"

        MsgBox("Product Does not have a IXRORIO Retail Price, Check Databsase and Download & try again!", MsgBoxStyle.Exclamation, "Product Information Error")


    End Sub

    ''' <summary>
    ''' Records a scanned barcode in one of two ways. A product barcode is recorded with the
    ''' quantity from its GS1 quantity section. A pallet barcode records every product downloaded
    ''' for that pallet, once per barcode.
    ''' </summary>
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)
        Dim strProductCode, strSerialNo, strPickingLocation, strProductDesc As String


        Dim lngPalletNo As Long
        Dim dsPalletProducts As DataSet
        Dim blnProcessOK As Boolean

        Try

            strSerialNo = ""

            'Verify Valid EAN Barcode
            If CheckEAN128BarcodeValid(strBarcodeEAN128) Then
                'Extract ProductCode from Barcode
                strProductCode = ExtractProductCode(strBarcodeEAN128)

                'Lookup Product Information from Barcode
                lblMsg.Text = "Processing " & strProductCode & " ..."
                Application.DoEvents()

                strPickingLocation = ""

                If strPickingLocation <> "" Then

                    If MsgBox("Product Scanned has Order Note : " & vbCr & strPickingLocation & vbNewLine & "Press OK To Proceed or Cancel To Abort Scan.", MsgBoxStyle.OkCancel, "Item Note") = MsgBoxResult.Ok Then

                        blnProcessOK = ProcessGoodsDespatched(strBarcodeEAN128, 1)

                        If blnProcessOK Then
                            'OK to Process
                            strProductDesc = GetProductDescription(strProductCode)

                            lblMsg.Text = CheckBarcodeFrame(strProductDesc) & " scanned!"
                            RefreshDataGrid()

                            GetScannedItem(strProductDesc)


                        Else
                            lblMsg.Text = ""

                        End If

                    End If
                Else

                    Dim strBarcodeSection As String

                    strBarcodeSection = clsGS1.GetBarcodeSection(strBarcodeEAN128, clsGS1.GS1Identifier.QTY)

                    ' A missing, non-numeric or zero quantity section counts as one item. For
                    ' example, QTY "5" records 5, while "" or "0" records 1.
                    If String.IsNullOrEmpty(strBarcodeSection) Then
                        strBarcodeSection = 1
                    ElseIf Not IsNumeric(strBarcodeSection) Then
                        strBarcodeSection = 1
                    ElseIf CDbl(strBarcodeSection) = 0 Then
                        strBarcodeSection = 1
                    End If

                    'OK to Process
                    blnProcessOK = ProcessGoodsDespatched(strBarcodeEAN128, CInt(strBarcodeSection))

                    If blnProcessOK Then
                        'OK to Process
                        strProductDesc = GetProductDescription(strProductCode)
                        lblMsg.Text = CheckBarcodeFrame(strProductDesc) & " scanned!"

                        RefreshDataGrid()

                        ' Selects the grid row for the product just scanned, so it stays visible
                        ' after the refresh.
                        GetScannedItem(strProductDesc)
                    Else
                        lblMsg.Text = ""
                    End If

                End If

            ElseIf CheckEAN128PalletBarcodeValid(strBarcodeEAN128) Then
                ' Updated Validated Scanned Pallets

                If CheckDuplicatetReadStockTakeOrPick(strBarcodeEAN128) Or CheckDuplicatetSerialNoinGoodsDespacthed(ExtractTransactionNo(strBarcodeEAN128)) Then
                    MsgBox("Barcode Already Scanned, Please Scan A different Barcode.", MsgBoxStyle.Exclamation, "Duplicate Barcode Scan Error")
                    lblMsg.Text = ""
                Else


                    ' The pallet number selects which product list is downloaded; every row of the
                    ' first table returned is recorded against that pallet.
                    lngPalletNo = ExtractPalletNo(strBarcodeEAN128)
                    dsPalletProducts = DownloadPalletProducts(lngPalletNo)
                    ProcessGoodsDespatchedPallet(dsPalletProducts.Tables(0), lngPalletNo)
                    ' The pallet scan is recorded only after its products are added, so a rescan
                    ' is rejected by the duplicate check above.
                    InsertScanRecord(strBarcodeEAN128, 0, 1)

                    RefreshDataGrid()
                End If
            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                lblMsg.Text = ""
            End If


        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Same product path as ProcessData, but the quantity comes from the quantity box rather than
    ''' the barcode, so callers must leave a whole number there before calling.
    ''' </summary>
    Private Sub ProcessDataManual(ByVal strBarcodeEAN128 As String)
        Dim strProductCode, strSerialNo, strPickingLocation, strProductDesc As String

        Dim blnProcessOK As Boolean

        Try

            'Verify Valid EAN Barcode
            If CheckEAN128BarcodeValid(strBarcodeEAN128) Then
                'Extract ProductCode from Barcode
                strProductCode = ExtractProductCode(strBarcodeEAN128)

                'Lookup Product Information from Barcode
                lblMsg.Text = "Processing " & strProductCode & " ..."
                Application.DoEvents()

                strPickingLocation = ""

                If strPickingLocation <> "" Then

                    If MsgBox("Product Scanned has Order Note : " & vbCr & strPickingLocation & vbNewLine & "Press OK To Proceed or Cancel To Abort Scan.", MsgBoxStyle.OkCancel, "Item Note") = MsgBoxResult.Ok Then


                        ' CInt of the quantity box fails on placeholder or non-numeric text, and
                        ' the handler below then shows the error.
                        blnProcessOK = ProcessGoodsDespatchedManual(strBarcodeEAN128, CInt(txtProductCount.Text))

                        If blnProcessOK Then
                            'OK to Process
                            strProductDesc = GetProductDescription(strProductCode)
                            lblMsg.Text = CheckBarcodeFrame(strProductDesc) & " scanned!"

                            RefreshDataGrid()

                            GetScannedItem(strProductDesc)


                        Else
                            lblMsg.Text = ""

                        End If

                    End If
                Else

                    ' The typed quantity is the item count passed on for the product barcode.
                    blnProcessOK = ProcessGoodsDespatched(strBarcodeEAN128, CInt(txtProductCount.Text))


                    If blnProcessOK Then
                        'OK to Process
                        strProductDesc = GetProductDescription(strProductCode)
                        lblMsg.Text = CheckBarcodeFrame(strProductDesc) & " scanned!"

                        RefreshDataGrid()

                        GetScannedItem(strProductDesc)

                    Else
                        lblMsg.Text = ""

                    End If


                End If

            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                lblMsg.Text = ""
            End If


        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Moves the grid selection to the first visible row whose description column matches. Rows
    ''' scrolled out of view are not searched.
    ''' </summary>
    Private Sub GetScannedItem(ByVal strProductDesc As String)
        Dim intRowCounter As Integer

        Try

            For intRowCounter = 0 To dgStock.VisibleRowCount - 1
                ' Compares against column 0, the description, so two products with the same
                ' description select the first one.
                If CStr(dgStock(intRowCounter, 0)) = strProductDesc Then
                    Exit For
                End If
            Next

            dgStock.CurrentRowIndex = intRowCounter
            dgStock.Select(intRowCounter)

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Locks data entry and the buttons that start uploads or edits while a long web-service call
    ''' runs, so a second action cannot start midway.
    ''' </summary>
    Private Sub DisableControls()
        txtProductCode.Enabled = False
        txtProductCount.Enabled = False
        txtProductWeight.Enabled = False
        cmbProductType.Enabled = False

        btnEnter.Enabled = False

        btnProductSearch.Enabled = False

        btnReplace.Enabled = False

        btnUploadOrder.Enabled = False

    End Sub

    ''' <summary>
    ''' Reverses DisableControls for the text boxes and buttons; the type box is set disabled here
    ''' as well.
    ''' </summary>
    Private Sub EnableControls()
        txtProductCode.Enabled = True
        txtProductCount.Enabled = True
        txtProductWeight.Enabled = True
        cmbProductType.Enabled = False

        btnEnter.Enabled = True

        btnProductSearch.Enabled = True

        btnReplace.Enabled = True

        btnUploadOrder.Enabled = True
    End Sub

End Class
