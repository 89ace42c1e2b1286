''' <summary>
''' Loading the form and pressing Read both fetch one lot's MSA fields from the IXRORIO web service
''' and fill the breed %, hung style and four check boxes. Pressing Update sends the edited values
''' back through the same service. Each call builds a new service proxy pointed at the shared URL
''' and identifies the lot by the shared selected lot ID. Errors are shown in message boxes, and
''' error number 5 is reported as a lost wireless or server connection.
''' </summary>
Public Class frmMSALot

    Private Sub frmMSALot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PopulateSelectedLotData()

    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click

        PopulateSelectedLotData()

    End Sub

    Private Sub PopulateSelectedLotData()

        Try

            Application.DoEvents()

            lblMessage.Text = "Please Wait Downloading Lot MSA Data ..."
            ' The second DoEvents lets the wait message paint before the web call blocks the UI
            ' thread.
            Application.DoEvents()

            DisplayLotMSAData()

            Application.DoEvents()

            ' DisplayLotMSAData handles its own errors, so this date and lot line replaces the
            ' wait message even when the download failed.
            lblMessage.Text = "Date: " & strSelectedLotDate & " Lot No: " & lngSelectedLotNumber


        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try

    End Sub

    Private Sub DisplayLotMSAData()

        Try

            Dim myWebServices As New IXRORIO.IXRORIOWebServices
            myWebServices.Url = strIXRORIOWebServicesURL

            Dim strLotDataFromWebService As String
            Dim strLotDataPartsFromWebService As String()
            strLotDataFromWebService = myWebServices.GetLotMSAData(lngSelectedLotID)

            ' The reply is one comma-separated line in this order: breed %, HGP, rinse, milk-fed
            ' vealer, hung style, saleyard. A reply with fewer than six parts throws, and the
            ' message is shown below.
            strLotDataPartsFromWebService = Split(strLotDataFromWebService, ",")
            'changed breeds to percentage
            txtBreedPercentage.Text = strLotDataPartsFromWebService(0)
            ' CBool accepts "True"/"False" or numeric text, so "1" checks the box and "0" clears
            ' it; any other text throws and is reported below.
            chkHGP.Checked = CBool(strLotDataPartsFromWebService(1))
            chkRinseFlush.Checked = CBool(strLotDataPartsFromWebService(2))
            chkMilkFedVealer.Checked = CBool(strLotDataPartsFromWebService(3))
            txtHungStyle.Text = strLotDataPartsFromWebService(4)
            chkSaleYard.Checked = CBool(strLotDataPartsFromWebService(5))

        Catch ex As System.Exception
            ' Err.Number is filled from the caught exception; 5 is treated as the service being
            ' unreachable, and any other number is shown with the exception message.
            Select Case Err.Number
                Case Is = 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & Chr(13) & Chr(10) & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End Select
        Finally

        End Try

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        Try

            ' The button stays disabled while DoEvents pumps messages, so a second click cannot
            ' start another save; Finally re-enables it on every path.
            btnUpdate.Enabled = False

            lblPrompt.Text = "Please Wait Updating Lot ... "
            Application.DoEvents()

            'changed breeds to breed %
            If SaveLotData(lngSelectedLotID, txtBreedPercentage.Text, txtHungStyle.Text, chkHGP.Checked, chkRinseFlush.Checked, chkMilkFedVealer.Checked, chkSaleYard.Checked) Then
                lblPrompt.Text = "Lot Data updated Successfully."
            Else
                lblPrompt.Text = "Lot Data Did Not Updated Successfully !!!"
            End If

        Catch sqlExcept As System.Data.SqlServerCe.SqlCeException
            If Not sqlExcept.Message = "" Then
                MessageBox.Show(sqlExcept.Message)
            End If
            lblPrompt.Text = "Lot Data Did Not Updated Successfully !!!"

        Finally

            btnUpdate.Enabled = True

        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    'breeds to breed percentage
    Private Function SaveLotData(ByVal lngLotID As Long, ByVal strBreedPercentage As String, ByVal strHungMethode As String, ByVal blnHGPStatus As Boolean, ByVal blnRinseFlush As Boolean, ByVal blnMilkFedVealer As Boolean, ByVal blnSaleYard As Boolean) As Boolean

        Try

            Dim blnUpdated As Boolean

            Dim myWebServices As New IXRORIO.IXRORIOWebServices
            myWebServices.Url = strIXRORIOWebServicesURL
            ' CInt rounds a decimal breed %, e.g. "12.7" becomes 13, and it throws on non-numeric
            ' text, which lands in the Catch below.
            blnUpdated = myWebServices.SaveLotMSAData(lngLotID, CInt(strBreedPercentage), blnHGPStatus, blnRinseFlush, blnMilkFedVealer, strHungMethode, blnSaleYard)
            Return blnUpdated

        Catch ex As System.Exception
            ' After the message is shown the function ends without a Return, so it yields False
            ' and the caller shows the failure prompt.
            Select Case Err.Number
                Case Is = 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & Chr(13) & Chr(10) & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End Select
        Finally

        End Try

    End Function


End Class
