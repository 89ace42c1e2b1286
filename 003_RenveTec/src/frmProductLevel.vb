Imports System.Data.SqlServerCe
Imports RenveTec.ScannerBase
Imports System.Data.SqlClient
Imports RenveTec.clsSQLServer

''' <summary>
''' A product maintenance screen where an operator looks up a product's stored level and level
''' weight, then writes new values back through the IXRORIO web service. Barcode scans arrive
''' through the scanner's ScanData event. ProcessBarcodeRead decodes each scan by its length and
''' leading digits, builds a normalised barcode with MergeToEANBarcode, stores it with
''' InsertScanRecord in the local SQL CE table "ScannedRecords", and passes it to ProcessData, which
''' refreshes the grid. That local table is the state shared by scanning, the grid and the Check,
''' Update and Clear buttons. Load, a confirmed update and Clear each reset the product counts and
''' empty the table, so every session starts with an empty grid.
''' </summary>
Public Class frmProductLevel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because DisplayDataGrid indexes TableStyles(0) and its
    ''' first three column styles, and these must already exist on dgStock.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "    Scanner Support  "

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on m_sdScanner_ScanData receives scans. It is
    ''' created in Load and disposed and set to Nothing in Closing, so any handler that sets Enabled
    ''' assumes Load has already run.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

#End Region

    ''' <summary>
    ''' Sets up a fresh session: it sizes the form, empties the scan table, resets counts, enables
    ''' the lookup controls, binds the grid and only then starts the scanner.
    ''' </summary>
    Private Sub frmProductLevel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The height is always 350. The width is narrowed to 320 only when the global
            ' wide-format flag reads "true" in any letter case, because UCase is applied before
            ' the comparison.
            Me.Height = 350
            If UCase(strScreenWideFormat) = "TRUE" Then
                Me.Width = 320
            End If
            ' Row height scales with the screen factor. For example, a factor of 2 gives 60
            ' instead of 30.
            SetGridDefaultRowHeight(Me.dgStock, 30 * sngScreenFactor)

            ' Removes scans left over from an earlier visit, so the grid bound below starts empty
            ' and RefreshDataGrid disables it.
            SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)

            ResetProductsCount()

            Me.txtProductCode.Enabled = True
            Me.txtProductWeight.Enabled = True
            Me.btnProductSearch.Enabled = True
            ' The input panel stays off until a product is picked through btnProductSearch_Click,
            ' which turns it back on.
            Me.InputPanel1.Enabled = False

            ' Binding the grid before the scanner is enabled means the first scan always finds a
            ' bound, styled grid to refresh.
            RefreshDataGrid()

            ''assign handle to the barcode scanning
            m_sdScanner = New RenveTec.ScannerDevice(Me)

            ' The scanner is enabled last. If an earlier step throws, the catch skips this line
            ' and the scanner stays disabled.
            m_sdScanner.Enabled = True
        Catch ex As Exception
            ' Every handler in this form uses the same pattern: the exception is swallowed and its
            ' message is shown only when it is non-empty.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Releases the scanner device when the form closes.
    ''' </summary>
    Private Sub frmProductLevel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        InputPanel1.Enabled = False
        If m_sdScanner IsNot Nothing Then
            ' Setting the field to Nothing after Dispose makes a second Closing skip the block
            ' instead of disposing the device again.
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Every scan goes straight into the length-based decoder. The raw string is passed on
    ''' unchanged.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub

    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks whether to start a new order pick. Yes resets the counts and empties the scan table. No
    ''' keeps the existing rows and only updates the status text.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The scanner is re-enabled before the prompt, whatever the answer turns out to be.
        m_sdScanner.Enabled = True
        Try

            Select Case MsgBox("Do you want to do new Order Pick?", MsgBoxStyle.YesNo, "New Order Pick")

                Case MsgBoxResult.Yes
                    ''reset products and clean up the table
                    '************************************************
                    ResetProductsCount()
                    SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                    RefreshDataGrid()
                    lblMSG.Text = "New Order Pick"
                    '********************************************

                Case MsgBoxResult.No
                    ''do nothing then return
                    lblMSG.Text = "Ready to continue scan!"
            End Select

            ' This refresh runs for either answer, so after Yes the grid is rebuilt twice; both
            ' times it shows the empty table.
            RefreshDataGrid()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Writes the new level and weight to the PRODUCT table through the web service after an
    ''' OK/Cancel confirmation, then logs the change and resets the screen for the next product.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            Dim strMessageString As String
            Dim blnUpdate As Boolean
            Dim strSQL As String

            ' Blank new values become "0", so the guard below in practice fails only when the
            ' product code is empty.
            If txtProductLevelNew.Text = "" Then
                txtProductLevelNew.Text = "0"
            End If

            If txtProductWeightNew.Text = "" Then
                txtProductWeightNew.Text = "0"
            End If

            If (txtProductCode.Text <> "") And (txtProductLevelNew.Text <> "") And (txtProductWeightNew.Text <> "") Then
                ' The confirmation text shows the old level and weight from the lookup fields next
                ' to the new ones. Chr(13) and Chr(10) put each value on its own line.
                strMessageString = "You Are About To Update Product " & txtProductCode.Text & " From:" & Chr(13) & Chr(10) & _
                "Level: " & txtProductLevel.Text & Chr(13) & Chr(10) & _
                "Weight: " & txtProductWeight.Text & Chr(13) & Chr(10) & _
                "To: " & Chr(13) & Chr(10) & _
                "Level: " & txtProductLevelNew.Text & Chr(13) & Chr(10) & _
                "Weight: " & txtProductWeightNew.Text & Chr(13) & Chr(10) & _
                "Press Ent to Proceed, or ESC To Cancel."

                ' Only OK proceeds. Any other result leaves by Case Else, and all fields keep
                ' their contents.
                Select Case MsgBox(strMessageString, MsgBoxStyle.OKCancel, "Update Confirmation")
                    Case MsgBoxResult.Ok
                        Dim wsProductTemp As New IXRORIO.IXRORIOWebServices
                        ' The service URL comes from the global setting, so each update targets
                        ' whichever server that value points to at call time.
                        wsProductTemp.Url = strIXRORIOWebServicesURL

                        ' Integer.Parse and Decimal.Parse throw on non-numeric text. For example,
                        ' a level of "1.5" fails Integer.Parse, the catch shows the message, and
                        ' nothing is sent. The product code is passed through SqlEscapeString
                        ' before it is quoted.
                        strSQL = "UPDATE PRODUCT SET fldProductLevel=" & Integer.Parse(txtProductLevelNew.Text) & _
                                      ", fldProductLevelWeight =" & Decimal.Parse(txtProductWeightNew.Text) & _
                                        " WHERE (fldProductCode = '" & SqlEscapeString(txtProductCode.Text) & "')"

                        ' A False return means the statement was not applied. The method then
                        ' exits before logging or clearing, so the operator can correct the values
                        ' and try again.
                        blnUpdate = wsProductTemp.ExecuteSQLStatement(strSQL)
                        If Not blnUpdate Then
                            MsgBox("Product update failed!", MsgBoxStyle.Exclamation, "Update Error")
                            Exit Sub
                        End If
                        DelaymSeconds(10)

                        ' The log entry records both the old and the new level and weight. The old
                        ' values come from txtProductLevel and txtProductWeight as last filled by
                        ' btnCheck_Click or a scan.
                        blnUpdate = UpdateIXRORIOLog( _
                                                intCurrentOperator, _
                                                eProcessCode.ProductPriceChange, _
                                                "Update Product " & txtProductCode.Text & " " & _
                                                txtProductDescription.Text & " FROM " & _
                                                txtProductLevel.Text & " LVL (" & _
                                                txtProductWeight.Text & " KG) TO " & _
                                                txtProductLevelNew.Text & " LVL (" & _
                                                txtProductWeightNew.Text & " KG)")
                    ' Cancel ends the handler here, so none of the clearing below runs.
                    Case Else
                        Exit Sub
                End Select

                'clear all fields after update
                '****************************************************************************
                txtProductCode.Text = ""
                ' The fields are cleared only after a successful web service call has reached this
                ' point.
                txtProductDescription.Text = ""
                txtProductLevel.Text = ""
                txtProductWeight.Text = ""
                txtProductLevelNew.Text = ""
                txtProductWeightNew.Text = ""
                lblMSG.Text = ""
                lblMSG.Text = ""
                ''reset products and clean up the table
                ResetProductsCount()
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                RefreshDataGrid()

            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Disables scanning and shows the current contents of the scan table. Nothing here enables the
    ''' scanner again.
    ''' </summary>
    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ''check whether this work is done by other user or autometically updated by Web Service 
            ''in order to avoid processing the same record
            ''check if the master is done or not
            ''if yes, reset the scanning table

            m_sdScanner.Enabled = False

            Dim ImportDataSet As DataSet
            ImportDataSet = GetScannedStockTakeRecords()

            ' When there are no rows, the grid is not rebound and keeps its previous binding; only
            ' the label changes.
            If ImportDataSet.Tables("dsData").Rows.Count = 0 Then
                lblMSG.Text = "No Data Found!"
            Else
                lblMSG.Text = ""
                DisplayDataGrid(ImportDataSet)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the stored level and weight for the product. If the scan table holds rows, the
    ''' product in its first row replaces whatever code was typed.
    ''' </summary>
    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        Try
            ' The inputs and the button are locked while the lookup runs. The Finally block
            ' unlocks them on every path.
            txtProductCode.Enabled = False
            btnCheck.Enabled = False
            txtProductLevel.Enabled = False
            txtProductWeight.Enabled = False
            txtProductLevelNew.Enabled = False
            txtProductWeightNew.Enabled = False
            lblMSG.Text = "Please Wait Retreiving Data ..."
            ' DoEvents lets the form repaint, so the wait message is visible before the slow calls
            ' below.
            Application.DoEvents()

            Dim ImportDataSet As DataSet = GetScannedStockTakeRecords()

            ' Only the first scanned row is used. With no rows, the typed product code is kept.
            If ImportDataSet.Tables(0).Rows.Count > 0 Then
                txtProductCode.Text = ImportDataSet.Tables(0).Rows(0).Item("ProductCode")
                txtProductDescription.Text = ImportDataSet.Tables(0).Rows(0).Item("ProductDescription")
            End If

            ' An empty code at this point means nothing was typed and nothing was scanned.
            If txtProductCode.Text <> "" Then

                Dim dsInventory As New DataSet
                Dim strSQL As String
                ' Selects the single product row by code. The code is passed through
                ' SqlEscapeString before being placed inside quotes.
                strSQL = "SELECT fldProductCode, fldProductDescription, " & _
                        "fldProductLevel, fldProductLevelWeight " & _
                        "FROM PRODUCT WHERE (fldProductCode = '" & SqlEscapeString(txtProductCode.Text) & "')"

                dsInventory = GetDataSetIXRORIO_SQL(strSQL)

                If dsInventory.Tables(0).Rows.Count > 0 Then
                    ' The three fields are filled from the first matching row. A DBNull in any of
                    ' these columns fails the conversion to text, so the catch shows the error.
                    With dsInventory.Tables(0).Rows(0)
                        txtProductDescription.Text = .Item("fldProductDescription")
                        txtProductLevel.Text = .Item("fldProductLevel")
                        txtProductWeight.Text = .Item("fldProductLevelWeight")
                    End With
                Else
                    MsgBox("Product was not found !", MsgBoxStyle.Exclamation, "Product Error")
                End If
            Else
                MsgBox("Product was not entered !", MsgBoxStyle.Exclamation, "Product Error")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' These controls are re-enabled even after an error. Clearing lblMSG also removes the
            ' wait message.
            txtProductCode.Enabled = True
            btnCheck.Enabled = True
            txtProductLevel.Enabled = True
            txtProductWeight.Enabled = True
            txtProductLevelNew.Enabled = True
            txtProductWeightNew.Enabled = True
            lblMSG.Text = ""
        End Try

    End Sub
    ''' <summary>
    ''' Opens the product search dialog and copies the chosen code into the form.
    ''' </summary>
    Private Sub btnProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProductSearch.Click
        Try
            Dim frmProductSearchTemp As New frmProductSearch
            ' The shared selection strings are blanked first, so a dialog closed without a choice
            ' leaves them empty and the check below fails.
            strSelectProductCode = ""
            strSelectProductDescription = ""

            frmProductSearchTemp.ShowDialog()

            ' A non-empty code after ShowDialog returns counts as a selection. Focus then moves to
            ' the weight field, and the input panel is enabled for typing.
            If strSelectProductCode <> "" Then 'was selected a product
                txtProductCode.Text = strSelectProductCode
                txtProductWeight.Focus()

                Me.InputPanel1.Enabled = True

            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Discards the current product and every scanned record, returning the screen to its state
    ''' just after Load.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        'clear the scanning qty table
        SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
        txtProductCode.Text = ""
        txtProductDescription.Text = ""
        txtProductLevel.Text = ""
        txtProductWeight.Text = ""
        txtProductLevelNew.Text = ""
        txtProductWeightNew.Text = ""
        lblMSG.Text = ""
        ' Counts are reset and the table emptied before the refresh, so the grid rebinds to zero
        ' rows and is disabled.
        ResetProductsCount()
        SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
        RefreshDataGrid()
    End Sub

    ''' <summary>
    ''' Binds the grid to the "dsData" table and relabels its first three column styles. The mapping
    ''' names must match the dataset's column names exactly, or those columns show nothing.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)

        Try
            ' The table is looked up by name, so a dataset without a "dsData" table binds Nothing
            ' to the grid.
            dgStock.DataSource = ImportDataSet.Tables("dsData")
            dgStock.TableStyles(0).MappingName = "dsData"

            dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            ' Widths scale with the screen factor. For example, a factor of 1.5 makes the product
            ' column 177 and the quantity column 45.
            dgStock.TableStyles(0).GridColumnStyles(0).Width = 118 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "Quantity"
            dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Qty"
            dgStock.TableStyles(0).GridColumnStyles(1).Width = 30 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "Weight"
            dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Wgt"
            dgStock.TableStyles(0).GridColumnStyles(2).Width = 50 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the scan table. It disables the grid when the table is empty and
    ''' enables it otherwise.
    ''' </summary>
    Private Sub RefreshDataGrid()
        Try
            Dim ImportDataSet As DataSet
            ImportDataSet = GetScannedStockTakeRecords()

            ''Display to the datagrid
            If ImportDataSet.Tables("dsData").Rows.Count = 0 Then
                ' The empty table is still bound, so rows from before a reset disappear instead of
                ' lingering.
                dgStock.Enabled = False
                DisplayDataGrid(ImportDataSet)
            Else
                If dgStock.Enabled = False Then
                    dgStock.Enabled = True
                End If
                DisplayDataGrid(ImportDataSet)
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Decodes a raw scan by its length and leading digits into a product code and weight. It
    ''' merges them into one barcode, stores it, and hands it to ProcessData. Lengths 11, 12 and 13
    ''' read price-embedded or plain numeric codes, 16 reads a fixed-layout code, and 36, 42, 44, 45
    ''' and all other lengths go through the duplicate and validity checks.
    ''' </summary>
    Private Sub ProcessBarcodeRead( _
         ByVal strData As String _
         )
        Try

            Dim strBarcodeEAN128, strBarcodeNoLead12Digits As String
            '        ''''***********************************************************************
            '        ''''Get raw data from 2D barcode reader
            '        '+02+BkkkkWtttttOaaaaahmCdddddddd
            '        ''old' 02   VAAAAA
            '        'New 02   VAAAAA WTTTTT
            '        'ie 02 1 00001 300000 
            '        '->02100001300000
            '        ''''***********************************************************************


            If strData = "" Then
                ' An empty scan is ignored without any message.
                Exit Sub
            Else
                ' Only the 36-character and longer paths call CheckDuplicatetReadStockTakeOrPick.
                ' Lengths 11, 12, 13 and 16 insert a record for every scan, including repeats.
                Select Case Len(strData)
                    '    '******** rework barcode
                    Case 11
                        ' A leading "2" selects the price-embedded layout. The positions used
                        ' depend on the global strPriceEmbeddedBarcodeFormat setting, and any
                        ' value other than the two named formats falls to Case Else.
                        If (Mid(strData, 1, 1) = "2") Then ''digit 110 to 129

                            Dim objPrice As Object, nProductPrice As Decimal
                            'Pos 1     2         7    11
                            '|---|-----|----------|----|
                            '2 CCCCV VVVVV WWWWW
                            '**************************************************************
                            'change description
                            'product code position change from 2-6 to 2-5
                            '+2+CCCCV+VVVVV+WTTTTTT+?

                            Select Case strPriceEmbeddedBarcodeFormat
                                'New finalized product code is just 4 digits, weight is just 5 digits
                                Case "02CCCCVPPPPP"
                                    ' CLng drops leading zeros before the lookup. For example,
                                    ' "0123" becomes "123", so the code must be stored without
                                    ' them.
                                    strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 2, 4))) _
                                                )
                                    'Convert to standard 1D format barcode from EAN 128 barcode'
                                    txtProductCode.Text = CStr(CLng(Mid(strData, 2, 4)))
                                    ' Example with the "02CCCCVPPPPP" setting and scan
                                    ' "21234501250": characters 2 to 5 give code 1234, and
                                    ' characters 7 to 11 give "01250", which divides to a price of
                                    ' 12.5.
                                    objPrice = CSng(Mid(strData, 7, 5)) / 100
                                    nProductPrice = GetProductPriceByCode(strBarcodeEAN128)
                                    ' The weight is the embedded price divided by the unit price,
                                    ' formatted to three decimals. A price of 12.5 at a unit price
                                    ' of 10 gives "1.250". The level is set to 1.
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                    txtProductLevel.Text = "1"
                                Case "02CCCCCVPPPP"
                                    strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 2, 5))) _
                                                )
                                    'Convert to standard 1D format barcode from EAN 128 barcode'
                                    txtProductCode.Text = CStr(CLng(Mid(strData, 2, 5)))
                                    objPrice = CSng(Mid(strData, 8, 4)) / 100
                                    ' In this format the unit price is looked up by the product
                                    ' code in the text box, whereas the other two formats pass the
                                    ' barcode returned by the lookup.
                                    nProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                    txtProductLevel.Text = "1"

                                Case Else

                                    strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 2, 5))) _
                                                )
                                    'Convert to standard 1D format barcode from EAN 128 barcode'
                                    txtProductCode.Text = CStr(CLng(Mid(strData, 2, 5)))
                                    objPrice = CSng(Mid(strData, 8, 4)) / 100
                                    nProductPrice = GetProductPriceByCode(strBarcodeEAN128)
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                    txtProductLevel.Text = "1"

                            End Select


                            ' The merged value, not the raw scan, is what gets stored and
                            ' processed, so the grid and ProcessData see one uniform barcode form.
                            strBarcodeNoLead12Digits = MergeToEANBarcode(strBarcodeEAN128, txtProductWeight.Text)
                            InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                            ProcessData(strBarcodeNoLead12Digits)


                        Else
                            ' An 11-character scan starting "02" never reaches this test, because
                            ' its first character is "0", not "2". Here the code starts at
                            ' character 3, one place later than in the "2" layout.
                            If (Mid(strData, 1, 2) = "02") Then ''Normal Barcode


                                Select Case strPriceEmbeddedBarcodeFormat
                                    'New finalized product code is just 4 digits, weight is just 5 digits
                                    Case "02CCCCVPPPPP"
                                        strBarcodeEAN128 = _
                                            GetProductBarcodeByProductCode( _
                                                    CStr(CLng(Mid(strData, 3, 4))) _
                                                    )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 3, 4)))
                                        Dim nPrice As Object = CSng(Mid(strData, 8, 5)) / 100
                                        Dim nProductPrice As Decimal = GetProductPriceByCode(txtProductCode.Text)
                                        txtProductWeight.Text = CStr(Format(nPrice / nProductPrice, "0.000"))
                                        txtProductLevel.Text = "1"
                                    Case "02CCCCCVPPPP"
                                        strBarcodeEAN128 = _
                                            GetProductBarcodeByProductCode( _
                                                    CStr(CLng(Mid(strData, 3, 5))) _
                                                    )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 3, 5)))
                                        Dim nPrice As Object = CSng(Mid(strData, 9, 4)) / 100
                                        Dim nProductPrice As Decimal = GetProductPriceByCode(txtProductCode.Text)
                                        txtProductWeight.Text = CStr(Format(nPrice / nProductPrice, "0.000"))
                                        txtProductLevel.Text = "1"
                                    Case Else

                                        strBarcodeEAN128 = _
                                            GetProductBarcodeByProductCode( _
                                                    CStr(CLng(Mid(strData, 3, 6))) _
                                                    )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 3, 6)))
                                        Dim nPrice As Object = CSng(Mid(strData, 9, 4)) / 100
                                        Dim nProductPrice As Decimal = GetProductPriceByCode(txtProductCode.Text)
                                        txtProductWeight.Text = CStr(Format(nPrice / nProductPrice, "0.000"))
                                        txtProductLevel.Text = "1"

                                End Select

                                strBarcodeNoLead12Digits = MergeToEANBarcode(strBarcodeEAN128, txtProductWeight.Text)
                                InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                                ProcessData(strBarcodeNoLead12Digits)


                            Else
                                ' Any other 11-character scan is taken whole, since Mid asks for
                                ' 12 characters but gets 11. Leading zeros are dropped and the
                                ' weight is fixed at "0".
                                txtProductCode.Text = CStr(CLng(Mid(strData, 1, 12)))

                                txtProductWeight.Text = "0"
                                strBarcodeNoLead12Digits = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                                InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                                ProcessData(strBarcodeNoLead12Digits)

                            End If
                        End If


                    Case 12
                        ' Same layouts as the 11-character case. In the first two formats, a
                        ' lookup that returns "Not Found" falls back to treating the first six
                        ' digits as a customer code.
                        If (Mid(strData, 1, 1) = "2") Then ''digit 110 to 129
                            ''07 2 00001 30000W
                            Dim objPrice As Object, nProductPrice As Decimal
                            'Pos 1     2         7   11
                            '|---|-----|----------|---|
                            '2 CCCCV VVVVV WWWWW
                            '******************************************************************
                            'Change barcode format
                            '2+CCCCV+VVVVV+WTTTTTT+?
                            Select Case strPriceEmbeddedBarcodeFormat
                                'New finalized product code is just 4 digits, weight is just 5 digits
                                Case "02CCCCVPPPPP"
                                    strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 2, 4))) _
                                                )
                                    ' "Not Found" is the sentinel the lookup returns. On the
                                    ' fallback path the text box receives the barcode found
                                    ' through the customer code instead of the digits read from
                                    ' the scan.
                                    If strBarcodeEAN128 = "Not Found" Then
                                        strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                GetProductCodeByCustomerCode( _
                                                        CStr(CLng(Mid(strData, 1, 6))) _
                                                        ) _
                                                )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = strBarcodeEAN128
                                    Else

                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 2, 4)))

                                    End If
                                    objPrice = CSng(Mid(strData, 7, 5)) / 100
                                    nProductPrice = GetProductPriceByCode(strBarcodeEAN128)
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                    txtProductLevel.Text = "1"
                                Case "02CCCCCVPPPP"
                                    strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 2, 5))) _
                                                )
                                    If strBarcodeEAN128 = "Not Found" Then
                                        ' On the fallback, the code comes from
                                        ' GetProductCodeByCustomerCode. The price is then read as
                                        ' five characters from position 8, rather than four as on
                                        ' the direct path.
                                        strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                GetProductCodeByCustomerCode( _
                                                        CStr(CLng(Mid(strData, 1, 6))) _
                                                        ) _
                                                )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = _
                                            GetProductCodeByCustomerCode( _
                                                        CStr(CLng(Mid(strData, 1, 6))) _
                                                        )
                                        objPrice = CSng(Mid(strData, 8, 5)) / 100
                                    Else
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 2, 5)))
                                        objPrice = CSng(Mid(strData, 8, 4)) / 100
                                    End If

                                    ' The unit price here is looked up by the code now in the text
                                    ' box, which on the fallback path is the customer-mapped code.
                                    nProductPrice = GetProductPriceByCode(txtProductCode.Text)
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                    txtProductLevel.Text = "1"
                                Case Else

                                    strBarcodeEAN128 = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 2, 5))) _
                                                )
                                    'Convert to standard 1D format barcode from EAN 128 barcode'
                                    txtProductCode.Text = CStr(CLng(Mid(strData, 2, 5)))
                                    objPrice = CSng(Mid(strData, 8, 4)) / 100
                                    nProductPrice = GetProductPriceByCode(strBarcodeEAN128)
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                    txtProductLevel.Text = "1"

                            End Select

                            strBarcodeNoLead12Digits = MergeToEANBarcode(strBarcodeEAN128, txtProductWeight.Text)
                            InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                            ProcessData(strBarcodeNoLead12Digits)


                        Else
                            ' A 12-character scan starting "02" uses the same positions as the
                            ' 11-character "02" branch, with the price ending one character
                            ' further into the string.
                            If (Mid(strData, 1, 2) = "02") Then ''Normal Barcode

                                Select Case strPriceEmbeddedBarcodeFormat
                                    'New finalized product code is just 4 digits, weight is just 5 digits
                                    Case "02CCCCVPPPPP"
                                        strBarcodeEAN128 = _
                                            GetProductBarcodeByProductCode( _
                                                    CStr(CLng(Mid(strData, 3, 4))) _
                                                    )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 3, 4)))
                                        Dim nPrice As Object = CSng(Mid(strData, 8, 5)) / 100
                                        Dim nProductPrice As Decimal = GetProductPriceByCode(txtProductCode.Text)
                                        txtProductWeight.Text = CStr(Format(nPrice / nProductPrice, "0.000"))
                                        txtProductLevel.Text = "1"
                                    Case "02CCCCCVPPPP"
                                        strBarcodeEAN128 = _
                                            GetProductBarcodeByProductCode( _
                                                    CStr(CLng(Mid(strData, 3, 5))) _
                                                    )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 3, 5)))
                                        Dim nPrice As Object = CSng(Mid(strData, 9, 4)) / 100
                                        Dim nProductPrice As Decimal = GetProductPriceByCode(txtProductCode.Text)
                                        txtProductWeight.Text = CStr(Format(nPrice / nProductPrice, "0.000"))
                                        txtProductLevel.Text = "1"
                                    Case Else

                                        strBarcodeEAN128 = _
                                            GetProductBarcodeByProductCode( _
                                                    CStr(CLng(Mid(strData, 3, 6))) _
                                                    )
                                        'Convert to standard 1D format barcode from EAN 128 barcode'
                                        txtProductCode.Text = CStr(CLng(Mid(strData, 3, 6)))
                                        Dim nPrice As Object = CSng(Mid(strData, 9, 4)) / 100
                                        Dim nProductPrice As Decimal = GetProductPriceByCode(txtProductCode.Text)
                                        txtProductWeight.Text = CStr(Format(nPrice / nProductPrice, "0.000"))
                                        txtProductLevel.Text = "1"

                                End Select
                                strBarcodeNoLead12Digits = MergeToEANBarcode(strBarcodeEAN128, txtProductWeight.Text)
                                InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                                ProcessData(strBarcodeNoLead12Digits)


                            Else
                                ' A plain 12-digit scan is stored as a number with leading zeros
                                ' dropped. For example, "001234567890" becomes "1234567890", with
                                ' weight "0".
                                txtProductCode.Text = CStr(CLng(Mid(strData, 1, 12)))

                                txtProductWeight.Text = "0"
                                strBarcodeNoLead12Digits = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                                InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                                ProcessData(strBarcodeNoLead12Digits)

                            End If
                        End If

                    Case 13
                        ' Thirteen-character scans are price-embedded only when they start "02".
                        ' Unlike the 11 and 12 branches, the text box receives the looked-up
                        ' barcode itself and the level field is left unchanged.
                        If (Mid(strData, 1, 2) = "02") Then ''Normal Barcode

                            Dim objPrice As Object, nProductPrice As Decimal
                            'Pos 1     2         7    11
                            '|---|-----|----------|----|
                            '2 CCCCV VVVVV WWWWW
                            '2+CCCCV+VVVVV+WTTTTTT+?
                            '******************************************************************
                            'New bar code format
                            '02+BkkkkWtttttOaaaaahmCdddddddd
                            Select Case strPriceEmbeddedBarcodeFormat
                                'New finalized product code is just 4 digits, weight is just 5 digits
                                Case "02CCCCVPPPPP"
                                    txtProductCode.Text = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 3, 4))) _
                                                )

                                    objPrice = CSng(Mid(strData, 8, 5)) / 100
                                    ' The unit price is fetched by the numeric value of that
                                    ' barcode, so the lookup result must be all digits or CLng
                                    ' throws and the catch shows the message.
                                    nProductPrice = GetProductPrice(CLng(txtProductCode.Text))
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                Case "02CCCCCVPPPP"
                                    txtProductCode.Text = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 3, 5))) _
                                                )

                                    objPrice = CSng(Mid(strData, 9, 4)) / 100
                                    nProductPrice = GetProductPrice(CLng(txtProductCode.Text))
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))
                                Case Else

                                    txtProductCode.Text = _
                                        GetProductBarcodeByProductCode( _
                                                CStr(CLng(Mid(strData, 3, 6))) _
                                                )

                                    objPrice = CSng(Mid(strData, 9, 4)) / 100
                                    nProductPrice = GetProductPrice(CLng(txtProductCode.Text))
                                    txtProductWeight.Text = CStr(Format(objPrice / nProductPrice, "0.000"))

                            End Select
                            strBarcodeNoLead12Digits = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                            ProcessData(strBarcodeNoLead12Digits)
                        Else
                            ' Other 13-character scans keep their first 12 characters, dropping
                            ' the last one. For example, "0012345678905" gives "1234567890".
                            txtProductCode.Text = CStr(CLng(Mid(strData, 1, 12)))

                            txtProductWeight.Text = "0"
                            strBarcodeNoLead12Digits = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                            InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                            ProcessData(strBarcodeNoLead12Digits)


                        End If
                    ' A 16-character scan keeps its first six characters as the product code,
                    ' passed to AddLeadingZeros with a length of 12.
                    Case 16

                        Dim nPrice As Single
                        'Pos         6   8       12 14     16
                        '|----------|---|--------|--|---|
                        'CCCCCC-P-LLL-QQQQQQQ-TT--A
                        'Add zero again
                        txtProductCode.Text = AddLeadingZeros(Mid(strData, 1, 6), 12)

                        ' Characters 14 to 16 are multiplied by 50 and divided by 1000. For
                        ' example, "025" gives 25 × 50 / 1000 = 1.25, shown as "1.250".
                        nPrice = Mid(strData, 14, 3)
                        ''''''''Fix the precission of decimal
                        ''''''''See in HDC PC driver (USB Symbol drive)
                        txtProductWeight.Text = CStr(Format((nPrice * 50) / 1000, "0.000"))

                        strBarcodeNoLead12Digits = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                        InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                        ProcessData(strBarcodeNoLead12Digits)

                    ' Duplicates are rejected before validity is checked, so a repeated scan
                    ' reports "Previously Scanned!" even if it would also be invalid.
                    Case 36
                        If mdlRenveTec.CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            'Add next scan number if existing barcode found, if not this will be the first one'

                            If CheckEAN128BarcodeValid(strData) = True Then

                                ''''******************************************
                                ''''31023A0010002031030000000000166000721
                                '''
                                ''########31030000000 gross G
                                ''''******************************************
                                '''01 POSITION 1-2
                                '''03 POSITION 3-4
                                '''0010002 POSITION 5-11
                                '''(3102) POSITION 12-15
                                '''0000000008 POSITION 16-25
                                '''8000 PO# (NOT DEFINED/ ALWAYS 0000) POSITION 26-29
                                '''037002 BATCH# POSITION 30-35
                                ' ''''******************************************
                                txtProductCode.Text = CLng(Mid(strData, 4, 12))
                                ' Characters 17 to 20 choose the scale for the six weight digits
                                ' at 21 to 26. "3103" divides by 1000 and everything else by 100,
                                ' so "001250" gives 1.25 under "3103" and 12.5 otherwise.
                                If Mid(strData, 17, 4) = "3102" Then
                                    txtProductWeight.Text = CStr(CSng(Mid(strData, 21, 6)) / 100)
                                ElseIf Mid(strData, 17, 4) = "3103" Then
                                    txtProductWeight.Text = CStr(CSng(Mid(strData, 21, 6)) / 1000)
                                Else
                                    txtProductWeight.Text = CStr(CSng(Mid(strData, 21, 6)) / 100)
                                End If

                                strBarcodeNoLead12Digits = MergeToEANBarcode(txtProductCode.Text, txtProductWeight.Text)
                                ' The text boxes are cleared once the merged barcode is built, so
                                ' scanned values never stay in the lookup fields used by Check and
                                ' Update.
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                                ProcessData(strBarcodeNoLead12Digits)

                            Else
                                lblMSG.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMSG.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' Handled like the 36-character case, with an extra eight characters from
                    ' position 29 passed to MergeToEANBarcode36 along with the code and weight.
                    Case 42
                        If mdlRenveTec.CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            'Add next scan number if existing barcode found, if not this will be the first one'

                            If CheckEAN128BarcodeValid(strData) = True Then

                                ''''******************************************
                                ''''31023A0010002031030000000000166000721
                                '''
                                ''########31030000000 gross G
                                ''''******************************************
                                '''01 POSITION 1-2
                                '''03 POSITION 3-4
                                '''0010002 POSITION 5-11
                                '''(3102) POSITION 12-15
                                '''0000000008 POSITION 16-25
                                '''8000 PO# (NOT DEFINED/ ALWAYS 0000) POSITION 26-29
                                '''037002 BATCH# POSITION 30-35
                                ' ''''******************************************
                                txtProductCode.Text = CLng(Mid(strData, 4, 12))
                                If Mid(strData, 17, 4) = "3102" Then
                                    txtProductWeight.Text = CStr(CSng(Mid(strData, 21, 6)) / 100)
                                ElseIf Mid(strData, 17, 4) = "3103" Then
                                    txtProductWeight.Text = CStr(CSng(Mid(strData, 21, 6)) / 1000)
                                Else
                                    txtProductWeight.Text = CStr(CSng(Mid(strData, 21, 6)) / 100)
                                End If

                                Dim strSerial42Digits As String
                                ' The serial digits are read from the raw scan before the text
                                ' boxes are cleared, because the merge call still reads the code
                                ' and weight from them.
                                strSerial42Digits = Mid(strData, 29, 8)
                                strBarcodeNoLead12Digits = _
                                    MergeToEANBarcode36( _
                                            txtProductCode.Text, _
                                            txtProductWeight.Text, _
                                            strSerial42Digits _
                                            )
                                txtProductCode.Text = ""
                                txtProductWeight.Text = ""
                                InsertScanRecord(strBarcodeNoLead12Digits, 0, 1)
                                ProcessData(strBarcodeNoLead12Digits)

                            Else
                                lblMSG.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMSG.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' A 44-character scan is stored and processed as read, with no field
                    ' extraction, once it passes the duplicate and validity checks.
                    Case 44
                        If mdlRenveTec.CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            'Add next scan number if existing barcode found, if not this will be the first one'

                            If CheckEAN128BarcodeValid(strData) = True Then
                                InsertScanRecord(strData, 0, 1)
                                ProcessData(strData)
                            Else
                                lblMSG.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMSG.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' Same handling as 44 characters: the raw string is inserted and processed
                    ' unchanged.
                    Case 45
                        If mdlRenveTec.CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            'Add next scan number if existing barcode found, if not this will be the first one'

                            If CheckEAN128BarcodeValid(strData) = True Then
                                InsertScanRecord(strData, 0, 1)
                                ProcessData(strData)
                            Else
                                lblMSG.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMSG.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                    ' Any other length takes the same path as 44 and 45. In practice only
                    ' CheckEAN128BarcodeValid decides whether it is accepted.
                    Case Else
                        If mdlRenveTec.CheckDuplicatetReadStockTakeOrPick(strData) = False Then
                            'Add next scan number if existing barcode found, if not this will be the first one'

                            If CheckEAN128BarcodeValid(strData) = True Then
                                InsertScanRecord(strData, 0, 1)
                                ProcessData(strData)
                            Else
                                lblMSG.Text = "Not a valid EAN Barcode!"
                                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
                            End If
                        Else
                            lblMSG.Text = "Previously Scanned!"
                            MsgBox("Barcode has been scanned!", MsgBoxStyle.Exclamation, "Barcode Error")
                        End If

                End Select

            End If


        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Validates a merged or raw barcode, registers it with ProcessProduct, and reports the result
    ''' in the label. Callers insert the scan record first, so the row is already in ScannedRecords
    ''' whichever message appears here.
    ''' </summary>
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)
        Try

            Dim strMessageString As String
            Dim strProductCode As String
            Dim strProductDescription As String

            If CheckEAN128BarcodeValid(strBarcodeEAN128) = True Then

                ' The code extracted here is used for both the status messages and the description
                ' lookup.
                strProductCode = ExtractProductCode(strBarcodeEAN128)

                lblMSG.Text = "Processing " & strProductCode & " ..."
                ' A False result is reported as the product not existing, and the grid is not
                ' refreshed.
                If ProcessProduct(strBarcodeEAN128, 1) = False Then

                    lblMSG.Text = strProductCode & " does not exist!"
                    MsgBox(strProductCode & " does not exist!", MsgBoxStyle.Exclamation, "Barcode Error")

                Else
                    'Bypass updating for this version, will do it when update button clicked'
                    strProductDescription = GetProductDescription(strProductCode)
                    ' The description passes through CheckBarcodeFrame before being shown. The
                    ' grid is refreshed only on this success path.
                    lblMSG.Text = CheckBarcodeFrame(strProductDescription) & " scanned!"

                    RefreshDataGrid()

                End If

            Else
                lblMSG.Text = "Not a valid EAN Barcode!"
                MsgBox("Not a valid EAN Barcode!", MsgBoxStyle.Exclamation, "Barcode Error")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first visible grid row whose first cell equals the given description.
    ''' </summary>
    Private Sub GetScannedItem(ByVal strProductDesc As String)
        Dim intRowCounter As Integer

        Try
            ' Only visible rows are searched. If nothing matches, the loop ends with intRowCounter
            ' equal to VisibleRowCount, one past the last visible row, and that index is what gets
            ' selected.
            For intRowCounter = 0 To dgStock.VisibleRowCount - 1
                If CStr(dgStock.Item(intRowCounter, 0)) = strProductDesc Then
                    Exit For
                End If
            Next
            dgStock.Select(intRowCounter)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

#Region " new code "

    ''' <summary>
    ''' Copies the first scanned row into the code, description and new level and weight fields, in
    ''' the form btnUpdate_Click reads them. An empty table blanks those fields instead.
    ''' </summary>
    Private Sub PrepareUpdateValues()

        Try

            Dim ImportDataSet As DataSet = GetScannedStockTakeRecords()

            If ImportDataSet.Tables(0).Rows.Count > 0 Then
                txtProductCode.Text = ImportDataSet.Tables(0).Rows(0).Item("ProductCode")
                txtProductDescription.Text = ImportDataSet.Tables(0).Rows(0).Item("ProductDescription")
                ' The new level comes from the scanned Quantity column and the new weight from the
                ' Weight column, so an update writes the scanned totals.
                txtProductLevelNew.Text = ImportDataSet.Tables(0).Rows(0).Item("Quantity")
                txtProductWeightNew.Text = ImportDataSet.Tables(0).Rows(0).Item("Weight")
            Else
                txtProductCode.Text = ""
                txtProductDescription.Text = ""
                txtProductLevelNew.Text = ""
                txtProductWeightNew.Text = ""
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Copies the first grid row's Qty and Wgt cells into the new-value fields. Columns 1 and 2
    ''' follow the order set in DisplayDataGrid.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            ' An empty grid has no row 0, so this read fails and the catch shows the message,
            ' leaving the fields unchanged.
            txtProductLevelNew.Text = dgStock.Item(0, 1)
            txtProductWeightNew.Text = dgStock.Item(0, 2)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
