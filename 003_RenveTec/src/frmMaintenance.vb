' Rebuilds the device's local database by running a fixed sequence of steps. It sets the device
' time, creates the database file, then downloads each reference table in turn. Before each step
' it advances a progress bar and status label, using Application.DoEvents so the form repaints
' while the work runs on the UI thread. Input is blocked during the run, and the Finally block
' re-enables the form even if a step throws. After a successful run, CheckDatabaseReady decides
' whether the download button and prompt stay visible.
Imports System.Data.SqlServerCe
Imports RenveTec.mdlRenveTec
Imports os = System.Environment
Imports RenveTec.clsSQLServer


Public Class frmMaintenance
    Private Sub btnDownloadLocalData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadLocalData.Click
        Try
            Dim intStart As Integer = 0
            Dim intStep As Integer = 15
            lblPrompt.Text = "Please Wait..."
            lblPrompt.Visible = True
            prbMain.Visible = True
            lblProgress.Visible = True

            Call DisableAllControls()
            Application.DoEvents()
            DelaymSeconds(100)
            UpdateProgressBar(0, "")

            ' 100 / intStep is floating-point division (6.67), and the sum is rounded back to
            ' Integer, so each step adds 7: 0→7→14→21. After the thirteen increments up to
            ' "Downloading Stocktake Locations" the bar reads 91%.
            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Updating Date Time...")
            Call SetDeviceTime()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Creating Database File...")
            Call CreateDatabase()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Operators...")
            Call DownloadOperators_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Products...")
            Call DownloadProducts_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Product Barcodes...")
            Call DownloadProductBarcodes()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Product Types...")
            Call DownloadProductTypes_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Product Locations...")
            Call DownloadProductLocations_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Pallet Locations...")
            Call DownloadPalletLocations_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Suppliers...")
            Call DownloadSuppliers_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Sizes...")
            Call DownloadSizes_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading MSA Grading Data...")
            Call DownloadMSAGradingData_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Customers...")
            Call DownloadCompanies_SQL()

            intStart = intStart + 100 / intStep
            UpdateProgressBar(intStart, "Downloading Stocktake Locations...")
            Call DownloadStoktakeLocations_SQL()

            intStart = intStart + 100 / intStep
            ' The increment just above would give 98, so 100 is passed explicitly to show
            ' completion.
            UpdateProgressBar(100, "Downloading Completed.")
            Call EnableAllControls()
            lblPrompt.Visible = False
            prbMain.Visible = False
            lblProgress.Visible = False

            MsgBox("Download Local Data Completed Successfully", MsgBoxStyle.Information, "Operation Completed")
            CheckDatabaseReady()
        Catch ex As Exception
            ' A failing step ends the sequence there, so the later downloads, the success message
            ' and CheckDatabaseReady are all skipped. Messages that are empty are not shown.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' Runs on both success and failure. On success the form is re-enabled a second time,
            ' which has no further effect.
            Call EnableAllControls()
        End Try
    End Sub
    ''' <summary>
    ''' Once local data exists, the download button is hidden, so this form no longer offers another
    ''' download.
    ''' </summary>
    Private Sub CheckDatabaseReady()
        'Check database ready and hide for reload button
        If CheckLocalDataAvailable() Then
            btnDownloadLocalData.Visible = False
            lblPrompt.Visible = False
            lblPrompt.Text = ""
        Else
            btnDownloadLocalData.Visible = True
            lblPrompt.Visible = True
            lblPrompt.Text = "No Local Data Available. Please Click on Download Local Data Button first."
        End If
    End Sub
    Private Sub UpdateProgressBar(ByVal intValue As Integer, ByVal strMessage As String)
        Try
            ' A value outside the bar's Minimum..Maximum range throws here. The catch below shows
            ' the error, and the download sequence continues.
            prbMain.Value = intValue
            lblProgress.Text = CStr(intValue) & "%"
            lblPrompt.Text = strMessage
            Application.DoEvents()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    Private Sub frmMaintenance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "IXRORIO Maintenance"
        lblMsg.Text = ""
        Me.Height = 350
    End Sub
    Private Sub DisableAllControls()
        ' Disabling the form blocks input to every child control at once. DoEvents lets the wait
        ' message paint before the long calls begin.
        Me.Enabled = False
        lblMsg.Text = "Please Wait Executing ..."
        Application.DoEvents()
    End Sub
    Private Sub EnableAllControls()
        Me.Enabled = True
        lblMsg.Text = ""
        Application.DoEvents()
    End Sub
  
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
