''' <summary>
''' Lets a user check a pallet number against the server and then record a new bay for it. Set
''' validates the number through CheckPalletExists. On success it locks the pallet field and opens
''' the bay field and Update button; on failure it clears both fields for another try. Update sends
''' the pallet number and bay through UpdatePalletBayWS and returns the form to pallet entry. Clear
''' does the same reset without sending.
''' </summary>
Public Class frmPalletUpdate

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Try
            ' An exception from the check skips both branches and is reported by the Catch below.
            If CheckPalletExists() = True Then
                txtPalletBay.Focus()
                btnUpdate.Enabled = True
                InputPanel1.Enabled = True
                lblBay.Enabled = True
                txtPalletBay.Enabled = True
                txtPalletNo.Enabled = False
                txtPalletBay.Text = ""
            Else
                txtPalletNo.Focus()
                btnUpdate.Enabled = False
                InputPanel1.Enabled = False
                lblBay.Enabled = False
                txtPalletBay.Enabled = False
                txtPalletNo.Enabled = True
                txtPalletNo.Text = ""
                txtPalletBay.Text = ""
            End If
        Catch ex As Exception
            ' Exceptions with an empty message are dropped without showing anything.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Function CheckPalletExists() As Boolean
        Dim bIsExists As Boolean = False
        lblMsg.Text = "Please wait validating from server ..."
        ' DoEvents lets the waiting label repaint before the blocking server query.
        Application.DoEvents()
        ' Non-numeric text, including an empty field, returns False without querying the server.
        If Not IsNumeric(txtPalletNo.Text) Then
            lblMsg.Text = "Invalid Pallet No!"
            MsgBox("Invalid Pallet No!", MsgBoxStyle.Exclamation, "Pallet No Error")
        Else
            Dim ds As DataSet
            ds = clsSQLServer.GetDataSetIXRORIO_SQL("SELECT * FROM Pallet WHERE fldPalletID = " & txtPalletNo.Text)
            If ds.Tables(0).Rows.Count > 0 Then
                bIsExists = True
                lblMsg.Text = "Pallet Exists Please Update Bay."
                txtPalletBay.Focus()
            Else
                MsgBox("Invalid Pallet No!, Pallet No Does Not Exists.", MsgBoxStyle.Exclamation, "Pallet No Error")
            End If
        End If
        ' The label is cleared on every path before returning.
        lblMsg.Text = ""
        Application.DoEvents()
        Return bIsExists
    End Function

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        btnUpdate.Enabled = False
        ' The Set check makes CLng succeed here, because the pallet field stays disabled from a
        ' successful Set until this reset.
        UpdatePalletBayWS(CLng(txtPalletNo.Text), txtPalletBay.Text)
        lblMsg.Text = "Pallet Bay Update Completed."
        Application.DoEvents()
        Call DelaymSeconds(1000)
        lblBay.Enabled = True
        txtPalletBay.Enabled = True
        txtPalletNo.Text = ""
        txtPalletBay.Text = ""
        lblMsg.Text = "Enter Paller Number :"
        txtPalletNo.Focus()
        txtPalletNo.Enabled = True
        InputPanel1.Enabled = True
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        btnUpdate.Enabled = False
        lblBay.Enabled = True
        txtPalletBay.Enabled = True
        txtPalletNo.Enabled = True
        txtPalletNo.Text = ""
        txtPalletBay.Text = ""
        InputPanel1.Enabled = True
        txtPalletNo.Focus()
    End Sub

    Private Sub frmPalletUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtPalletNo.Focus()
        InputPanel1.Enabled = True
    End Sub

    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
