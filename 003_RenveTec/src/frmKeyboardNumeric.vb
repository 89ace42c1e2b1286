''' <summary>
''' Numeric keypad dialog of Stocktake. OK puts the typed digits in the shared strKeyboard and
''' returns DialogResult.OK; X returns Cancel.
''' </summary>
Public Class frmKeyboardNumeric

    Private Sub frmKeyboardNumeric_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' strKeyboard is cleared on open so a value left by an earlier use of the dialog never
        ' reaches the caller.
        strKeyboard = ""
        txtValue.Text = ""
    End Sub

    Private Sub btnDigit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click, btn1.Click, btn2.Click, btn3.Click, btn4.Click, btn5.Click, btn6.Click, btn7.Click, btn8.Click, btn9.Click
        ' One handler serves all ten digit buttons and appends the caption of the button pressed.
        ' There is no length limit, and pressing 0, 0, 7 gives 007.
        txtValue.Text = txtValue.Text & CType(sender, Button).Text
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtValue.Text = ""
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        strKeyboard = txtValue.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Cancel empties strKeyboard as well.
        strKeyboard = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
