' Builds a pallet on a handheld device: cartons go into the local SQL CE "Pallet" table and the
' whole pallet is then uploaded. Cartons come from scanner reads or from serial numbers typed in
' and looked up on the server. Scans and the Get button both end in ProcessData, which validates
' the EAN 128 barcode, looks up the product and inserts a pallet record. After each change,
' RefreshDataGrid reloads the grid and the carton count. Start and End switch the controls between
' the scanning and idle sets through ChangeButtonStatus, so Start must be pressed before Get, Set
' or the text boxes are usable. The Set/Clear caption of btnSet records whether a server pallet
' number is locked in for Upload.
Imports Microsoft.Win32
Imports System.io
Imports System.ComponentModel

Public Class frmPallet
    ''' <summary>
    ''' Created in Load and disposed in Closing; WithEvents routes its ScanData events to
    ''' m_sdScanner_ScanData.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Leaves the form in idle state. Start is enabled only when the SQL CE database file exists.
    ''' Every other action control starts disabled and the text boxes show their placeholder texts.
    ''' The scanner is enabled here, and ProcessBarcodeRead checks no button state, so reads that
    ''' arrive before Start are still processed.
    ''' </summary>
    Private Sub frmPallet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim ds As New DataSet
            Me.Height = 350
            SetGridDefaultRowHeight(dgPallet, 30 * sngScreenFactor)
            btnUpload.Enabled = False
            If File.Exists(strSQLCEDatabase) = False Then
                MsgBox("Database not found!" & vbNewLine & "Exit Program ...", MsgBoxStyle.Critical, "Database Lose")
                btnStart.Enabled = False
            Else
                btnStart.Enabled = True
            End If
            btnEnd.Enabled = False
            btnGet.Enabled = False
            btnSet.Enabled = False
            txtSerialNo.Enabled = False
            txtPalletNo.Enabled = False

            ' These placeholder strings are compared literally by the focus handlers and restored
            ' by Get, Set and Upload, so any change must be made in every place.
            txtSerialNo.Text = "Serial No"
            txtPalletNo.Text = "Pallet No"

            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the scanner and clears the field so no further ScanData events reach the form after
    ''' it closes.
    ''' </summary>
    Private Sub frmPallet_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not (m_sdScanner Is Nothing) Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Every decoded barcode, whatever its length, is handed to ProcessBarcodeRead.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) _
            Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub

    ''' <summary>
    ''' Clears the placeholder so typing starts in an empty box; LostFocus puts it back only when
    ''' the box is left blank.
    ''' </summary>
    Private Sub txtSerialNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNo.GotFocus
        If txtSerialNo.Text = "Serial No" Then txtSerialNo.Text = ""
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtPalletNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPalletNo.GotFocus
        If txtPalletNo.Text = "Pallet No" Then txtPalletNo.Text = ""
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' The input panel is enabled again on leaving the box as well; only Get and Set turn it off.
    ''' </summary>
    Private Sub txtSerialNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNo.LostFocus
        If txtSerialNo.Text = "" Then txtSerialNo.Text = "Serial No"
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtPalletNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPalletNo.LostFocus
        If txtPalletNo.Text = "" Then txtPalletNo.Text = "Pallet No"
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Yes deletes every local Pallet record to start a fresh pallet, while No keeps the existing
    ''' ones. Both answers call ChangeButtonStatus, and because Start is enabled at that point it
    ''' switches to the scanning set.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        m_sdScanner.Enabled = True
        Try
            Select Case MsgBox("Do you want to do new Pallet?", MsgBoxStyle.YesNo, "New Pallet")
                Case MsgBoxResult.Yes
                    SQLCEDeleteTableRecords("Pallet", strConnectionStringCE)
                    RefreshDataGrid()
                    ChangeButtonStatus()
                    lblMsg.Text = "New Pallet"
                Case MsgBoxResult.No
                    lblMsg.Text = "Ready to continue scan!"
                    ChangeButtonStatus()
            End Select
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stops scanning. Start is disabled while scanning, so ChangeButtonStatus switches back to the
    ''' idle set, which enables Upload.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        m_sdScanner.Enabled = False
        ChangeButtonStatus()
        RefreshDataGrid()
    End Sub

    ''' <summary>
    ''' Chooses the direction from btnStart.Enabled alone: an enabled Start means scanning begins,
    ''' otherwise the form returns to idle with Upload available. Callers must leave Start in the
    ''' right state before calling.
    ''' </summary>
    Private Sub ChangeButtonStatus()
        Try
            If btnStart.Enabled = True Then
                btnStart.Enabled = False
                btnEnd.Enabled = True
                txtSerialNo.Enabled = True
                txtPalletNo.Enabled = True
                btnGet.Enabled = True
                btnSet.Enabled = True
                txtPalletNo.Enabled = True
                txtSerialNo.Enabled = True
                btnUpload.Enabled = False
            Else
                btnStart.Enabled = True
                btnEnd.Enabled = False
                txtSerialNo.Enabled = False
                txtPalletNo.Enabled = False
                btnGet.Enabled = False
                btnSet.Enabled = False
                txtPalletNo.Enabled = False
                txtSerialNo.Enabled = False
                btnUpload.Enabled = True
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGet.Click
        Dim EANCode As Object
        Try
            InputPanel1.Enabled = False
            ' Only numeric serials reach the server query, because the text is concatenated
            ' straight into the WHERE clause.
            If Not IsNumeric(txtSerialNo.Text) Then
                lblMsg.Text = "Invalid Serial No!"
                MsgBox("Invalid Serial No!", MsgBoxStyle.Exclamation, "Serial No Error")
                txtSerialNo.Text = "Serial No"
            Else
                lblMsg.Text = "Please wait validating from server ..."
                ' Lets the label repaint before the blocking server call.
                System.Windows.Forms.Application.DoEvents()

                Dim ds As Data.DataSet = clsSQLServer.GetDataSetIXRORIO_SQL( _
                "SELECT * FROM [TRANSACTION]" & _
                " WHERE fldTransactionID = " & txtSerialNo.Text)

                ' The serial's product code and net weight are merged into an EAN barcode. That
                ' barcode is checked against the pallet records and goes through ProcessData, so a
                ' typed serial is validated and stored the same way as a scan.
                If ds.Tables(0).Rows.Count > 0 Then
                    EANCode = MergeToEANBarcode2(CStr(ds.Tables(0).Rows(0)("fldProductCode")), _
                        CStr(ds.Tables(0).Rows(0)("fldTransactionNetWeight")), _
                        txtSerialNo.Text)
                    If CheckDuplicatetReadPallet(CStr(EANCode)) Then
                        lblMsg.Text = "Previously Scanned!"
                        MsgBox("Barcode has been scanned!", _
                            MsgBoxStyle.Exclamation, "Barcode Error")
                    Else
                        ProcessData(CStr(EANCode))
                    End If
                Else
                    MsgBox("Invalid Serial No!, " & _
                    "Serial No Does Not Exists.", _
                    MsgBoxStyle.Exclamation, "Serial No Error")
                End If
                ' The serial box is reset after every numeric attempt, whether the serial was
                ' found, rejected as a duplicate or added.
                txtSerialNo.Text = "Serial No"
            End If
            lblMsg.Text = ""
            System.Windows.Forms.Application.DoEvents()
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The button has two states given by its caption. "Clear" unlocks and blanks the pallet box.
    ''' "Set" checks that the typed number exists in the server Pallet table. If it does, the box is
    ''' locked and the caption becomes "Clear", which btnUpload_Click reads as a confirmed pallet
    ''' number.
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Try
            InputPanel1.Enabled = False
            If btnSet.Text = "Clear" Then
                txtPalletNo.Text = ""
                txtPalletNo.Enabled = True
                btnSet.Text = "Set"
            Else
                lblMsg.Text = "Please wait validating from server ..."
                System.Windows.Forms.Application.DoEvents()

                If Not IsNumeric(txtPalletNo.Text) Then
                    lblMsg.Text = "Invalid Pallet No!"
                    MsgBox("Invalid Pallet No!", MsgBoxStyle.Exclamation, "Pallet No Error")
                    txtPalletNo.Text = "Pallet No"
                Else
                    Dim ds As Data.DataSet = clsSQLServer.GetDataSetIXRORIO_SQL( _
                        "SELECT * FROM Pallet" & _
                        " WHERE fldPalletID = " & txtPalletNo.Text)

                    ' When the pallet number is not found, the box stays editable and the caption
                    ' stays "Set", so Upload will pass 0.
                    If ds.Tables(0).Rows.Count > 0 Then
                        txtPalletNo.Enabled = False
                        btnSet.Text = "Clear"
                    Else
                        MsgBox("Invalid Pallet No!, " & _
                            "Pallet No Does Not Exists.", _
                            MsgBoxStyle.Exclamation, "Pallet No Error")
                    End If
                End If
                lblMsg.Text = ""
                System.Windows.Forms.Application.DoEvents()
                RefreshDataGrid()
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the scanned cartons and checks whether they share one product code. For rows with
    ''' codes A, A, B, the first row stores A, the second matches, and the third differs and sets
    ''' blnDiff. The dialog then shows PALLET-MIX with 3 cartons. With no rows it shows empty code
    ''' and product and 0 cartons.
    ''' </summary>
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim DR As DataRow
        Dim DS As DataSet
        Dim IntService As Integer = 0
        Dim Msg As String
        Dim strProductCode As String = ""
        Dim strProductDescription As String = ""
        Dim blnDiff As Boolean = False

        DS = GetScannedPalletRecords()
        For Each DR In DS.Tables(0).Rows
            ' The first row always falls to the Else branch because strProductCode is still empty,
            ' so it seeds the code and description used for comparison.
            If strProductCode <> CStr(DR("ProductCode")) And Not strProductCode = "" Then
                blnDiff = True
            Else
                strProductCode = CStr(DR("ProductCode"))
                strProductDescription = CStr(DR("ProductDescription"))
            End If
            IntService += 1
            Application.DoEvents()
        Next
        If blnDiff Then
            strProductCode = "PALLET-MIX"
            strProductDescription = "PALLET-MIX"
        End If
        Msg = "Are you sure you want to Upload Pallet?" & _
        vbNewLine & "Code: " & strProductCode & _
        vbNewLine & "Product: " & strProductDescription & _
        vbNewLine & "Cartons: " & IntService
        If MessageBox.Show(Msg, "Upload Pallet", _
            MessageBoxButtons.OKCancel, MessageBoxIcon.Question, _
         MessageBoxDefaultButton.Button1) = DialogResult.OK Then
            lblMsg.Text = "Uploading Pallet ..."
            System.Windows.Forms.Application.DoEvents()
            ' Upload, Start and End are disabled while the upload runs, so it cannot be started a
            ' second time or interleaved with a new pallet.
            btnUpload.Enabled = False
            btnStart.Enabled = False
            btnEnd.Enabled = False
            ' The typed number is uploaded only when Set confirmed it (caption "Clear"); otherwise
            ' 0 is passed.
            If txtPalletNo.Text <> "" And btnSet.Text = "Clear" Then
                UploadPalletWS(CLng(txtPalletNo.Text))
            Else
                UploadPalletWS(0)
            End If
            RefreshDataGrid()
            lblMsg.Text = "Uploading Completed"
            System.Windows.Forms.Application.DoEvents()
            ' Keeps "Uploading Completed" visible for a moment before the label is overwritten
            ' with the new pallet ID.
            DelaymSeconds(600)
            ' Puts the form back into the same idle state as Load, including the placeholders and
            ' the "Set" caption; Start must be pressed for the next pallet.
            btnUpload.Enabled = False
            btnStart.Enabled = True
            btnEnd.Enabled = False
            btnGet.Enabled = False
            btnSet.Enabled = False
            txtSerialNo.Enabled = False
            txtPalletNo.Enabled = False
            txtSerialNo.Text = "Serial No"
            txtPalletNo.Text = "Pallet No"
            btnSet.Text = "Set"
            lblMsg.Text = "New Pallet ID : " & GetLastPalletID().ToString
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Column 0 of the current grid row is fldTransactionID, as mapped by DisplayDataGrid. The
    ''' confirmed delete removes every local Pallet row with that transaction ID.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            If MsgBox("You Are About To Delete Serial No " & _
                CStr(dgPallet.Item(dgPallet.CurrentCell.RowNumber, 0)) & _
                " from Pallet" & vbNewLine & _
                "Are You Sure You Want to Proceed ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                SQLCEExecuteSQLStatement("DELETE Pallet WHERE fldTransactionID = " & _
                    CStr(dgPallet.Item(dgPallet.CurrentCell.RowNumber, 0)), _
                    strConnectionStringCE)
                RefreshDataGrid()
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Binds the "dsData" table and reuses the grid's first table style, remapping its first two
    ''' column styles. This requires the designer to have created that style with at least two
    ''' columns. Widths scale with sngScreenFactor; a factor of 2 gives 120 and 270.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        Try
            dgPallet.DataSource = ds.Tables("dsData")

            dgPallet.TableStyles(0).MappingName = "dsData"


            dgPallet.TableStyles(0).GridColumnStyles(0).MappingName = "fldTransactionID"
            dgPallet.TableStyles(0).GridColumnStyles(0).HeaderText = "Serial"
            dgPallet.TableStyles(0).GridColumnStyles(0).Width = 60 * sngScreenFactor


            dgPallet.TableStyles(0).GridColumnStyles(1).MappingName = "ProductDescription"
            dgPallet.TableStyles(0).GridColumnStyles(1).HeaderText = "Product"
            dgPallet.TableStyles(0).GridColumnStyles(1).Width = 135 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the pallet records after every change. An empty table still gets bound so old rows
    ''' disappear, but the grid is disabled. The carton count label is the row count of "dsData".
    ''' </summary>
    Private Sub RefreshDataGrid()
        Try
            Dim ds As DataSet = GetPalletRecords()
            If ds.Tables("dsData").Rows.Count = 0 Then
                dgPallet.Enabled = False
                DisplayDataGrid(ds)
            Else
                If dgPallet.Enabled = False Then dgPallet.Enabled = True
                DisplayDataGrid(ds)
            End If
            lblPalletCount.Text = "CARTON COUNT: " & ds.Tables("dsData").Rows.Count
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' An empty read is ignored. Reads of 44 or 45 characters are checked for duplicates against
    ''' the pallet records, and any other length is checked with CheckDuplicatetReadStockTakeOrPick
    ''' instead. A read that passes the duplicate check must then pass the EAN 128 check before
    ''' ProcessData is called.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Try
            If strData <> "" Then
                Select Case Len(strData)
                    Case 44 'EAN 128
                        If Not CheckDuplicatetReadPallet(strData) Then
                            If CheckEAN128BarcodeValid(strData) Then
                                ProcessData(strData)
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", _
                                MsgBoxStyle.Exclamation, "Barcode Error")

                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", _
                                MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Case 45 'EAN 128
                        If Not CheckDuplicatetReadPallet(strData) Then
                            If CheckEAN128BarcodeValid(strData) Then
                                ProcessData(strData)
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", _
                                MsgBoxStyle.Exclamation, "Barcode Error")

                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", _
                                MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                    Case Else
                        If Not CheckDuplicatetReadStockTakeOrPick(strData) Then
                            If CheckEAN128BarcodeValid(strData) Then
                                ProcessData(strData)
                            Else
                                lblMsg.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", _
                                MsgBoxStyle.Exclamation, "Barcode Error")

                            End If
                        Else
                            lblMsg.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", _
                                MsgBoxStyle.Exclamation, "Barcode Error")
                        End If
                End Select
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the barcode again because btnGet_Click calls this with a merged barcode that has
    ''' not been checked. It extracts the product code and rejects codes with no description.
    ''' Otherwise it inserts the record with the transaction number and intCurrentOperator, then
    ''' refreshes the grid.
    ''' </summary>
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)
        Try
            If CheckEAN128BarcodeValid(strBarcodeEAN128) Then
                Dim strProductCode As String = ExtractProductCode(strBarcodeEAN128)
                lblMsg.Text = "Processing " & strProductCode & " ..."
                ' "" is the value GetProductDescription returns for an unknown code; nothing is
                ' inserted in that case.
                If GetProductDescription(strProductCode) = "" Then
                    lblMsg.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation, _
                    "Barcode Error")
                Else
                    Dim strProductDescription As String = GetProductDescription(strProductCode)
                    lblMsg.Text = CheckBarcodeFrame(strProductDescription) & " scanned!"
                    ' CLng throws on a non-numeric product code; the Catch below shows that
                    ' message and nothing is inserted.
                    InsertPalletRecord(strBarcodeEAN128, CLng(strProductCode), _
                        ExtractTransactionNo(strBarcodeEAN128), intCurrentOperator)
                    RefreshDataGrid()
                End If
            Else
                lblMsg.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, _
                "Barcode Error")
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a pallet from the product code reported by GetPalletProductCode, with actual and
    ''' calculated weights of 0, and shows the returned pallet ID in a message box.
    ''' </summary>
    Private Sub btnPrintPallet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintPallet.Click
        Try
            Dim intPalletID As Long
            Dim sngPalletActWeight As Single
            Dim sngPalletCalWeight As Single

            Dim strProductCode As String

            Dim serIXRORIO As IXRORIO.IXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            serIXRORIO.Url = strIXRORIOWebServicesURL
            ' Resets the shared blnError flag before InsertNewPallet runs.
            blnError = False

            sngPalletActWeight = 0
            sngPalletCalWeight = 0
            strProductCode = GetPalletProductCode()

            intPalletID = InsertNewPallet(strProductCode, sngPalletActWeight, sngPalletCalWeight)

            lblMsg.Text = "Trying to create Pallet ..."
            System.Windows.Forms.Application.DoEvents()
            MsgBox(intPalletID)

            lblMsg.Text = ""

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
