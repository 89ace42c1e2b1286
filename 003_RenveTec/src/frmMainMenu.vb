''' <summary>
''' Main menu that starts each handheld workflow by opening its form, with most buttons opening a
''' new modeless form on every click. On load it sets the caption and size from shared settings and
''' then shows the logon dialog modally. The goods-received and delivery-check buttons instead run a
''' modal loop: a selection form writes g_guidPurchaseOrderID, and a detail form is opened while
''' that value is set. The upload button calls UploadMSAGradingOfflineWS while the menu is disabled,
''' reporting progress in lblMsg.
''' </summary>
Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

#Region  " Windows Form Designer generated code "

    Private Sub btnOrderPickup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOrderPickup.Click
        Dim frmOrderPick As New frmOrderPick
        ' Show is modeless, so each click adds another instance and several can be open at once
        ' alongside the menu.
        frmOrderPick.Show()

    End Sub

    Private Sub btnMaintenance_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If InputBox("Please Enter Password.", "Maintenance Access", "", 100, 100) = "<MAINTENANCE_PASSWORD>" Then
            Dim frmMaintenance As New frmMaintenance
            frmMaintenance.Show()
        End If
    End Sub

    Private Sub frmMainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = strVersion
        Me.Height = 350                                 'SC20006
        ' UCase makes the setting case-insensitive, so "true" and "True" also select the narrow
        ' 320-pixel width; any other value keeps the designer width.
        If UCase(strScreenWideFormat) = "TRUE" Then
            Me.Width = 320
        End If
        InputPanel1.Enabled = False
        ' Because the flag is cleared just before the test, the logon dialog is shown on every
        ' load. The VB Or operator does not short-circuit, so CheckLocalDataAvailable still runs
        ' each time.
        blnAuthenticated = False
        If blnAuthenticated = False Or CheckLocalDataAvailable() = False Then
            Dim frmLogon As New frmLogon
            ' ShowDialog blocks here, so the menu finishes loading only after the logon form
            ' closes.
            frmLogon.ShowDialog()
        End If
    End Sub

    Private Sub btnGoodsReceived_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoodsReceived.Click
        ' Repeats until the supplier selection ends without choosing an order, letting the user
        ' receive several purchase orders without going back to the menu.
        While True
            ' Clearing the shared ID first is what ends the loop: if the selection form closes
            ' without setting it, the value stays Nothing and the Else branch exits.
            g_guidPurchaseOrderID = Nothing
            Dim frmReceiving_SelectSupplier = New frmReceiving_SelectSupplier
            frmReceiving_SelectSupplier.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so each pass disposes
            ' it explicitly before making the next one.
            frmReceiving_SelectSupplier.Dispose()
            If g_guidPurchaseOrderID <> Nothing Then
                Dim frmReceivingByPO As Form
                ' The setting is converted to Boolean implicitly, so it must hold a value VB can
                ' convert, such as "True" or "False".
                If strEnableReceiveBatch Then
                    frmReceivingByPO = New frmReceivingByPO_Batch
                Else
                    frmReceivingByPO = New frmReceivingByPO
                End If

                ' The receiving form runs modally while g_guidPurchaseOrderID still holds the
                ' chosen order.
                frmReceivingByPO.ShowDialog()
                frmReceivingByPO.Dispose()
            Else
                Exit While
            End If

        End While
    End Sub

    Private Sub btnStockTake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStockTake.Click
        Dim frmStockTake As New frmStockTake
        frmStockTake.Show()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closes every open form and ends the message loop, including any modeless forms opened
        ' from this menu.
        Application.Exit()
    End Sub

    Private Sub btnReceiveCarcasses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceiveCarcasses.Click
        Dim frmCarcassEntry As New frmCarcassEntry
        frmCarcassEntry.Show()

    End Sub

    Private Sub btnLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogout.Click
        Dim frmLogon As New frmLogon
        ' Opened modeless, so the menu stays open behind the logon form, and blnAuthenticated is
        ' not changed here.
        frmLogon.Show()
    End Sub

    Private Sub btnSubOperations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubOperations.Click
        Dim frmSubOperations As New frmSubOperations
        frmSubOperations.Show()
    End Sub

    Private Sub btnPallets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPallets.Click
        Dim frmPallet As New frmPallet
        frmPallet.Show()
    End Sub

    Private Sub btnDryGoods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmDryGoods As New frmDryGoods
        frmDryGoods.Show()
    End Sub

    Private Sub btnMSAGradingOnLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMSAGradingOnLine.Click
        Dim frmMSAGrading As New frmMSAGrading
        frmMSAGrading.Show()

    End Sub

    Private Sub btnMSAGradingOffLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMSAGradingOffLine.Click
        Dim frmMSAGrading As New frmMSAGradingOffLine
        frmMSAGrading.Show()

    End Sub

    Private Sub btnUploadMSAGradingOffline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadMSAGradingOffline.Click
        Try

            If MessageBox.Show("Are you sure you want to Upload MSA Grading Data?", "Upload MSA Grading Data", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                ' The DoEvents calls let the label repaint before UploadMSAGradingOfflineWS blocks
                ' the UI thread. Disabling the form stops a second click from starting an
                ' overlapping upload.
                lblMsg.Text = "Uploading MSA Grading Data ..."
                Application.DoEvents()
                Me.Enabled = False
                Application.DoEvents()
                UploadMSAGradingOfflineWS()
                Application.DoEvents()
                lblMsg.Text = "Uploading Completed."
                Application.DoEvents()
            End If
        Catch ex As Exception
            ' An exception with an empty message is swallowed without any prompt, and lblMsg still
            ' reads "Uploading MSA Grading Data ..." after a failure.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)

            End If
        Finally
            ' Runs after success, failure or cancel, so the menu is never left disabled.
            Me.Enabled = True
        End Try
    End Sub

    Private Sub btnCarcassDelivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarcassDelivery.Click
        Dim frmDeliveryView As New frmDeliveryView
        frmDeliveryView.Show()
    End Sub

    Private Sub btnGoodsDespatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoodsDespatch.Click
        Dim frmGoodsDespatchSelectOrder As New frmGoodsDespatchSelectOrder
        frmGoodsDespatchSelectOrder.Show()
    End Sub

    Private Sub btnMaintenance_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaintenance.Click
        Dim frmMaintenance As New frmMaintenance
        ' Opens the maintenance form modeless with no prompt, unlike the handler above it.
        frmMaintenance.Show()
    End Sub

    Private Sub btnStockTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStockTransfer.Click
        Dim frmTransfer As New frmTransfer
        frmTransfer.Show()
    End Sub

    Private Sub btnProductLevelcheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductLevelcheck.Click
        Dim frmProductLevel As New frmProductLevel
        frmProductLevel.Show()
    End Sub

    Private Sub btnBatchBone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBatchBone.Click
        Dim frmBatchBoneAdd As New frmBatchBoneAdd
        frmBatchBoneAdd.Show()
    End Sub

    Private Sub btnUpdatePallet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdatePallet.Click
        Dim frmPalletUpdate As New frmPalletUpdate
        frmPalletUpdate.Show()
    End Sub

    Private Sub btnOrders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrders.Click
        Dim frmOrdersView As New frmOrdersView
        frmOrdersView.Show()
    End Sub

    Private Sub btnOrderCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrderCustomer.Click
        Dim frmOrderPickCustomer As New frmOrderPickCustomer
        frmOrderPickCustomer.Show()
    End Sub

    Private Sub btnReceivingByPO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceivingByPO.Click
        Dim frmReceivingByPO As New frmReceivingByPO
        ' Unlike the goods-received loop, g_guidPurchaseOrderID is not cleared or set here, so the
        ' form sees whatever value the global already holds.
        frmReceivingByPO.ShowDialog()
        frmReceivingByPO.Dispose()
    End Sub

    Private Sub btnCarcassStock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarcassStock.Click
        Dim frmCarcassStock As New frmCarcassStock
        frmCarcassStock.ShowDialog()
        frmCarcassStock.Dispose()
    End Sub

    Private Sub btnCarcassRecieve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarcassRecieve.Click
        Dim frmCarcassReceive As New frmCarcassReceive
        frmCarcassReceive.ShowDialog()
        frmCarcassReceive.Dispose()
    End Sub

    Private Sub btnDeliveryCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeliveryCheck.Click
        ' Same select-then-detail loop as goods received: each pass clears the shared order ID,
        ' and the loop ends when frmCheckDelivery closes without setting it.
        While True
            g_guidPurchaseOrderID = Nothing
            Dim frmCheckDelivery As New frmCheckDelivery
            frmCheckDelivery.ShowDialog()
            frmCheckDelivery.Dispose()
            If g_guidPurchaseOrderID <> Nothing Then
                Dim frmCheckDeliveryDetail As New frmCheckDeliveryDetail
                ' frmCheckDeliveryDetail is shown only after a selection, while
                ' g_guidPurchaseOrderID holds the chosen order, and it is disposed before the next
                ' selection pass.
                frmCheckDeliveryDetail.ShowDialog()
                frmCheckDeliveryDetail.Dispose()
            Else
                Exit While
            End If

        End While
    End Sub
#End Region
End Class
