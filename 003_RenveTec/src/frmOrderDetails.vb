''' <summary>
''' Orders, Products: adds products to the current order lngCurrentOrderID (set by frmOrder).
''' Scans and manual entries are decoded as in Order Pick and go through ProcessOrder, which
''' writes the local OrdersDetails line with UpdateOrder. The grid lists the order's lines
''' (GetScannedOrdersRecords). With Qty ticked, frmOrderDetailsCounts asks for the quantity and
''' batches of each read.
''' </summary>
Public Class frmOrderDetails

    ''' <summary>
    ''' Declared WithEvents so that m_sdScanner_ScanData can handle its reads. It is created in Load
    ''' and disposed in Closing, and ProcessData turns it off while the quantity prompt is open.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

    Private Sub frmOrderDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' ProcessOrder and GetScannedOrdersRecords both work on lngSelectedOrderID.
            lngSelectedOrderID = lngCurrentOrderID
            ' strBatches is emptied so batch text from an earlier order does not carry into this
            ' one.
            strBatches = ""
            lblOrder.Text = "Order ID: " & lngCurrentOrderID
            ' These are placeholder captions. The GotFocus and LostFocus handlers swap them with
            ' empty text, and btnEnter rejects the product placeholder.
            txtProductCode.Text = "Product Code"
            txtProductWeight.Text = "Weight"
            InputPanel1.Enabled = False

            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True

            Call RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmOrderDetails_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        InputPanel1.Enabled = False
        ' The Nothing check and the reset mean a second Closing does not dispose the scanner
        ' again.
        If m_sdScanner IsNot Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        Call ProcessBarcodeRead(e.Barcode)
    End Sub

    ''' <summary>
    ''' Decodes a read by its length as Order Pick does: short codes are merged into an EAN-128
    ''' string, full GS1 labels are checked and used as read.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Try
            Dim strProductCode, strWeight As String
            If strData = "" Then Exit Sub
            ' The read is sorted by its length. Each branch either ends in ProcessData with an
            ' EAN-128 string or shows an error and adds nothing.
            Select Case Len(strData)
                Case 12, 13
                    ' VB's And evaluates both tests. A 12-character read without the 020 prefix,
                    ' and every 13-character read, takes the Else branch.
                    If Len(strData) = 12 And Mid(strData, 1, 3) = "020" Then
                        ' Price-embedded: product from digits 4-7 and strEANCompany, weight from
                        ' the price in cents divided by the unit price.
                        strProductCode = CStr(CType(Mid(strData, 4, 4), Long) + strEANCompany)
                        ' Example: characters 9-12 of 1250 give 12.50, and with a unit price of 5
                        ' the weight is 2.5, formatted as 2.500.
                        strWeight = Format(CType(Mid(strData, 9, 4), Single) / 100 / Convert.ToSingle(GetProductPrice(CType(strProductCode, Long))), "0.000")
                    Else
                        ' Converting to Long drops leading zeros and the 13th character:
                        ' 0000123456785 gives product 12345678 with weight 0.
                        strProductCode = CStr(CType(Mid(strData, 1, 12), Long))
                        strWeight = "0"
                    End If
                    Call ProcessData(MergeToEANBarcode(strProductCode, strWeight))
                Case 16
                    strProductCode = AddLeadingZeros(Mid(strData, 1, 6), 12)
                    ' The first six characters go to AddLeadingZeros with 12. The weight is
                    ' characters 14-16 times 50, divided by 1000: 007 gives 0.350.
                    strWeight = Format(CType(Mid(strData, 14, 3), Single) * 50 / 1000, "0.000")
                    Call ProcessData(MergeToEANBarcode(strProductCode, strWeight))
                Case 36
                    If CheckEAN128BarcodeValid(strData) = True Then
                        ' From a 36-character read, the product comes from characters 4-15 as a
                        ' Long (000012345678 becomes 12345678). The weight comes from characters
                        ' 21-26 divided by 100 (012345 becomes 123.45), and characters 29-36 are
                        ' the third argument.
                        Call ProcessData(MergeToEANBarcode36(CStr(CType(Mid(strData, 4, 12), Long)), CStr(CType(Mid(strData, 21, 6), Single) / 100), Mid(strData, 29, 8)))
                    Else
                        lblMsg.Text = "Not a valid EAN Barcode!"
                        MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If
                Case Else
                    ' Reads of any other length are checked and, when valid, passed on unchanged.
                    If CheckEAN128BarcodeValid(strData) = True Then
                        Call ProcessData(strData)
                    Else
                        lblMsg.Text = "Not a valid EAN Barcode!"
                        MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    End If
            End Select
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one EAN-128 read to the order through ProcessOrder (duplicate check, line note,
    ''' UpdateOrder and the scan record), then refreshes the grid.
    ''' </summary>
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)
        ' Each read adds one unless the quantity prompt supplies another number.
        Dim intQty As Integer = 1
        Dim strProductCode As String = ExtractProductCode(strBarcodeEAN128)
        Dim strDescription As String = GetProductDescription(strProductCode)

        ' An empty description is taken as an unknown product code, so nothing is added and the
        ' grid is not reread.
        If strDescription = "" Then
            lblMsg.Text = strProductCode + " does not exist!"
            MsgBox(strProductCode + " does not exist!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
            Exit Sub
        End If
        If chkPromptQTY.Checked Then
            ' Reset before the prompt so that closing it without a quantity leaves 0, and the test
            ' below then drops the read with no grid refresh.
            intQTYEntered = 0
            Dim frm As New frmOrderDetailsCounts
            ' No scan is taken while the quantity is asked for.
            m_sdScanner.Enabled = False
            frm.ShowDialog()
            m_sdScanner.Enabled = True
            If intQTYEntered <= 0 Then Exit Sub
            intQty = intQTYEntered
        End If
        ' ProcessOrder gets the read, the quantity and the order ID. When it returns False no
        ' message is set, but the grid is still reread.
        If ProcessOrder(strBarcodeEAN128, intQty, lngCurrentOrderID) = True Then
            lblMsg.Text = CheckBarcodeFrame(strDescription) + " added"
        End If
        Call RefreshDataGrid()
    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            ' Or evaluates all three tests, so CheckProductCodeEntry also runs on empty or
            ' placeholder text. The weight test uses OrElse, so CheckProductWeightEntry only sees
            ' numeric text.
            If txtProductCode.Text = "" Or txtProductCode.Text = "Product Code" Or CheckProductCodeEntry(txtProductCode.Text) = False Then
                lblMsg.Text = "Invalid Product Code!"
                MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Code Error")
            ElseIf Not IsNumeric(txtProductWeight.Text) OrElse CheckProductWeightEntry(txtProductWeight.Text) = False Then
                lblMsg.Text = "Invalid Weight!"
                MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Weight Error")
            Else
                ' Manual entries are merged into the same EAN-128 form as scans, so they go
                ' through the same ProcessData path. The placeholders are put back afterwards.
                Call ProcessData(MergeToEANBarcodeFromProductCode(txtProductCode.Text, txtProductWeight.Text))
                txtProductCode.Text = "Product Code"
                txtProductWeight.Text = "Weight"
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click
        Try
            Dim frm As New frmProductSearch
            frm.ShowDialog()
            ' frmProductSearch clears strSelectProductCode when it opens and on X, so an empty
            ' value here means nothing was chosen, and the code field is left as it was.
            If strSelectProductCode <> "" Then
                txtProductCode.Text = strSelectProductCode
                txtProductWeight.Focus()
                ' Focus moves to the weight field, so the soft keyboard is shown for it.
                InputPanel1.Enabled = True
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.GotFocus
        ' Only the placeholder is cleared, so a code already typed stays in place.
        If txtProductCode.Text = "Product Code" Then txtProductCode.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        If txtProductWeight.Text = "Weight" Then txtProductWeight.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.LostFocus
        ' In both fields, empty text gets its placeholder back, and the soft keyboard is hidden
        ' when the field loses focus.
        If txtProductCode.Text = "" Then txtProductCode.Text = "Product Code"
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtProductWeight_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.LostFocus
        If txtProductWeight.Text = "" Then txtProductWeight.Text = "Weight"
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Maps the dsData table to the Product, Qty and Wgt columns. The DataSet must hold a table of
    ''' that name, and the first table style needs at least three column styles. With a factor of 1,
    ''' the widths are 118, 30 and 45.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        ' The style is set before binding so that it also applies where the grid reads it only once.
        dgData.TableStyles(0).MappingName = "dsData"

        dgData.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
        dgData.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
        dgData.TableStyles(0).GridColumnStyles(0).Width = CInt(118 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(1).MappingName = "fldQty"
        dgData.TableStyles(0).GridColumnStyles(1).HeaderText = "Qty"
        dgData.TableStyles(0).GridColumnStyles(1).Width = CInt(30 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(2).MappingName = "fldWeight"
        dgData.TableStyles(0).GridColumnStyles(2).HeaderText = "Wgt"
        dgData.TableStyles(0).GridColumnStyles(2).Width = CInt(45 * sngScreenFactor)

        dgData.DataSource = ds.Tables("dsData")
    End Sub

    Private Sub RefreshDataGrid()
        Try
            Dim dsOrder As DataSet = GetScannedOrdersRecords()
            ' GetScannedOrdersRecords returns Nothing when the database file is missing or on an
            ' error.
            If dsOrder Is Nothing Then
                dgData.Enabled = False
                Exit Sub
            End If
            ' An order with no lines keeps the grid bound but disabled.
            dgData.Enabled = dsOrder.Tables("dsData").Rows.Count > 0
            Call DisplayDataGrid(dsOrder)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
