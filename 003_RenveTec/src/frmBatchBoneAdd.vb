' Runs a handheld batch-entry screen that adds carcass kill numbers and weights to a batch in a
' local SQL CE database, from a barcode scan or by hand. A scan goes from the ScanData event to
' ProcessBarcodeRead, which fills txtKillNo and txtWeight. If chkFast is ticked, it then validates
' with CheckDataEntry, skips kill numbers already in the batch and calls AddBatch to insert the
' row. RefreshGrid draws a new lngBatchID and lists the date's batches through DisplayDataGrid,
' and btnSelectBatch can switch lngBatchID to a listed batch. EnableControls and DisableControls
' bracket every long step.
Imports symbol.Barcode2
Imports System.ComponentModel
Public Class frmBatchBoneAdd

#Region "Scanner Code"

    ''' <summary>
    ''' Created in the Load handler and disposed on Closing; between them, ProcessBarcodeRead
    ''' switches it off while a scan is handled.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

#End Region
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


#Region "Windows Form General Events"

    ''' <summary>
    ''' RefreshGrid runs before the scanner exists, which is why RefreshGrid checks m_sdScanner for
    ''' Nothing. chkFast is ticked, so scans add rows straight away by default.
    ''' </summary>
    Private Sub frmBatchBoneAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Enabled = True
            ClearForm()
            EnableControls()
            RefreshGrid()
            chkFast.Checked = True
            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the scanner and clears the field so the handler is not repeated on an already
    ''' released device.
    ''' </summary>
    Private Sub frmBatchBoneAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not m_sdScanner Is Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    Private Sub frmBatchBoneAdd_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' Resets the size to FULL BODY each time the form is activated, so a size chosen
            ' before leaving the form is lost.
            cmbSize.Text = "FULL BODY"
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Scanner Code"

    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub

    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Try
            ' Turns the scanner off so another scan can't start while this one is handled. The
            ' Finally block turns it back on for every exit, including the Exit Sub paths.
            m_sdScanner.Enabled = False
            If strData <> "" Then
                Dim strBarcode
                Dim intLen As Integer
                ' Strips NUL characters from the raw scan before its length is measured.
                strBarcode = Replace(strData, Chr(0), "")
                strData = CStr(strBarcode)
                intLen = strData.Length()

                ' Scans of four characters or fewer are ignored with no message.
                If intLen > 4 Then
                    txtKillNo.Text = strData
                    txtWeight.Focus()
                    ' With chkFast unticked, the scan only fills the kill number and the user must
                    ' add the row with btnAdd.
                    If chkFast.Checked = True Then
                        ' The setting strBatchEnableSastekBarcode chooses between reading kill
                        ' number and weight from the barcode itself and looking the weight up by
                        ' kill number.
                        If UCase(strBatchEnableSastekBarcode) = "TRUE" Then
                            ' 16-character code: the kill number is characters 10–12 followed by
                            ' characters 1–7. The weight is characters 13–16 divided by 10, so
                            ' "1234" gives 123.4.
                            If Len(Trim(strData)) = 16 Then
                                txtKillNo.Text = Mid(Trim(strData), 10, 3) & Mid(Trim(strData), 1, 7)
                                txtWeight.Focus()
                                ' For these five two-character prefixes,
                                ' strBatchSastekBarcodeWeightLoss is taken off as a percentage.
                                ' For example, 123.4 with a setting of 2 gives 123.4 × 98 / 100 =
                                ' 120.93, shown as "120.9".
                                If Mid(Trim(strData), 1, 2) = "41" Or Mid(Trim(strData), 1, 2) = "42" Or Mid(Trim(strData), 1, 2) = "44" Or Mid(Trim(strData), 1, 2) = "46" Or Mid(Trim(strData), 1, 2) = "54" Then
                                    txtWeight.Text = Format(CDbl(Mid(Trim(strData), 13, 4)) / 10 * (100 - CSng(strBatchSastekBarcodeWeightLoss)) / 100, "0.0")
                                Else
                                    txtWeight.Text = Format(CDbl(Mid(Trim(strData), 13, 4)) / 10, "0.0")
                                End If
                            ElseIf Len(Trim(strData)) >= 39 Then
                                txtKillNo.Text = Mid(Trim(strData), 29, 6) & Mid(Trim(strData), 37)
                                txtWeight.Focus()
                                txtWeight.Text = Format(CDbl(Mid(Trim(strData), 21, 6)) / 10 * (100 - CSng(strBatchSastekBarcodeWeightLoss)) / 100, "0.0")
                            Else
                                lblPrompt.Text = ""
                                lblPrompt.Visible = False
                                MsgBox("Partial Barcode Scan Occurred, Please Scan again.", vbExclamation + vbOKOnly, "Scan Error")
                                m_sdScanner.Enabled = True
                                EnableControls()
                                Exit Sub
                            End If
                        Else
                            ' An R or L anywhere in the scan drops the last character, whatever
                            ' that character is.
                            If InStr(strData, "R") > 0 Or InStr(strData, "L") > 0 Then
                                strData = Mid(strData, 1, Len(strData) - 1)
                            End If
                            txtKillNo.Text = strData
                            lblPrompt.Text = "Please wait retreive weight ..."
                            lblPrompt.Visible = True
                            ' Lets the prompt paint before the weight lookup, which may take some
                            ' time.
                            Application.DoEvents()
                            ' The weight is only looked up for FULL BODY. For other sizes
                            ' txtWeight keeps whatever it held before.
                            If cmbSize.Text = "FULL BODY" Then
                                txtWeight.Text = GetCarcasWeight(txtKillNo.Text, "")
                            End If
                            ' A weight of "0" from GetCarcasWeight means the kill number was not
                            ' found, so nothing is added.
                            If txtWeight.Text = "0" Then
                                lblPrompt.Text = ""
                                lblPrompt.Visible = False
                                MsgBox("Kill No Does Not Exists, Please Make Sure Kill Lot File Imported Prior To Scanning To Batch.", vbExclamation + vbOKOnly, "Data Entry Error")
                                m_sdScanner.Enabled = True
                                EnableControls()
                                Exit Sub
                            End If
                        End If
                        Application.DoEvents()
                        lblPrompt.Text = ""
                        lblPrompt.Visible = False
                        Dim strError As String
                        strError = CheckDataEntry()
                        If strError <> "" Then
                            MsgBox(strError, vbExclamation + vbOKOnly, "Data Entry Error")
                            Exit Sub
                        Else


                            ' A duplicate scan is skipped with only a prompt, unlike btnAdd, which
                            ' asks whether to add it anyway.
                            If Not CheckCarcassBatchScanned(txtKillNo.Text) Then
                                lblPrompt.Text = "KILL: " & txtKillNo.Text & " WGT: " & txtWeight.Text
                                lblPrompt.Visible = True
                                AddBatch()
                                Application.DoEvents()
                                cmbSize.Text = "FULL BODY"
                                txtKillNo.Focus()
                            Else
                                lblPrompt.Text = "KILL: " & txtKillNo.Text & " Already Scanned ignored."
                                lblPrompt.Visible = True
                                cmbSize.Text = "FULL BODY"
                                txtKillNo.Focus()
                            End If

                        End If

                    End If

                End If
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally
            m_sdScanner.Enabled = True
            EnableControls()
        End Try
    End Sub

#End Region

#Region "Windows Form Events"

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            ' ClearForm also enables txtBatchtID and sets the date to today, but lngBatchID is
            ' unchanged.
            ClearForm()
            EnableControls()
            lblPrompt.Text = ""
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Validate Data Entered
            Dim strError As String
            strError = CheckDataEntry()
            If strError <> "" Then
                MsgBox(strError, vbExclamation + vbOKOnly, "Data Entry Error")
                Exit Sub
            Else
                ' See If Bone exists within the batch
                If Not CheckCarcassBatchScanned(txtKillNo.Text) Then
                    AddBatch()
                    cmbSize.Text = "FULL BODY"
                    txtKillNo.Focus()
                Else
                    ' Manual entry lets the user confirm a duplicate kill number, so the same
                    ' carcass can be in a batch twice.
                    If MsgBox("Kill No Already Scanned, Are you Sure You Want To Add?", vbYesNo, "Data Entry Verification") = vbYes Then
                        AddBatch()
                        cmbSize.Text = "FULL BODY"
                        txtKillNo.Focus()
                    End If
                End If
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally
            EnableControls()
            txtKillNo.Focus()
        End Try
    End Sub

#End Region

#Region "Database Functions"

    ''' <summary>
    ''' Inserts one Batch row under the current lngBatchID and operator, then clears the entry
    ''' fields. On failure the fields keep their values so the entry can be retried.
    ''' </summary>
    Private Sub AddBatch()
        Dim strSQL As String
        Dim intSizeId As Integer
        Try
            DisableControls()
            ' A size text not listed here leaves intSizeId at 0. Two combined labels map to the
            ' same IDs as their "TWO … QUARTER" names.
            Select Case cmbSize.Text
                Case "FULL BODY"
                    intSizeId = 1
                Case "HALF BODY"
                    intSizeId = 2
                Case "FORE QUARTER"
                    intSizeId = 3
                Case "HIND QUARTER"
                    intSizeId = 4
                Case "TWO FORE QUARTER", "RFQR+LFQR"
                    intSizeId = 5
                Case "TWO HIND QUARTER", "RHQR+LHQR"
                    intSizeId = 6
            End Select

            ' The date is sent as yyyy-MM-dd, which CONVERT style 102 reads. The weight uses the
            ' invariant culture so the decimal separator is always a dot. CLng on a non-numeric
            ' kill number throws before anything runs.
            strSQL = "INSERT INTO Batch (fldBatchID, fldBatchDate, fldKillNumber, fldBatchWeight, " & _
            "fldOperatorCode, fldSize, fldBatchUploaded) VALUES(" & _
            lngBatchID & " , CONVERT(DATETIME, '" & Format(dtpDate.Value, "yyyy-MM-dd") & _
            "', 102), " & CLng(txtKillNo.Text) & ", " & CDbl(txtWeight.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & intCurrentOperator & ", " & intSizeId & ",0)"
            SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)
            ' intBatchCount counts rows added since the last RefreshGrid, which resets it to 0.
            intBatchCount = intBatchCount + 1
            ClearAddSection()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' Set here as well as by DisableControls so the form can still be closed after a
            ' failed insert.
            btnClose.Enabled = True
        End Try

    End Sub

    Private Sub ClearForm()
        Try
            ' The date is set as text. If that changes the value, dtpDate_ValueChanged fires and
            ' refreshes the grid.
            dtpDate.Text = Format(Date.Now, "dd/MM/yyyy")
            txtBatchtID.Text = ""
            txtBatchtID.Enabled = True
            txtKillNo.Text = ""
            txtWeight.Text = ""
            ClearAddSection()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the per-carcass fields. The batch ID and date are kept, so entry goes on in the
    ''' same batch.
    ''' </summary>
    Private Sub ClearAddSection()
        Try
            txtWeight.Text = ""
            txtKillNo.Text = ""
            cmbSize.Text = "FULL BODY"
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnGetWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetWeight.Click
        Try
            lblPrompt.Text = "Please wait retreive weight ..."
            lblPrompt.Visible = True
            Application.DoEvents()
            ' As in the scan path, only FULL BODY looks up a weight; other sizes need the weight
            ' typed in.
            If cmbSize.Text = "FULL BODY" Then
                txtWeight.Text = GetCarcasWeight(txtKillNo.Text, "")
            End If
            Application.DoEvents()
            lblPrompt.Text = ""
            lblPrompt.Visible = False
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            txtWeight.Focus()
        End Try
    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Try
            DisableControls()
            ' The input panel is turned off here, and this method does not turn it back on.
            InputPanel1.Enabled = False
            If System.Windows.Forms.MessageBox.Show("Are you sure you want to Upload Batch?", "Upload Batch", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
                lblPrompt.Text = "Uploading Batch ..."
                Application.DoEvents()
                UploadBatchesSQL()
                lblPrompt.Text = "Uploading Batch Completed"
                Application.DoEvents()
            Else
                MsgBox("Upload Cancelled", vbInformation, "Operation Cancelled")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally
            EnableControls()
        End Try
    End Sub

    Private Sub RefreshGrid()
        Dim dsData As DataSet
        Try
            DisableControls()
            lblPrompt.Text = "Please Wait Downloading Batches ..."
            Application.DoEvents()
            ' The scanner is Nothing on the first call from Load, which runs before the scanner is
            ' created.
            If Not m_sdScanner Is Nothing Then m_sdScanner.Enabled = True
            Application.DoEvents()
            ' Each refresh starts a new batch ID and resets the count to 0, so changing the date
            ' drops any selected batch. Errors in this method are shown to the user and the
            ' prompt is cleared.
            lngBatchID = GetNextBatchID()
            cmbSize.Text = "FULL BODY"
            intBatchCount = 0
            Application.DoEvents()
            ' The table is renamed because DisplayDataGrid binds by the name "dsData".
            dsData = clsSQLServer.DownloadBatches_SQL(dtpDate.Value)
            dsData.Tables(0).TableName = "dsData"
            ' With no rows the empty table is still bound, so the grid clears. Controls stay
            ' disabled, apart from Close, until a later EnableControls call, such as the one at
            ' the end of a scan.
            If dsData.Tables(0).Rows.Count = 0 Then
                MessageBox.Show("No Batches For " & dtpDate.Value)
                DisplayDataGrid(dsData)
                DisableControls()
            Else
                DisplayDataGrid(dsData)
                EnableControls()
            End If
            Application.DoEvents()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            lblPrompt.Text = ""
        End Try
    End Sub

#End Region

#Region "Utility Functions"

    ''' <summary>
    ''' Turns all entry controls back on. Callers run it in Finally blocks, so a failed step never
    ''' leaves the form locked.
    ''' </summary>
    Private Sub EnableControls()
        Try
            grdData.Enabled = True
            cmbSize.Enabled = True
            txtKillNo.Enabled = True
            txtWeight.Enabled = True
            btnAdd.Enabled = True
            btnClose.Enabled = True
            btnClear.Enabled = True
            btnSelectBatch.Enabled = True
            btnUpload.Enabled = True
            btnGetWeight.Enabled = True
            btnView.Enabled = True

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub DisableControls()
        Try
            grdData.Enabled = False
            cmbSize.Enabled = False
            txtKillNo.Enabled = False
            txtWeight.Enabled = False
            btnAdd.Enabled = False
            btnClear.Enabled = False
            btnSelectBatch.Enabled = False
            btnUpload.Enabled = False
            btnGetWeight.Enabled = False
            btnView.Enabled = False
            ' Close stays enabled so the user can still leave while other controls are off.
            btnClose.Enabled = True
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string when both fields are numeric. Otherwise it returns the matching
    ''' messages joined together, so both can appear at once.
    ''' </summary>
    Private Function CheckDataEntry() As String
        Dim strError As String
        strError = ""
        Try
            If txtKillNo.Text = "" Or Not IsNumeric(txtKillNo.Text) Then strError = strError & " Kill Number Empty Or Not Numeric."
            If txtWeight.Text = "" Or Not IsNumeric(txtWeight.Text) Then strError = strError & " Weight Empty Or Not Numeric. "
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally
            ' Assigned in Finally so the collected text is returned even if a check throws.
            CheckDataEntry = strError
        End Try

    End Function

    Private Sub btnSelectBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBatch.Click
        Try
            ' Column 0 of the selected row is fldBatchID, as set up in DisplayDataGrid. Setting
            ' lngBatchID means later AddBatch calls insert into that batch instead of the one
            ' RefreshGrid drew.
            txtBatchtID.Text = CStr(grdData.Item(grdData.CurrentCell.RowNumber, 0))
            lngBatchID = CLng(txtBatchtID.Text)
            txtKillNo.Focus()
            txtBatchtID.Enabled = False
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmbSize_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSize.GotFocus
        Try
            ' Any size the user picks is reset to FULL BODY whenever the combo box gets focus.
            cmbSize.Text = "FULL BODY"
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each date change waits briefly and then reloads the grid. That also draws a new batch ID and
    ''' clears any batch chosen with btnSelectBatch.
    ''' </summary>
    Private Sub dtpDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.ValueChanged
        Application.DoEvents()
        DelaymSeconds(100)
        RefreshGrid()
    End Sub

    Private Sub dtpDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDate.Click
        Application.DoEvents()
        DelaymSeconds(100)

    End Sub

    ''' <summary>
    ''' Clicking the grid shows 0 and re-enables the batch ID box, but lngBatchID keeps its current
    ''' value.
    ''' </summary>
    Private Sub grdData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdData.Click
        txtBatchtID.Enabled = True
        txtBatchtID.Text = CStr(0)
    End Sub

    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Dim frmBatchBoneView As New frmBatchBoneAddView
        frmBatchBoneView.Show()


    End Sub

    ''' <summary>
    ''' Expects the data set to hold a table named "dsData" and the grid to already have one table
    ''' style with three column styles. Without them, the exception is shown and the grid keeps its
    ''' old layout.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)
        Try
            grdData.DataSource = ImportDataSet.Tables("dsData")
            grdData.TableStyles.Item(0).MappingName = "dsData"

            grdData.TableStyles.Item(0).GridColumnStyles.Item(0).MappingName = "fldBatchID"
            grdData.TableStyles.Item(0).GridColumnStyles.Item(0).HeaderText = "ID"
            ' Column widths are base pixel values multiplied by sngScreenFactor, so they scale to
            ' the display.
            grdData.TableStyles.Item(0).GridColumnStyles.Item(0).Width = 25 * sngScreenFactor

            grdData.TableStyles.Item(0).GridColumnStyles.Item(1).MappingName = "fldBatchDescription"
            grdData.TableStyles.Item(0).GridColumnStyles.Item(1).HeaderText = "Description"
            grdData.TableStyles.Item(0).GridColumnStyles.Item(1).Width = 105 * sngScreenFactor

            grdData.TableStyles.Item(0).GridColumnStyles.Item(2).MappingName = "fldBatchComment"
            grdData.TableStyles.Item(0).GridColumnStyles.Item(2).HeaderText = "Comment"
            grdData.TableStyles.Item(0).GridColumnStyles.Item(2).Width = 60 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

End Class
