' Runs the order pick screen on a Windows CE handheld. Barcodes from the scanner, or a code and
' weight typed in by hand, are turned into one EAN-128 style string, saved with InsertScanRecord
' and then passed to ProcessData, which books the product and refreshes the grid of scanned
' records. Start and End switch the controls between an idle state and a scanning state through
' ChangeButtonStatus, and Start can also wipe the ScannedRecords table. The form shares
' module-level values with other code, such as sngScreenFactor, strEANCompany,
' strConnectionStringCE and the product search results strSelectProductCode and
' strSelectProductDescription.
Option Explicit On 

Imports System
Imports System.Data.SqlClient
Imports Microsoft.WindowsCE.Forms


Public Class frmOrderPick

    ''' <summary>
    ''' Created in Load and disposed in Closing; WithEvents lets m_sdScanner_ScanData receive each
    ''' read.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Functions"

    Private Sub frmOrderPick_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The Load handler puts the controls into the same idle state as the Else branch of
            ' ChangeButtonStatus, so the first Start click switches them into the scanning state.
            ' The scanner is enabled here, so reads are handled even before Start is pressed.
            Me.Height = 350
            '28-FEB-07
            Call SetGridDefaultRowHeight(dgStock, CType(30 * sngScreenFactor, Integer))

            btnStart.Enabled = True
            btnEnd.Enabled = False
            txtProductCode.Enabled = False
            txtProductWeight.Enabled = False
            btnEnter.Enabled = False
            btnProductSearch.Enabled = False
            InputPanel1.Enabled = False

            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True

            ' Shows any scan records still stored from an earlier session.
            Call RefreshDataGrid()

        Catch ex As System.Exception
            ' An exception with an empty message is dropped without any prompt; the other handlers
            ' follow the same pattern.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub frmOrderPick_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Hides the soft keyboard before the form goes away.
        InputPanel1.Enabled = False
        If m_sdScanner IsNot Nothing Then
            ' Releases the scanner so it is not left holding the device once the form is closed.
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ' Every scanner read goes through the same length-based parsing as the rest of the form.
        Call ProcessBarcodeRead(e.Barcode)
    End Sub

    '23-OCT-2006, Print error message correctly. Method CheckEAN128BarcodeValid need to log error before returning.
    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Try
            Dim strTempBarcodeEAN128, strLotNumber As String
            ' An empty read is ignored and nothing is stored.
            If strData = "" Then

            Else
                ' The barcode length picks the format. Lengths 12, 13 and 16 are rebuilt from
                ' their digits and stored without the duplicate and validity checks. All other
                ' lengths must first pass CheckDuplicatetReadStockTakeOrPick and
                ' CheckEAN128BarcodeValid. In each branch that stores a scan, InsertScanRecord
                ' runs before ProcessData.
                Select Case Len(strData)
                    Case 12
                        ' A 12-digit code starting with "020" carries a product number in
                        ' characters 4 to 7 and an amount in characters 9 to 12.
                        If Mid(strData, 1, 3) = "020" Then
                            txtProductCode.Text = CType(Mid(strData, 4, 4), Long) + strEANCompany
                            ' The weight is the amount in cents divided by the unit price. For
                            ' "020123405678" with a price of 10, this is 5678 / 100 / 10 = 5.678,
                            ' formatted as "5.678".
                            txtProductWeight.Text = Format(CType(Mid(strData, 9, 4), Single) / 100 / Convert.ToSingle(GetProductPrice(CType(txtProductCode.Text, Long))), "0.000")
                            '19-MAR-2008 -----
                            strTempBarcodeEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            Call InsertScanRecord(strTempBarcodeEAN128, 0, 1)
                            Call ProcessData(strTempBarcodeEAN128)
                        Else
                            ' Any other 12-digit code becomes the product code after passing
                            ' through Long, so leading zeros are lost ("000123456789" becomes
                            ' "123456789"). The weight is set to zero.
                            txtProductCode.Text = CType(Mid(strData, 1, 12), Long)
                            txtProductWeight.Text = "0"
                            '19-MAR-2008 -----
                            strTempBarcodeEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            Call InsertScanRecord(strTempBarcodeEAN128, 0, 1)
                            Call ProcessData(strTempBarcodeEAN128)
                        End If
                    Case 13
                        ' For a 13-digit code only the first 12 digits are kept, so the last digit
                        ' is dropped.
                        txtProductCode.Text = CType(Mid(strData, 1, 12), Long)
                        txtProductWeight.Text = "0"
                        '19-MAR-2008 -----
                        strTempBarcodeEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        Call InsertScanRecord(strTempBarcodeEAN128, 0, 1)
                        Call ProcessData(strTempBarcodeEAN128)
                    Case 16
                        ' A 16-character code uses its first six characters, passed to
                        ' AddLeadingZeros with 12, as the product code.
                        txtProductCode.Text = AddLeadingZeros(Mid(strData, 1, 6), 12)
                        ' Characters 14 to 16 count units of 50 grams, so "123" gives 123 * 50 /
                        ' 1000 = "6.150".
                        txtProductWeight.Text = Format(CType(Mid(strData, 14, 3), Single) * 50 / 1000, "0.000")
                        strTempBarcodeEAN128 = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        Call InsertScanRecord(strTempBarcodeEAN128, 0, 1)
                        Call ProcessData(strTempBarcodeEAN128)
                    Case 36
                        ' A read that was already scanned is rejected before its content is
                        ' checked at all.
                        If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            If CheckEAN128BarcodeValid(strData) = True Then
                                ' Characters 4 to 15 hold the product code, characters 21 to 26
                                ' hold the weight in hundredths ("001250" gives 12.5), and
                                ' characters 29 to 36 hold the lot number.
                                txtProductCode.Text = CType(Mid(strData, 4, 12), Long)
                                txtProductWeight.Text = CType(Mid(strData, 21, 6), Single) / 100
                                strLotNumber = Mid(strData, 29, 8)
                                strTempBarcodeEAN128 = MergeToEANBarcode36(txtProductCode.Text, txtProductWeight.Text, strLotNumber)
                                ' The text boxes only held the parsed values for building the
                                ' string, so they are cleared afterwards.
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                Call InsertScanRecord(strTempBarcodeEAN128, 0, 1)
                                Call ProcessData(strTempBarcodeEAN128)
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Case 44
                        If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            If CheckEAN128BarcodeValid(strData) = True Then
                                ' A 44-character read is stored and processed exactly as scanned,
                                ' without being rebuilt.
                                Call InsertScanRecord(strData, 0, 1)
                                Call ProcessData(strData)
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                    Case 45
                        If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            If CheckEAN128BarcodeValid(strData) = True Then
                                ' Handled the same way as length 44 and Case Else: the raw string
                                ' is stored unchanged.
                                Call InsertScanRecord(strData, 0, 1)
                                Call ProcessData(strData)
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If

                    Case Else
                        If CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            If CheckEAN128BarcodeValid(strData) = True Then
                                Call InsertScanRecord(strData, 0, 1)
                                Call ProcessData(strData)
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                        End If
                End Select
            End If
        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.GotFocus
        ' Together with the LostFocus handlers, this makes "Product Code" and "Weight" act as
        ' placeholder text that clears on entry and comes back when the box is left empty.
        If txtProductCode.Text = "Product Code" Then
            txtProductCode.Text = ""
        End If
        ' The soft keyboard is shown only while one of the entry boxes has focus.
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        If txtProductWeight.Text = "Weight" Then
            txtProductWeight.Text = ""
        End If
        InputPanel1.Enabled = True
    End Sub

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

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' Enable the scanner, which End turned off
        m_sdScanner.Enabled = True
        Try
            ' Yes starts from scratch by resetting the product counts and deleting every stored
            ' scan record. No keeps the existing records so scanning carries on from them.
            Select Case MsgBox("Do you want to do new Order Pick?", _
                                MsgBoxStyle.YesNo, "New Order Pick")
                Case MsgBoxResult.Yes
                    '3-JAN-2006
                    Call ResetProductsCount()
                    Call SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                    Call RefreshDataGrid()
                    lblMsg.Text = "New Order Pick"
                Case MsgBoxResult.No
                    lblMsg.Text = "Ready to continue scan!"
            End Select

            Call RefreshDataGrid()
            ' ChangeButtonStatus is a toggle, so this click moves the form into the scanning state
            ' because btnStart is still enabled at this point.
            Call ChangeButtonStatus()
        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' Turning the scanner off stops reads between End and the next Start.
        m_sdScanner.Enabled = False
        Call ChangeButtonStatus()
        Call RefreshDataGrid()
    End Sub

    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim datasetStock As DataSet

            ' Stops the scanner, shows "No Data Found!" when there are no scanned records and then
            ' leaves the grid unchanged, otherwise binds the records to the grid.
            m_sdScanner.Enabled = False
            datasetStock = GetScannedStockTakeRecords()
            If datasetStock.Tables("dsData").Rows.Count = 0 Then
                lblMsg.Text = "No Data Found!"
                Exit Sub
            Else
                lblMsg.Text = ""
            End If

            Call DisplayDataGrid(datasetStock)

        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub ChangeButtonStatus()
        Try
            ' The current state is read from btnStart.Enabled alone, so the other controls must
            ' always be changed together with it. Exceptions here are ignored without any message.
            If btnStart.Enabled = True Then
                btnStart.Enabled = False
                btnEnd.Enabled = True
                txtProductCode.Enabled = True
                txtProductWeight.Enabled = True
                btnEnter.Enabled = True
                btnProductSearch.Enabled = True
                ' Puts the placeholder text back when scanning starts.
                txtProductCode.Text = "Product Code"
                txtProductWeight.Text = "Weight"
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

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Dim ProductCodeCheck, ProductWeightCheck As Boolean

        Dim strTempBarcodeEAN128 As String

        Try
            ' The placeholder "Product Code" is not empty, so it gets past this test and is judged
            ' by CheckProductCodeEntry.
            If txtProductCode.Text <> "" Then
                ProductCodeCheck = CheckProductCodeEntry(txtProductCode.Text)
                ' Both checks always run, so a bad code and a bad weight are each reported in the
                ' same click.
                ProductWeightCheck = CheckProductWeightEntry(txtProductWeight.Text)

                If ProductCodeCheck = True And ProductWeightCheck = True Then
                    ' A manual entry goes down the same path as a scan: the merged string is
                    ' stored first and then processed.
                    strTempBarcodeEAN128 = MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text)
                    Call InsertScanRecord(strTempBarcodeEAN128, 0, 1)
                    Call ProcessData(strTempBarcodeEAN128)
                    txtProductCode.Text = "Product Code"
                    txtProductWeight.Text = "Weight"
                Else
                    If ProductCodeCheck = False Then
                        lblMsg.Text = txtProductCode.Text + " is not valid!"
                        MsgBox(txtProductCode.Text + " is not valid!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
                        txtProductCode.Text = "Product Code"
                    End If
                    If ProductWeightCheck = False Then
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
            Call RefreshDataGrid()
        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub btnProductSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click
        Try
            Dim objfrmProductSearch As New frmProductSearch

            ' The search form returns its choice through these shared variables. They are cleared
            ' first so that closing the search without a choice leaves strSelectProductCode empty
            ' and the text box unchanged.
            strSelectProductCode = ""
            strSelectProductDescription = ""
            objfrmProductSearch.ShowDialog()

            If strSelectProductCode <> "" Then
                txtProductCode.Text = strSelectProductCode
                ' After a product is picked, focus moves to the weight box, ready for the next
                ' entry.
                txtProductWeight.Focus()
                InputPanel1.Enabled = True
            End If
        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    '28-FEB-07
    Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)

        Try
            ' Binds the grid to the dsData table. This relies on the grid already having a first
            ' table style with at least three column styles, which are mapped here to description,
            ' quantity and weight. Column widths follow sngScreenFactor.
            dgStock.DataSource = ImportDataSet.Tables("dsData")
            dgStock.TableStyles(0).MappingName = "dsData"

            dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            dgStock.TableStyles(0).GridColumnStyles(0).Width = CType(118 * sngScreenFactor, Single)

            dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "Quantity"
            dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Qty"
            dgStock.TableStyles(0).GridColumnStyles(1).Width = CType(30 * sngScreenFactor, Single)
            dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "Weight"
            dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Wgt"
            dgStock.TableStyles(0).GridColumnStyles(2).Width = CType(38 * sngScreenFactor, Single)

        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

    End Sub

    Private Sub RefreshDataGrid()
        Try
            Dim datasetStock As DataSet

            ' The grid is disabled when there are no rows but is still bound, so old rows are
            ' cleared from view.
            datasetStock = GetScannedStockTakeRecords()
            If datasetStock.Tables("dsData").Rows.Count = 0 Then
                dgStock.Enabled = False
            Else
                If dgStock.Enabled = False Then
                    dgStock.Enabled = True
                End If
            End If
            Call DisplayDataGrid(datasetStock)

        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)

        Dim strProductCode As String
        Dim strProductDescription As String

        Try
            '15-OCT-2007
            If CheckEAN128BarcodeValid(strBarcodeEAN128) = True Then
                strProductCode = ExtractProductCode(strBarcodeEAN128)
                lblMsg.Text = "Processing " + strProductCode + " ..."

                ' ProcessProduct returning False is reported as an unknown product code.
                If ProcessProduct(strBarcodeEAN128, 1) = False Then
                    lblMsg.Text = strProductCode + " does not exist!"
                    MsgBox(strProductCode + " does not exist!", _
                        MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                Else
                    strProductDescription = GetProductDescription(strProductCode)
                    lblMsg.Text = CheckBarcodeFrame(strProductDescription) + " scanned!"
                    ' The grid must be refreshed before GetScannedItem runs, so that the search
                    ' sees the updated rows.
                    Call RefreshDataGrid()
                    Call GetScannedItem(strProductDescription)
                End If
            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", _
                    MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
            End If

        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub GetScannedItem(ByVal strProductDesc As String)

        Dim intRowCount As Integer

        Try
            ' Searches the first column of the visible rows for the product description. If
            ' nothing matches, the loop ends with intRowCount equal to VisibleRowCount, and the
            ' check below then skips the selection.
            For intRowCount = 0 To dgStock.VisibleRowCount - 1
                If CStr(dgStock.Item(intRowCount, 0)) = strProductDesc Then
                    Exit For
                End If
            Next intRowCount

            If intRowCount < dgStock.VisibleRowCount Then
                ' Only rows currently shown are searched, so a match that is scrolled out of view
                ' is not selected.
                dgStock.Select(intRowCount)
            End If
        Catch ex As System.Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing the form raises Closing, which disposes the scanner.
        Me.Close()
    End Sub
#End Region

End Class
