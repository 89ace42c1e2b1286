''' <summary>
''' Logon form: on load it shows the version and terminal number, then lets an operator log in only
''' once CheckLocalDataAvailable reports local data. Otherwise it offers a download button that runs
''' a fixed series of server download steps behind a progress bar and then rechecks readiness. A
''' matching password stores the typed code in intCurrentOperator and closes the form, while cancel
''' and exit end the application. InputPanel1 is enabled whenever a login text box gains focus, and
''' disabled after OK, cancel or exit.
''' </summary>
Public Class frmLogon

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            ' Login succeeds only when the typed password equals the value GetOperatorPassword
            ' returns for the typed operator code.
            If txtOperatorPassword.Text = GetOperatorPassword(txtOperatorCode.Text) Then

                intCurrentOperator = txtOperatorCode.Text
                Me.Close()

            Else

                lblPrompt.Text = "Invalid Password, Please Try again."
                lblPrompt.Visible = True

            End If

            ' Runs after both the success and the failure branch, so InputPanel1 is disabled even
            ' while the form stays open for a retry.
            InputPanel1.Enabled = False

        Catch ex As Exception
            ' An exception with an empty message is swallowed without any notice.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        InputPanel1.Enabled = False
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub frmLogon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "IXRORIO Logon"
        lblTitle1.Text = "Plant Control System " & strVersion
        lblTerminalNo.Text = "Terminal No " & strTerminalNo
        Me.Height = 350

        ' UCase makes the check case-insensitive. Any value other than "true" keeps the designer
        ' width.
        If UCase(strScreenWideFormat) = "TRUE" Then
            Me.Width = 320
        End If

        ' Lets pending paint messages run so the form appears before CheckDatabaseReady adjusts
        ' the controls.
        Application.DoEvents()

        CheckDatabaseReady()

        txtOperatorCode.Focus()
        ' Reset on every load. Nothing in this form sets it back to True.
        blnAuthenticated = False

    End Sub

    Private Sub DownloadLookupData()
        Dim intCurrentProgress As Integer = 0
        ' Each step adds 1/15*100 = 6.67, rounded on assignment to the Integer. So 0 becomes 7,
        ' then 14, 21 and so on, and the stocktake step shows 91.
        Dim intNoOfJobs As Integer = 15

        Try

            lblPrompt.Text = "Please Wait..."
            lblPrompt.Visible = True
            prbMain.Visible = True
            lblProgress.Visible = True
            Application.DoEvents()
            DelaymSeconds(100)

            UpdateProgressBar(0, "")
            DisableAllControls()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Updating Date Time...")
            ' If the time update fails, Exit Sub skips every later step. The Finally block still
            ' re-enables the form, but the prompt stays on "Updating Date Time...".
            If Not clsSQLServer.SetDeviceTime() Then Exit Sub

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Creating Database File...")
            CreateDatabase()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Operators...")
            clsSQLServer.DownloadOperators_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Products...")
            clsSQLServer.DownloadProducts_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Product Barcodes...")
            clsSQLServer.DownloadProductBarcodes()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Product Types...")
            clsSQLServer.DownloadProductTypes_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Product Locations...")
            clsSQLServer.DownloadProductLocations_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Pallet Locations...")
            clsSQLServer.DownloadPalletLocations_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Suppliers...")
            clsSQLServer.DownloadSuppliers_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Sizes...")
            clsSQLServer.DownloadSizes_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading MSA Grading Data...")
            clsSQLServer.DownloadMSAGradingData_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Customers...")
            clsSQLServer.DownloadCompanies_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            UpdateProgressBar(intCurrentProgress, "Downloading Stocktake Locations...")
            clsSQLServer.DownloadStoktakeLocations_SQL()

            intCurrentProgress += (1 / intNoOfJobs) * 100
            ' Passes 100 directly, so the last increment (to 98) is never displayed.
            UpdateProgressBar(100, "Downloading Completed.")

            ' The form is re-enabled here before the message box, and again in Finally, which also
            ' covers the failure paths.
            EnableAllControls()

            lblPrompt.Visible = False
            prbMain.Visible = False
            lblProgress.Visible = False

            MsgBox("Download Local Data Completed Successfully", MsgBoxStyle.Information, "Operation Completed")
            ' Rechecking hides the download button and enables the login fields once the
            ' downloaded data is present.
            CheckDatabaseReady()

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            EnableAllControls()
            prbMain.Visible = False
            lblProgress.Visible = False
        End Try

    End Sub

    Private Sub btnDownloadLocalData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadLocalData.Click
        ' Disabled so a second click cannot start another download while DoEvents pumps messages.
        btnDownloadLocalData.Enabled = False
        lblPrompt.Text = "Please Wait, Connecting to Server ..."
        Application.DoEvents()

        Try
            ' DownloadLookupData reports its own errors. Anything else is discarded so the button
            ' below is re-enabled.
            DownloadLookupData()
        Catch ex As Exception

        End Try

        btnDownloadLocalData.Enabled = True
    End Sub

    Private Sub UpdateProgressBar(ByVal intValue As Integer, ByVal strMessage As String)
        Try
            ' A value outside the bar's range throws here, which skips the label and prompt
            ' updates and shows the message instead.
            prbMain.Value = intValue
            lblProgress.Text = intValue & "%"
            lblPrompt.Text = strMessage
            Application.DoEvents()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub


    Private Sub CheckDatabaseReady()

        ' The result decides between two states: login enabled, or download required.
        If CheckLocalDataAvailable() Then

            btnDownloadLocalData.Visible = False

            lblPrompt.Visible = False
            lblPrompt.Text = ""

            txtOperatorCode.Enabled = True
            txtOperatorPassword.Enabled = True
            btnOK.Enabled = True
            btnCancel.Enabled = True

        Else

            btnDownloadLocalData.Visible = True

            lblPrompt.Visible = True
            lblPrompt.Text = "No Local Data Available. Please Click on Download Local Data Button first."

            txtOperatorCode.Enabled = False
            txtOperatorPassword.Enabled = False
            btnOK.Enabled = False
            ' Cancel is disabled too, leaving only btnDownloadLocalData and btnExit usable until
            ' data exists.
            btnCancel.Enabled = False

        End If

    End Sub

    Private Sub DisableAllControls()
        ' Disabling the form disables all its child controls at once. DoEvents then repaints them
        ' greyed out before the download work starts.
        Me.Enabled = False
        Application.DoEvents()


    End Sub

    Private Sub EnableAllControls()
        Me.Enabled = True
        Application.DoEvents()

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        InputPanel1.Enabled = False
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub txtOperatorCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOperatorCode.GotFocus
        ' Each login text box enables InputPanel1 on focus, and the OK, cancel and exit handlers
        ' disable it again.
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtOperatorPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOperatorPassword.GotFocus
        InputPanel1.Enabled = True
    End Sub

End Class
