''' <summary>
''' Date dialog. The caller sets lblMessage before ShowDialog. OK puts the chosen date in the
''' shared dteSelectDate and returns DialogResult.OK; X returns Cancel.
''' </summary>
Public Class frmSelectDate

    Private Sub frmSelectDate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpDate.Value = Now.Date
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        dteSelectDate = dtpDate.Value.Date
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
