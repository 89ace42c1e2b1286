' Records dry goods movements on a scanner-equipped device, keeps them in a local SQL CE table and
' uploads them later. On load the form checks that the database file exists, puts placeholder text
' in the fields and disables them, fills the grid and switches on the scanner; each barcode read
' lands in the product code field. Start and End switch between an entry mode and an idle mode
' through ChangeButtonStatus, which flips the state based on whether Start is enabled, so calls
' must alternate. Enter checks the fields and stores a record with InsertDryGoodRecord, and Upload
' sends the stored records through UploadDryGoodTransactionsWS. After each of these steps,
' RefreshDataGrid reloads the records from GetDryGoodRecords and rebinds the grid.
Imports System.Data.SqlServerCe

Public Class frmDryGoods
    Inherits System.Windows.Forms.Form

    ' Reader Variables
    Private WithEvents m_sdScanner As ScannerDevice

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim ds As New DataSet

            Me.Height = 350

            'alter default height for each row for dgDryGood grid
            SetGridDefaultRowHeight(dgDryGood, 30 * sngScreenFactor)

            'disable upload buttons
            btnUpload.Enabled = False

            'Check whether Database exist on device before running this 
            If System.IO.File.Exists(strSQLCEDatabase) = False Then
                ' When the file is missing only Start is disabled, so entry mode can never be
                ' reached; loading carries on and the form stays open.
                MsgBox("Database not found!" & vbCrLf & "Exit Program ...", MsgBoxStyle.Critical, "Database Lose")
                btnStart.Enabled = False
            Else
                btnStart.Enabled = True
            End If

            cmbInOut.Items.Add("IN")
            cmbInOut.Items.Add("OUT")


            ' Starts in the idle layout that ChangeButtonStatus's Else branch produces, except
            ' that Upload stays disabled until a session has ended.
            btnEnd.Enabled = False
            txtOrderNo.Enabled = False
            txtProductCode.Enabled = False
            txtProductWeight.Enabled = False
            txtQuantity.Enabled = False
            btnEnter.Enabled = False
            cmbInOut.Enabled = False

            txtOrderNo.Text = "Order No"
            txtProductCode.Text = "Product Code"
            txtProductWeight.Text = "Weight"
            ' The quantity placeholder here is "QTY" while Enter resets it to "Quantity"; both
            ' fail the IsNumeric check, so neither can be saved by mistake.
            txtQuantity.Text = "QTY"

            RefreshDataGrid()

            ' The scanner is live from load onwards, so a scan writes into txtProductCode even
            ' while that box is disabled.
            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True

        Catch ex As Exception
            ' Exceptions with an empty message are swallowed without a prompt.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the scanner before the form goes away and clears the reference so it is not
    ''' disposed twice.
    ''' </summary>
    Private Sub frmDryGoods_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not m_sdScanner Is Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub
    ''' <summary>
    ''' Removes every null character from the read, so "ABC123" followed by Chr(0) becomes "ABC123";
    ''' an empty read is ignored, and any error is swallowed silently.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Try
            If strData <> "" Then
                'Try to remove string terminator from barcode string if any
                Dim strDataRemoved As Object = Replace(strData, Chr(0), "")
                txtProductCode.Text = CStr(strDataRemoved)
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Selecting the whole text on click or focus lets the first keystroke replace the placeholder.
    ''' The same pattern is repeated for each entry box below.
    ''' </summary>
    Private Sub txtProductCode_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.Click
        txtProductCode.SelectAll()
    End Sub

    Private Sub txtProductCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductCode.GotFocus
        txtProductCode.SelectAll()
    End Sub
    Private Sub txtQuantity_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.Click
        txtQuantity.SelectAll()
    End Sub

    Private Sub txtQuantity_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantity.GotFocus
        txtQuantity.SelectAll()
    End Sub

    Private Sub txtProductWeight_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.Click
        txtProductWeight.SelectAll()
    End Sub

    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        txtProductWeight.SelectAll()
    End Sub

    Private Sub txtOrderNo_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderNo.Click
        txtOrderNo.SelectAll()
    End Sub

    Private Sub txtOrderNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderNo.GotFocus
        txtOrderNo.SelectAll()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Yes begins a fresh session and No resumes adding to the records already stored.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        m_sdScanner.Enabled = True
        Try
            Select Case MsgBox("Do you want to do new Dry Goods?", MsgBoxStyle.YesNo, "New Dry Goods")
                Case MsgBoxResult.Yes
                    ' The table is cleared only when CheckDryGoodRecordEntered reports nothing
                    ' pending; otherwise the form stays idle so stored records are not lost before
                    ' upload.
                    If CheckDryGoodRecordEntered() = False Then
                        SQLCEDeleteTableRecords("ScannedDryGoods", strConnectionStringCE)
                        RefreshDataGrid()
                        ChangeButtonStatus()
                    Else
                        MsgBox("You must upload data before you can start Dry Goods", MsgBoxStyle.Exclamation, "Upload Required")
                        RefreshDataGrid()
                    End If
                    ' This label is set even when the new session was refused. After the table is
                    ' cleared, the RefreshDataGrid call below finds zero rows and replaces it with
                    ' "No Data Found!".
                    lblMsg.Text = "New Dry Goods"

                Case MsgBoxResult.No
                    lblMsg.Text = "Ready to continue scan!"
                    ChangeButtonStatus()

            End Select
            RefreshDataGrid()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' Turning the scanner off stops scans from overwriting the product code while the form is
        ' idle. ChangeButtonStatus then switches to idle because Start is disabled during entry.
        m_sdScanner.Enabled = False
        ChangeButtonStatus()
        RefreshDataGrid()
    End Sub

    ''' <summary>
    ''' Which way this toggles is decided only by btnStart.Enabled, so calling it twice in a row
    ''' undoes itself. The quantity text is reset in neither branch.
    ''' </summary>
    Private Sub ChangeButtonStatus()

        Try
            If btnStart.Enabled Then
                btnStart.Enabled = False
                btnEnd.Enabled = True

                txtOrderNo.Enabled = True
                txtProductCode.Enabled = True
                txtProductWeight.Enabled = True
                txtQuantity.Enabled = True
                cmbInOut.Enabled = True
                btnEnter.Enabled = True
                btnUpload.Enabled = False

                txtOrderNo.Text = "Order No"
                txtProductCode.Text = "Product Code"
                txtProductWeight.Text = "Weight"


            Else
                btnStart.Enabled = True
                btnEnd.Enabled = False

                txtOrderNo.Enabled = False
                txtProductCode.Enabled = False
                txtProductWeight.Enabled = False
                txtQuantity.Enabled = False
                cmbInOut.Enabled = False
                btnEnter.Enabled = False
                btnUpload.Enabled = True

                txtOrderNo.Text = ""
                txtProductCode.Text = ""
                txtProductWeight.Text = ""

            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click
        Try
            ' Weight is checked before quantity, then the order number and product code, so only the
            ' first invalid field is reported.
            If IsNumeric(txtProductWeight.Text) = False Then
                lblMsg.Text = "Invalid Weight!"
                MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation, "Product Weight Error")
                txtProductWeight.Text = "Weight"
            ElseIf IsNumeric(txtQuantity.Text) = False Then
                lblMsg.Text = "Invalid Quantity!"
                MsgBox("Invalid Quantity!", MsgBoxStyle.Exclamation, "Quantity Error")
                txtQuantity.Text = "Quantity"
            ElseIf txtOrderNo.Text = "Order No" Then
                lblMsg.Text = "Invalid Order No!"
                MsgBox("Invalid Order No!", MsgBoxStyle.Exclamation, "Order No Error")
            ElseIf txtProductCode.Text = "Product Code" Then
                lblMsg.Text = "Invalid Product Code!"
                MsgBox("Invalid Product Code!", MsgBoxStyle.Exclamation, "Product Code Error")
            Else
                ' Anything other than exactly "IN", including no selection, is stored as False
                ' (out).
                Dim inout As Boolean
                If cmbInOut.Text = "IN" Then
                    inout = True
                Else
                    inout = False
                End If

                ' CSng is reached only after both IsNumeric checks pass. The order number is kept
                ' afterwards, so several products can be entered against one order.
                InsertDryGoodRecord(txtOrderNo.Text, txtProductCode.Text, CSng(txtQuantity.Text), CSng(txtProductWeight.Text), intCurrentOperator, inout)
                txtProductCode.Text = "Product Code"
                txtProductWeight.Text = "Weight"
                txtQuantity.Text = "Quantity"
            End If

            RefreshDataGrid()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click

        If MessageBox.Show("Are you sure you want to Upload Dry Goods?", "Upload Dry Goods", _
                                MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.OK Then

            lblMsg.Text = "Uploading Dry Goods ..."
            ' DoEvents lets the label repaint before the upload call blocks the UI thread.
            Application.DoEvents()

            ' Start, End and Upload are disabled during the upload so that no session change or
            ' second upload can start in the meantime.
            btnUpload.Enabled = False
            btnStart.Enabled = False
            btnEnd.Enabled = False

            UploadDryGoodTransactionsWS()

            RefreshDataGrid()

            lblMsg.Text = "Uploading Completed"
            ' Afterwards the form is back in the idle layout, with Start and Upload available.
            btnUpload.Enabled = True
            btnStart.Enabled = True
            btnEnd.Enabled = False
            Application.DoEvents()
        End If

    End Sub
    ''' <summary>
    ''' The shared selection variables are cleared before the modal dialog opens, so closing the
    ''' search without choosing leaves the product code as it was.
    ''' </summary>
    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim frm As New frmProductSearch
            strSelectProductCode = ""
            strSelectProductDescription = ""
            frm.ShowDialog()
            If strSelectProductCode <> "" Then
                txtProductCode.Text = strSelectProductCode
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Binds the table named "dsData" and remaps the first table style's six column styles onto its
    ''' fields. If that style or any of those columns is missing, an exception occurs and its
    ''' message is shown. Column widths are fixed and, unlike the row height set in Load, are not
    ''' scaled by sngScreenFactor.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        Try

            dgDryGood.DataSource = ds.Tables("dsData")

            dgDryGood.TableStyles(0).MappingName = "dsData"
            dgDryGood.TableStyles(0).GridColumnStyles(0).MappingName = "fldOrderNo"
            dgDryGood.TableStyles(0).GridColumnStyles(0).HeaderText = "OrderNo"
            dgDryGood.TableStyles(0).GridColumnStyles(0).Width = 30

            dgDryGood.TableStyles(0).GridColumnStyles(1).MappingName = "fldDryGoodCode"
            dgDryGood.TableStyles(0).GridColumnStyles(1).HeaderText = "Code"
            dgDryGood.TableStyles(0).GridColumnStyles(1).Width = 30

            dgDryGood.TableStyles(0).GridColumnStyles(2).MappingName = "fldDryGoodDescription"
            dgDryGood.TableStyles(0).GridColumnStyles(2).HeaderText = "Description"
            dgDryGood.TableStyles(0).GridColumnStyles(2).Width = 65

            dgDryGood.TableStyles(0).GridColumnStyles(3).MappingName = "fldQuantity"
            dgDryGood.TableStyles(0).GridColumnStyles(3).HeaderText = "Qty"
            dgDryGood.TableStyles(0).GridColumnStyles(3).Width = 25

            dgDryGood.TableStyles(0).GridColumnStyles(4).MappingName = "fldWeight"
            dgDryGood.TableStyles(0).GridColumnStyles(4).HeaderText = "Wgt"
            dgDryGood.TableStyles(0).GridColumnStyles(4).Width = 25


            dgDryGood.TableStyles(0).GridColumnStyles(5).MappingName = "fldInOut"
            dgDryGood.TableStyles(0).GridColumnStyles(5).HeaderText = "In"
            dgDryGood.TableStyles(0).GridColumnStyles(5).Width = 20

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub RefreshDataGrid()
        Try

            Dim ds As DataSet
            'display dry goods records

            ds = GetDryGoodRecords()

            ' An empty result still gets bound so that old rows disappear, but the grid is
            ' disabled. A non-empty result leaves lblMsg as it was.
            If ds.Tables("dsData").Rows.Count = 0 Then
                lblMsg.Text = "No Data Found!"

                dgDryGood.Enabled = False
                DisplayDataGrid(ds)
            Else
                If dgDryGood.Enabled = False Then dgDryGood.Enabled = True
                DisplayDataGrid(ds)

            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
