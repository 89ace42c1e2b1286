''' <summary>
''' Collects a carton quantity and optional batch text, rejects non-numeric or zero quantities with
''' a prompt, stores the results in shared variables strBatches and intQTYEntered, and closes; the
''' on-screen input panel is enabled only while either text box has focus.
''' </summary>
Public Class frmOrderDetailsCounts

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            If Me.txtBatches.Text <> "" Then
                strBatches = Me.txtBatches.Text
            Else
                strBatches = ""
            End If

            If Not IsNumeric(Me.txtCartonCount.Text) Then
                Me.lblPrompt.Text = "Qty is not Numeric, Try Again."
                Exit Sub
            End If

            ' CSng then CInt rounds, so "0.4" becomes 0 and is rejected, while "2.6" is stored as
            ' 3.
            If CInt(CSng(Me.txtCartonCount.Text)) = 0 Then
                Me.lblPrompt.Text = "Qty cannot be 0, Try Again."
                Exit Sub
            End If

            intQTYEntered = CInt(CSng(Me.txtCartonCount.Text))
            Me.Close()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' Finally also runs on the Exit Sub paths, so the input panel is disabled after every
            ' click, including failed validation.
            InputPanel1.Enabled = False
        End Try

    End Sub

    Private Sub frmOrderDetailsCounts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnPrompt = False
        InputPanel1.Enabled = True

        Me.txtCartonCount.Focus()
        ' Pending messages are processed before focus is set again.
        Application.DoEvents()
        Me.txtCartonCount.Focus()

    End Sub

    Private Sub txtCartonCount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCartonCount.GotFocus, txtBatches.GotFocus
        Me.InputPanel1.Enabled = True
    End Sub

    Private Sub txtCartonCount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCartonCount.LostFocus, txtBatches.LostFocus
        Me.InputPanel1.Enabled = False
    End Sub

End Class
