' Shows one lot's MSA details, held in variables outside this form, in editable controls, and
' saves the edited values through SaveLotDataOffline. On load, DisplayLotMSAData copies those
' values into the text boxes and check boxes. The Save button reads them back, converting the lot
' number and date text, and reports the outcome in lblPrompt. Leaving the date box rebuilds its
' digits as dd/MM/yyyy, so the date text has a fixed layout when it is saved.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Exception

Public Class frmMSALotOffLine

    Private Sub DisplayLotMSAData()
        Try
            txtLotNo.Text = lngLotNo.ToString
            ' Uses the same day/month/year layout that txtDate_LostFocus rebuilds.
            txtDate.Text = Format(dteLotDate, "dd/MM/yyyy")
            txtBreedPercentage.Text = strBreedPercentage
            txtHungStyle.Text = strHungMethode
            If blnHGPStatus Then
                chkHGP.Checked = True
            Else
                chkHGP.Checked = False
            End If
            If blnRinseFlush Then
                chkRinseFlush.Checked = True
            Else
                chkRinseFlush.Checked = False
            End If
            If blnMilkFedVealer Then
                chkMilkFedVealer.Checked = True
            Else
                chkMilkFedVealer.Checked = False
            End If
            If blnSaleYard Then
                chkSaleYard.Checked = True
            Else
                chkSaleYard.Checked = False
            End If

        Catch SqlEx As SqlCeException
            MessageBox.Show("Error " & Err.Number & ": " & SqlEx.Message)
        Finally
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Blocks a second click while the save runs; the Finally block re-enables the button
            ' whether or not the save fails.
            btnSave.Enabled = False
            SaveLotDataOffline(CLng(txtLotNo.Text), CDate(txtDate.Text), txtBreedPercentage.Text, txtHungStyle.Text, chkHGP.Checked, chkRinseFlush.Checked, chkMilkFedVealer.Checked, chkSaleYard.Checked)
            lblPrompt.Text = "Lot Data updated Successfully."
        Catch SQLExcept As SqlCeException
            If SQLExcept.Message <> "" Then
                MessageBox.Show(SQLExcept.Message)
            End If
            lblPrompt.Text = "Lot Data Did Not Updated Successfully !!!"
        Finally
            btnSave.Enabled = True
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub txtDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.LostFocus
        Try
            ' InStr returns 0 when there is no slash, and 0 equals False, so plain digits take
            ' this branch, e.g. "15032021" becomes "15/03/2021".
            If InStr(txtDate.Text, "/") = False Then
                txtDate.Text = Mid(txtDate.Text, 1, 2) & "/" & _
                                 Mid(txtDate.Text, 3, 2) & "/" & _
                                 Mid(txtDate.Text, 5, 4)

            Else
                ' Existing slashes are stripped first, so "15/03/2021" becomes "15032021" and is
                ' rebuilt unchanged.
                txtDate.Text = Replace(txtDate.Text, "/", "")
                txtDate.Text = Mid(txtDate.Text, 1, 2) & "/" & _
                                Mid(txtDate.Text, 3, 2) & "/" & _
                                Mid(txtDate.Text, 5, 4)
            End If

        Catch exErr As Exception
            MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
        Finally

        End Try
    End Sub

    Private Sub frmMSALotOffLine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' DisplayLotMSAData catches only SqlCeException; any other exception is reported here.
            DisplayLotMSAData()
        Catch Ex As Exception
            MessageBox.Show("Error " & Err.Number & ": " & Ex.Message)
        Finally
        End Try
    End Sub

End Class
