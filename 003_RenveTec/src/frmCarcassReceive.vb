''' <summary>
''' Carcass Receive (its main-menu button is hidden). Nothing in the program says what it does, so
''' it only shows its title and closes with X.
''' </summary>
Public Class frmCarcassReceive

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
