Imports System.Data.SqlServerCe

''' <summary>
''' Carcass Delivery, View: lists the local deliveries (GetDeliveryRecords), opens frmDeliveryAdd
''' to add one, deletes the selected one and uploads them all (UploadDeliveriesWS).
''' </summary>
Public Class frmDeliveryView

    Private Sub frmDeliveryView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshDataGrid()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Try
            ' Asks first, then turns off Add, Delete and Upload so none of them can start while
            ' UploadDeliveriesWS runs. The Finally block turns them back on even after an
            ' exception, and also after Cancel, when they were never turned off.
            If MessageBox.Show("Are you sure you want to Upload Deliveries?", "Upload Deliveries", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                DisableControls()
                lblMsg.Text = "Uploading Deliveries ..."
                ' DoEvents lets the label repaint before the upload call, which runs on the UI
                ' thread until it returns.
                Application.DoEvents()
                Call UploadDeliveriesWS()
                RefreshDataGrid()
                ' The message depends on the shared blnError flag as it stands after
                ' UploadDeliveriesWS returns. The grid is reread first, so the list is current
                ' under either message.
                lblMsg.Text = IIf(blnError, "Upload Failed", "Uploading Deliveries Completed")
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            EnableControls()
        End Try
    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim frm As New frmDeliveryAdd
        ' ShowDialog blocks until frmDeliveryAdd closes, so the refresh below always runs after it
        ' and picks up whatever it stored, even when nothing was added.
        frm.ShowDialog()
        RefreshDataGrid()
    End Sub

    Private Sub btnDeleteCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteCurrent.Click
        Try
            ' CurrentRowIndex is -1 when the grid has no current row, for example when it is
            ' empty, so nothing is read or deleted.
            If dgData.CurrentRowIndex < 0 Then Exit Sub
            ' Column 0 holds fldDeliveryID (see DisplayDataGrid).
            Dim lngDeliverySelectedID As Long = CLng(dgData.Item(dgData.CurrentRowIndex, 0))
            If MsgBox("Your About To Delete Delivery ID : " & lngDeliverySelectedID & vbCrLf & "Are You Sure You Want to Proceed", MsgBoxStyle.YesNo, "Delete Confimration") = MsgBoxResult.Yes Then
                ' A new connection is opened from strConnectionStringCE for this one statement.
                ' The Using blocks close it even when the DELETE throws.
                Using cn As New SqlCeConnection(strConnectionStringCE)
                    cn.Open()
                    ' The ID goes in as a parameter, and every row holding that ID is removed.
                    Using cmd As New SqlCeCommand("DELETE FROM Delivery WHERE fldDeliveryID = @fldDeliveryID", cn)
                        cmd.Parameters.AddWithValue("@fldDeliveryID", lngDeliverySelectedID)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
                RefreshDataGrid()
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub DisableControls()
        btnAddNew.Enabled = False
        btnDeleteCurrent.Enabled = False
        btnUpload.Enabled = False
    End Sub

    Private Sub EnableControls()
        btnAddNew.Enabled = True
        btnDeleteCurrent.Enabled = True
        btnUpload.Enabled = True
    End Sub

    ''' <summary>
    ''' Binds the table named dsData, so the DataSet passed in must hold a table by that name, and
    ''' the designer's first table style needs at least four column styles. Widths scale with
    ''' sngScreenFactor, and CInt rounds halves to even: with a factor of 1.5, 95 becomes 142.5 and
    ''' then 142.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        ' The style is set before binding so that it also applies where the grid reads it only once.
        dgData.TableStyles(0).MappingName = "dsData"

        dgData.TableStyles(0).GridColumnStyles(0).MappingName = "fldDeliveryID"
        dgData.TableStyles(0).GridColumnStyles(0).HeaderText = "ID"
        dgData.TableStyles(0).GridColumnStyles(0).Width = CInt(25 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(1).MappingName = "fldDeliveryTruckRegNo"
        dgData.TableStyles(0).GridColumnStyles(1).HeaderText = "Rego"
        dgData.TableStyles(0).GridColumnStyles(1).Width = CInt(55 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(2).MappingName = "fldCustomerName"
        dgData.TableStyles(0).GridColumnStyles(2).HeaderText = "Customer"
        dgData.TableStyles(0).GridColumnStyles(2).Width = CInt(95 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(3).MappingName = "Hooks"
        dgData.TableStyles(0).GridColumnStyles(3).HeaderText = "Hooks"
        dgData.TableStyles(0).GridColumnStyles(3).Width = CInt(35 * sngScreenFactor)

        dgData.DataSource = ds.Tables("dsData")
    End Sub

    Private Sub RefreshDataGrid()
        Try
            Dim dsDelivery As DataSet = GetDeliveryRecords()
            ' GetDeliveryRecords returns Nothing when the database file is missing or on an error.
            If dsDelivery Is Nothing Then
                dgData.Enabled = False
                Exit Sub
            End If
            ' With no rows the grid is still bound, so the headers show, but it is disabled.
            dgData.Enabled = dsDelivery.Tables("dsData").Rows.Count > 0
            Call DisplayDataGrid(dsDelivery)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
