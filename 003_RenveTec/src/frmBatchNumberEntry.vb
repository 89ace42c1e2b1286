''' <summary>
''' Asks for a batch number and puts it in the shared g_strBatchNumber. The caller reads it as a
''' yyyyMMdd date, so only such a date or an empty box is accepted; empty (or X) leaves
''' g_strBatchNumber empty and the caller then uses today's date.
''' </summary>
Public Class frmBatchNumberEntry

    Private Sub frmBatchNumberEntry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        g_strBatchNumber = ""
        txtBatchNumber.Focus()
    End Sub

    Private Sub frmBatchNumberEntry_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtBatchNumber_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBatchNumber.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtBatchNumber_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBatchNumber.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strBatch As String = txtBatchNumber.Text.Trim
        Dim dtBatch As Date
        If strBatch <> "" AndAlso Not Date.TryParseExact(strBatch, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtBatch) Then
            lblMsg.Text = "Batch must be a date yyyyMMdd, or empty."
            Exit Sub
        End If
        g_strBatchNumber = strBatch
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        g_strBatchNumber = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
