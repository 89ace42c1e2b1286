''' <summary>
''' Drives carcass entry on a scanner-equipped form: each carcass gets a body number, weight and
''' size, which are saved to the local CarcassEntry table and later uploaded. On load it checks that
''' the database file exists, makes sure the table exists and leaves the entry controls idle. Start
''' and End switch between idle and entry states through ChangeButtonStatus. Scans and the Enter
''' button both go through ProcessDataEntered, which validates and inserts a record, and
''' RefreshDataGrid then re-reads the table into the grid. Upload sends the stored records through
''' UploadCarcassEntryWS and is only enabled once entry has ended.
''' </summary>
Public Class frmCarcassEntry

    Private WithEvents m_sdScanner As ScannerDevice

    Private Sub frmCarcassEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'Make form resize to 350
            Me.Height = 350

            'Disable Upload Button
            btnUpload.Enabled = False

            ' Without the database file, Start stays disabled, so no entry state can be reached.
            If Not System.IO.File.Exists(strSQLCEDatabase) Then
                MsgBox("Database not found!" & vbNewLine & "Exit Program ...", MsgBoxStyle.Critical, "Database Lose")
                btnStart.Enabled = False
            Else
                'Check if the CarcassEntry table existed, create the table if not exist.
                Using cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                    cn.Open()
                    ' The connection is opened only so that CreateTableCarcassEntry can create the
                    ' table when it is missing.
                    CreateTableCarcassEntry(cn)
                    cn.Close()
                End Using
                btnStart.Enabled = True
            End If

            ' Entry controls start disabled and are enabled only by ChangeButtonStatus after
            ' Start.
            btnEnd.Enabled = False
            txtBodyNo.Enabled = False
            txtProductWeight.Enabled = False
            btnEnter.Enabled = False
            btnGetWeight.Enabled = False
            cmbSize.Enabled = False

            ' These placeholder texts are cleared and restored by the focus handlers, and
            ' ProcessDataEntered rejects them.
            txtBodyNo.Text = "Body No"
            txtProductWeight.Text = "Weight"

            'Populating the size combo values
            cmbSize.Items.Add("FULL")
            cmbSize.Items.Add("HALF")
            cmbSize.Items.Add("QRTR")
            cmbSize.Text = "FULL"

            ' The scanner is created disabled, so no scans are handled until Start enables it.
            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = False

            RefreshDataGrid()

        Catch ex As Exception
            ' Any load error is shown only when it has a non-empty message, the same as every
            ' other handler in the form.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub frmCarcassEntry_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If m_sdScanner IsNot Nothing Then

            ' Setting the WithEvents field to Nothing after disposing also unhooks the ScanData
            ' handler.
            m_sdScanner.Dispose()
            m_sdScanner = Nothing

        End If

    End Sub


    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData

        ProcessBarcodeRead(e.Barcode)

    End Sub

    Private Sub ProcessBarcodeRead(ByVal strData As String)

        Try

            ' Scanning is turned off while one barcode is handled, so a second read cannot start
            ' before this one ends.
            m_sdScanner.Enabled = False

            'CHECK if the barcode holds the body no after a "-"
            Dim intPosBarcode As Integer = InStr(strData, "-")
            ' A barcode with a dash only fills the body number, and the user still sets the weight
            ' and presses Enter.
            If intPosBarcode > 0 Then

                ' Keeps the text after the dash minus its last two characters; for "A-12345", the
                ' dash is at 2, so Mid$ takes 7-2-2=3 characters from position 3, giving "123".
                txtBodyNo.Text = Mid$(strData, intPosBarcode + 1, Len(strData) - intPosBarcode - 2)
            Else
                ' Without a dash, only the last character is dropped: "123456" becomes "12345".
                txtBodyNo.Text = Mid$(strData, 1, Len(strData) - 1)
                ' A returned weight of "0" is treated as a body number that is not in the imported
                ' data, so nothing is saved.
                txtProductWeight.Text = GetCarcasWeight(txtBodyNo.Text, "")
                If txtProductWeight.Text = "0" Then
                    MsgBox("Kill No Does Not Exists, Please Make Sure Kill Lot File Imported Prior To Scanning To Batch.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Data Entry Error")
                Else
                    'Process the Data Entered
                    ProcessDataEntered()
                    RefreshDataGrid()
                End If
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' The scanner is switched back on after every barcode, whether it was saved, rejected
            ' or raised an error.
            m_sdScanner.Enabled = True
        End Try

    End Sub

    Private Sub txtProductWeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.GotFocus
        ' The placeholder is cleared on focus so typing starts in an empty box.
        If txtProductWeight.Text = "Weight" Then txtProductWeight.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtBodyNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBodyNo.GotFocus
        If txtBodyNo.Text = "Body No" Then txtBodyNo.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtProductWeight_lostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductWeight.LostFocus
        If txtProductWeight.Text = "" Then txtProductWeight.Text = "Weight"

        InputPanel1.Enabled = True
    End Sub

    Private Sub txtBodyNo_lostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBodyNo.LostFocus
        ' Restores the placeholder when the field is left empty.
        If txtBodyNo.Text = "" Then txtBodyNo.Text = "Body No"

        InputPanel1.Enabled = True
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        ' The scanner is enabled before the question is asked, so it is on whatever the answer is.
        m_sdScanner.Enabled = True
        Dim MessageBoxValue As DialogResult
        Try
            MessageBoxValue = MsgBox("Do you want to do new Carcass Entry?", MsgBoxStyle.YesNo, "New Carcass Entry")
            Select Case MessageBoxValue
                Case Windows.Forms.DialogResult.Yes
                    ' A new entry clears the table only when no records are waiting for upload;
                    ' otherwise the table is kept and the controls keep their current state.
                    If CheckCarcassEntryRecordEntered() = False Then
                        SQLCEDeleteTableRecords("CarcassEntry", strConnectionStringCE)
                        RefreshDataGrid()
                        ChangeButtonStatus()
                    Else
                        MsgBox("You must upload data before you can start Carcass Entry", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Upload Required")
                        RefreshDataGrid()
                    End If
                    lblMsg.Text = "New Carcass Entry"
                ' No keeps the existing records and just switches into the entry state.
                Case Windows.Forms.DialogResult.No
                    lblMsg.Text = "Ready to continue scan!"
                    ChangeButtonStatus()
            End Select
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' Ending switches the controls back to idle, which also enables Upload.
        m_sdScanner.Enabled = False
        ChangeButtonStatus()
        RefreshDataGrid()
    End Sub

    Private Sub btnGetWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetWeight.Click

        Try

            lblMsg.Text = "Please wait Getting Weight ..."
            txtProductWeight.Text = ""
            ' The events are pumped so the wait message and empty weight box are drawn before the
            ' scale read blocks the form.
            Application.DoEvents()
            Application.DoEvents()
            btnGetWeight.Enabled = False

            txtProductWeight.Text = GetBoningRoomCarcassScale()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' The button and message are restored even when the scale read fails.
            btnGetWeight.Enabled = True
            lblMsg.Text = "New Carcass Entry"
        End Try

    End Sub

    ''' <summary>
    ''' Toggles between two states keyed on btnStart.Enabled, so callers rely on Start being enabled
    ''' before entry and disabled during it. Entry enables the inputs with placeholders and disables
    ''' Upload; idle does the reverse and blanks the fields.
    ''' </summary>
    Private Sub ChangeButtonStatus()

        Try
            If btnStart.Enabled = True Then
                btnStart.Enabled = False
                btnEnd.Enabled = True
                txtBodyNo.Enabled = True
                txtProductWeight.Enabled = True
                btnEnter.Enabled = True
                btnGetWeight.Enabled = True
                btnUpload.Enabled = False
                cmbSize.Enabled = True
                txtBodyNo.Text = "Body No"
                txtProductWeight.Text = "Weight"
            Else
                btnStart.Enabled = True
                btnEnd.Enabled = False
                txtBodyNo.Enabled = False
                txtProductWeight.Enabled = False
                btnEnter.Enabled = False
                btnGetWeight.Enabled = False
                btnUpload.Enabled = True
                cmbSize.Enabled = False
                txtBodyNo.Text = ""
                txtProductWeight.Text = ""
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnter.Click

        Try

            ProcessDataEntered()
            RefreshDataGrid()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Used by both the Enter button and barcode scans, and it reads its input only from the text
    ''' boxes and size combo. Checks run in order: numeric weight, then a non-placeholder body
    ''' number, then duplicates, and the record is inserted only when all of them pass.
    ''' </summary>
    Private Sub ProcessDataEntered()

        'Process the manual entry or scanned data
        Dim sngCSize As Single

        Try

            ' The placeholder "Weight" is not numeric, so a weight that was never entered fails
            ' here and the box is reset to the placeholder.
            If Not IsNumeric(txtProductWeight.Text) Then
                lblMsg.Text = "Invalid Weight!"
                MsgBox("Invalid Weight!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Product Weight Error")
                txtProductWeight.Text = "Weight"
            Else
                ' A rejected body number leaves the weight in place so only the body number has to
                ' be re-entered.
                If txtBodyNo.Text = "" Or txtBodyNo.Text = "Body No" Then
                    lblMsg.Text = "Invalid Body No!"
                    MsgBox("Invalid Body No!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Body No Error")
                    Exit Sub
                End If

                'Check if the body no existed in CarcassEntry table.
                If CheckCarcassEntryBodyExists(txtBodyNo.Text) Then
                    lblMsg.Text = txtBodyNo.Text & " was already scanned"
                    MsgBox(txtBodyNo.Text & " was already scanned!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Body No Error")
                    ' A duplicate clears only the body number, so the same weight can be kept for
                    ' the next one.
                    txtBodyNo.Text = ""
                    Exit Sub
                End If

                ' Maps the size to a fraction of a carcass: FULL is 1, HALF 0.5, QRTR 0.25. Any
                ' other combo text leaves the value at 0.
                Select Case cmbSize.Text
                    Case "FULL"
                        sngCSize = 1
                    Case "HALF"
                        sngCSize = 0.5
                    Case "QRTR"
                        sngCSize = 0.25
                End Select

                'Insert record into CarcassEntry table.
                InsertCarcassEntryRecord(txtBodyNo.Text, txtProductWeight.Text, sngCSize)

                ' After a successful insert both fields are left blank; the focus handlers restore
                ' the placeholders when a field loses focus empty.
                lblMsg.Text = ""
                txtBodyNo.Text = ""
                txtProductWeight.Text = ""

            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        ' Start, End and Upload are disabled during the upload so no other action can begin.
        ' Afterwards Start and Upload are enabled again and End stays disabled.
        If MessageBox.Show("Are you sure you want to Upload Carcass Entry?", _
                            "Upload Carcass Entry", _
                            MessageBoxButtons.OKCancel, _
                            MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then

            lblMsg.Text = "Uploading Carcass Entry ..."
            Application.DoEvents()
            btnUpload.Enabled = False
            btnStart.Enabled = False
            btnEnd.Enabled = False
            UploadCarcassEntryWS()
            RefreshDataGrid()
            lblMsg.Text = "Uploading Completed"
            btnUpload.Enabled = True
            btnStart.Enabled = True
            btnEnd.Enabled = False
            Application.DoEvents()

        End If
    End Sub

    ''' <summary>
    ''' Expects the DataSet to hold a table named "dsData" with fldBodyNo, fldWeight and fldSize
    ''' columns, and the grid to already have a table style with three column styles.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        Try

            dgCarcassEntry.DataSource = ds.Tables("dsData")
            dgCarcassEntry.TableStyles(0).MappingName = "dsData"
            dgCarcassEntry.TableStyles(0).GridColumnStyles(0).MappingName = "fldBodyNo"
            dgCarcassEntry.TableStyles(0).GridColumnStyles(0).HeaderText = "Body"
            ' Column widths scale with sngScreenFactor; a factor of 2 gives widths of 100, 120 and
            ' 100.
            dgCarcassEntry.TableStyles(0).GridColumnStyles(0).Width = 50 * sngScreenFactor

            dgCarcassEntry.TableStyles(0).GridColumnStyles(1).MappingName = "fldWeight"
            dgCarcassEntry.TableStyles(0).GridColumnStyles(1).HeaderText = "Weight"
            dgCarcassEntry.TableStyles(0).GridColumnStyles(1).Width = 60 * sngScreenFactor

            dgCarcassEntry.TableStyles(0).GridColumnStyles(2).MappingName = "fldSize"
            dgCarcassEntry.TableStyles(0).GridColumnStyles(2).HeaderText = "Size"
            dgCarcassEntry.TableStyles(0).GridColumnStyles(2).Width = 50 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Re-reads every CarcassEntry record and rebinds the grid, so the grid always shows the
    ''' table's current contents.
    ''' </summary>
    Private Sub RefreshDataGrid()
        Try
            Dim ds As DataSet

            'Populate the datagrid from CarcassEntry Table.
            ds = GetCarcassEntryRecords()

            ' An empty table still gets bound so earlier rows are cleared, but the grid is
            ' disabled.
            If ds.Tables("dsData").Rows.Count = 0 Then
                dgCarcassEntry.Enabled = False
                DisplayDataGrid(ds)
            Else
                If dgCarcassEntry.Enabled = False Then
                    dgCarcassEntry.Enabled = True
                End If
                DisplayDataGrid(ds)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles an EAN-128 barcode: it checks the barcode, looks up the product from the code taken
    ''' out of it, then refreshes the grid and selects the row for that product.
    ''' </summary>
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)

        Dim strProductCode As String
        Dim strProductDesc As String
        Dim strFrameDesc As String

        Try

            If CheckEAN128BarcodeValid(strBarcodeEAN128) Then

                strProductCode = ExtractProductCode(strBarcodeEAN128)

                lblMsg.Text = "Processing " & strProductCode & " ..."

                ' A false result from ProcessProduct is reported as a product code that does not
                ' exist.
                If ProcessProduct(strBarcodeEAN128, 1) = False Then
                    lblMsg.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                    Exit Sub
                Else
                    strProductDesc = GetProductDescription(strProductCode)
                    strFrameDesc = CheckBarcodeFrame(strProductDesc)

                    lblMsg.Text = strFrameDesc & " scanned!"

                    RefreshDataGrid()
                    GetScannedItem(strProductDesc)

                End If

            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Barcode Error")
                Exit Sub
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Searches the visible rows for a first column that matches the description and selects the
    ''' match.
    ''' </summary>
    Private Sub GetScannedItem(ByVal strProductDesc As String)

        Dim i As Integer

        Try

            For i = 0 To dgCarcassEntry.VisibleRowCount - 1
                If CType(dgCarcassEntry.Item(i, 0), String) = strProductDesc Then
                    Exit For
                End If
            Next
            ' With no match, the loop leaves i at VisibleRowCount (3 for three visible rows), and
            ' with no visible rows it stays 0. That index is then selected.
            dgCarcassEntry.Select(i)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
