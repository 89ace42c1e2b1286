''' <summary>
''' Form that lists locally stored orders in a grid and lets the user add, delete or upload them.
''' Both Load and every Activated event call RefreshDataGrid, which fetches orders with
''' GetOrdersRecords and binds them through DisplayDataGrid. Deleting runs SQL against the local
''' database and then refreshes the grid. Uploading disables the action buttons while it runs and
''' closes the form once UploadNewOrdersWS returns without throwing.
''' </summary>
Public Class frmOrdersView

#Region " Private Sub frmOrdersView_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated "

    ''' <summary>
    ''' Activated fires each time the form regains focus, so an order saved in the modeless frmOrder
    ''' opened by btnAddNew_Click shows up here without a manual refresh.
    ''' </summary>
    Private Sub frmOrdersView_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        RefreshDataGrid()
    End Sub

#End Region
#Region " Private Sub frmOrdersView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load "

    Private Sub frmOrdersView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshDataGrid()
    End Sub

#End Region
#Region " Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#End Region
#Region " Private Sub btnUploadOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadOrder.Click "

    Private Sub btnUploadOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadOrder.Click
        Dim blnUploaded As Boolean = False
        Try
            If MessageBox.Show("Are you sure you want to Upload Mobile Order?", "Upload Mobile Orders", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                DisableControls()
                lblMsg.Text = "Uploading Mobile Orders ..."
                ' DoEvents lets the label and disabled buttons repaint before the blocking upload
                ' call starts.
                Application.DoEvents()
                btnUploadOrder.Enabled = False
                Call UploadNewOrdersWS()
                ' The flag is set only after the upload call returns; if it throws, the flag stays
                ' False and the form stays open.
                blnUploaded = True
                RefreshDataGrid()
                lblMsg.Text = "Uploading Mobile Order Completed"
                btnUploadOrder.Enabled = True
                Application.DoEvents()
            End If
        Catch ex As Exception
            ' An exception with an empty message is swallowed without a dialog, but Finally still
            ' re-enables the buttons.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' Finally also runs when the user cancels the prompt, so the buttons end up enabled on
            ' every path.
            btnUploadOrder.Enabled = True
            EnableControls()
            ' The form closes only after a confirmed upload has completed.
            If blnUploaded Then Me.Close()
        End Try
    End Sub

#End Region
#Region " Private Sub DisableControls() "

    Private Sub DisableControls()
        btnAddNew.Enabled = False
        btnDeleteCurrent.Enabled = False
        btnUploadOrder.Enabled = False
    End Sub

#End Region
#Region " Private Sub EnableControls() "

    Private Sub EnableControls()
        btnAddNew.Enabled = True
        btnDeleteCurrent.Enabled = True
        btnUploadOrder.Enabled = True
    End Sub

#End Region
#Region " Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click "

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim frm As New frmOrder
        frm.Show()
    End Sub

#End Region
#Region " Private Sub btnDeleteCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteCurrent.Click "

    Private Sub btnDeleteCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteCurrent.Click
        Try
            Dim intCurrentOrderselectedID As Integer = 0
            ' Column 0 of the current row holds fldOrderID, per the column mapping in
            ' DisplayDataGrid. If CInt fails on that cell, the Catch shows the error and nothing
            ' is deleted.
            intCurrentOrderselectedID = CInt(dgData.Item(dgData.CurrentCell.RowNumber, 0))
            If MsgBox("Your About To Delete Order ID : " & intCurrentOrderselectedID & vbCrLf & "Are You Sure You Want to Proceed", MsgBoxStyle.YesNo, "Delete Confimration") = MsgBoxResult.Yes Then
                ' Detail rows are deleted before the order row. The ID is an Integer, so only
                ' digits are concatenated into the SQL.
                Dim strsql As String = "DELETE OrdersDetails where fldOrderID = " & intCurrentOrderselectedID

                SQLCEExecuteSQLStatement(strsql, strConnectionStringCE)
                strsql = "DELETE Orders where fldOrderID = " & intCurrentOrderselectedID
                SQLCEExecuteSQLStatement(strsql, strConnectionStringCE)
                ' This statement has no WHERE clause, so it clears every row in ScannedRecords,
                ' not just those for the deleted order.
                strsql = "DELETE ScannedRecords"
                SQLCEExecuteSQLStatement(strsql, strConnectionStringCE)
                RefreshDataGrid()
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region
#Region " Public Sub DisplayDataGrid(ByVal ds As DataSet) "

    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        Try
            ' The bound table must be named "dsData", matching TableStyles(0).MappingName, or the
            ' designer-defined style and its three column styles are not applied.
            dgData.DataSource = ds.Tables("dsData")

            dgData.TableStyles(0).MappingName = "dsData"

            dgData.TableStyles(0).GridColumnStyles(0).MappingName = "fldOrderID"
            dgData.TableStyles(0).GridColumnStyles(0).HeaderText = "ID"
            ' Widths scale with sngScreenFactor. For example, a factor of 2 gives 40 for ID and
            ' 160 each for Company and Instructions, and CInt rounds fractional results.
            dgData.TableStyles(0).GridColumnStyles(0).Width = CInt(20 * sngScreenFactor)

            dgData.TableStyles(0).GridColumnStyles(1).MappingName = "fldCompanyName"
            dgData.TableStyles(0).GridColumnStyles(1).HeaderText = "Company"
            dgData.TableStyles(0).GridColumnStyles(1).Width = CInt(80 * sngScreenFactor)

            dgData.TableStyles(0).GridColumnStyles(2).MappingName = "fldOrderInstructions"
            dgData.TableStyles(0).GridColumnStyles(2).HeaderText = "Instructions"
            dgData.TableStyles(0).GridColumnStyles(2).Width = CInt(80 * sngScreenFactor)

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region
#Region " Private Sub RefreshDataGrid() "

    Private Sub RefreshDataGrid()
        Try
            Dim dsOrders As DataSet
            dsOrders = GetOrdersRecords()
            ' An empty result is still bound, so rows from an earlier load are cleared. The grid
            ' is only disabled so that no empty row can be selected.
            If dsOrders.Tables("dsData").Rows.Count = 0 Then
                dgData.Enabled = False
                Call DisplayDataGrid(dsOrders)
            Else
                If dgData.Enabled = False Then dgData.Enabled = True
                Call DisplayDataGrid(dsOrders)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

End Class
