' A handheld form for receiving goods against a purchase order by scanning barcodes. The order's
' lines are read from the local SQL Server CE database into dgStock. Each scan is resolved to a
' product code, which drives the rest of the work: it is checked against the order, a batch or
' date is taken from the barcode or asked for, a stock row is written, and the order line's
' received totals are updated. m_strProductCode and the label and text-box contents carry the
' current item between the grid, the scan handler and the save routines. Closing can also push
' data to and pull data from the server.
Imports System.Data.SqlServerCe

Public Class frmReceivingByPO_Batch
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Opened in Load and disposed in Closing; every database helper on this form uses this one
    ''' connection.
    ''' </summary>
    Private m_SQLCEConnection As System.Data.SqlServerCe.SqlCeConnection
    ''' <summary>
    ''' The current item's product code, shared by all the save paths. It is set by a grid click and
    ''' by the scan lookup, and read by SaveOrder, SaveScan and the Save and Close buttons.
    ''' </summary>
    Dim m_strProductCode As String
    ''' <summary>
    ''' Holds an in-memory log of scanned barcodes and their scan times, used to reject a repeated
    ''' long GS1 barcode.
    ''' </summary>
    Private m_dsScannedItem As System.Data.DataSet
    Private WithEvents m_sdScanner As ScannerDevice

#Region " Common "
    ''' <summary>
    ''' The order of steps matters: the connection must be open before RefreshDataGrid queries it.
    ''' The scan log must exist before the scanner is enabled, because a ScanData event goes
    ''' straight to ProcessBarcodeRead, which reads it.
    ''' </summary>
    Private Sub frmReceivingByPO_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_SQLCEConnection = New SqlCeConnection(strConnectionStringCE)
            m_SQLCEConnection.Open()

            'Adjust screen resolution
            Me.Height = 350
            ' Row height and the column widths in DisplayDataGrid are scaled by sngScreenFactor.
            ' With a factor of 2, rows become 60 pixels high.
            SetGridDefaultRowHeight(dgStock, 30 * sngScreenFactor)

            lblSupplier.Text = "Supplier: " & g_strSupplierName
            lblPO.Text = "PO No.: " & g_strPONumber

            lblMsg.Text = ""

            RefreshDataGrid()

            CreateScannedItems()

            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' The scanner is released before the connection so that no scan can still be handled once the
    ''' connection is gone. The soft input panel is hidden in case the batch box still had focus.
    ''' </summary>
    Private Sub frmReceivingByPO_Batch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        InputPanel1.Enabled = False
        If Not m_sdScanner Is Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
        If Not m_SQLCEConnection Is Nothing Then
            m_SQLCEConnection.Dispose()
            m_SQLCEConnection = Nothing
        End If
    End Sub
#End Region

#Region " m_sdScanner_ScanData() "

    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub
#End Region

#Region " CreateScannedItems "
    ''' <summary>
    ''' Builds a single table with Code and Datetime columns. It is seeded with an "N/A" row stamped
    ''' now, so the table is never empty when it is sorted or searched.
    ''' </summary>
    Private Sub CreateScannedItems()
        m_dsScannedItem = New DataSet
        Dim dtTemp As New DataTable

        Dim dcCode As New DataColumn("Code", Type.GetType("System.String"))
        Dim dcDatetime As New DataColumn("Datetime", Type.GetType("System.DateTime"))

        dtTemp.Columns.Add(dcCode)
        dtTemp.Columns.Add(dcDatetime)

        Dim drNew As DataRow = dtTemp.NewRow
        drNew("Code") = "N/A"
        drNew("Datetime") = Now

        dtTemp.Rows.Add(drNew)

        m_dsScannedItem.Tables.Add(dtTemp)
    End Sub
#End Region

#Region " SaveScannedItems "
    ''' <summary>
    ''' Does two separate things. It appends the raw barcode to the in-memory log used for duplicate
    ''' checks, and it writes the stock record to the database.
    ''' </summary>
    Private Sub SaveScannedItems(ByVal strBarcode As String, ByVal strProductCode As String, _
    ByVal strBatch As String, ByVal dtStockDate As Date, ByVal decQty As Decimal, ByVal decWgt As Decimal)
        'Add scanned items in dataset for now

        Dim drTemp As DataRow = m_dsScannedItem.Tables(0).NewRow
        drTemp("Code") = strBarcode
        drTemp("Datetime") = Now

        m_dsScannedItem.Tables(0).Rows.Add(drTemp)

        Dim strFields As String()
        Dim strPONo As String = ""

        ' The PO number is read back from the label, which Load filled as "PO No.: " plus the
        ' number. If the number itself contains a colon, the split gives more than two parts and
        ' an empty PO number is passed on.
        strFields = Split(lblPO.Text, ":")
        If strFields.Length = 2 Then
            strPONo = Trim(strFields(1))
            strFields = Nothing
        End If

        ' The scanned barcode, batch and stock date go with the quantity and weight; the two
        ' further amounts are written as zero.
        clsCExStock.Insert( _
        m_SQLCEConnection, _
        dtStockDate, _
        Now, _
        strPONo, _
        strBatch, _
        strProductCode, _
        decQty, _
        decWgt, _
        Decimal.Zero, _
        Decimal.Zero, _
        strBarcode)

    End Sub
#End Region

#Region "Save Order"
    ''' <summary>
    ''' Both buttons, a product change during scanning, and SaveScan all end here. The quantity and
    ''' weight it receives are written unchanged as the order line's received values.
    ''' </summary>
    Private Sub SaveOrder(ByVal strProductCode As String, ByVal decQty As Decimal, ByVal decWgt As Decimal, Optional ByVal strScannedCode As String = "")

        Dim strItemType As String
        Dim guidOrderDetailID As Guid

        ' An empty code is replaced by whatever GetDescription returns for the description label's
        ' text.
        If String.IsNullOrEmpty(strProductCode) Then strProductCode = clsCEProducts.GetDescription(m_SQLCEConnection, lblDescription.Text)

        guidOrderDetailID = clsCEOrderDetail.CheckProductInOrderDetails(m_SQLCEConnection, g_guidPurchaseOrderID, strProductCode)
        ' A Guid compared with Nothing is compared with Guid.Empty. A product that is not on this
        ' order is therefore dropped silently, with no message and no grid refresh.
        If guidOrderDetailID = Nothing Then Exit Sub

        'Update the item
        strItemType = clsCEOrderDetail.GetItemType(m_SQLCEConnection, g_guidPurchaseOrderID, strProductCode)
        clsCEOrderDetail.Update(m_SQLCEConnection, guidOrderDetailID, decQty, decWgt)

        ' Every save also adds a receive-history row with a new id. It carries the current time
        ' twice, an empty text field, the line's item type and the operator number followed by
        ' ":Saved".
        clsCEReceiveOrder.Insert( _
            m_SQLCEConnection, _
            Guid.NewGuid, _
            g_guidPurchaseOrderID, _
            Now, _
            strProductCode, _
            decQty, _
            decWgt, _
            "", _
            Now, _
            strItemType, _
            intCurrentOperator & ":" & "Saved")

        'Refresh dgStock
        RefreshDataGrid()

        txtProductLevel.Text = ""

        txtProductWeight.Text = ""

        lblMsg.Text = "Saved..."
        lblMsg.Refresh()
        ' This blocks the UI thread for one second so that "Saved..." stays visible. Scanner
        ' events are not handled during that time.
        System.Threading.Thread.Sleep(1000)
        lblMsg.Text = ""

        ' When the setting asks for a batch prompt on every item, clearing the box makes the next
        ' scan open the batch entry dialog again.
        If strBatchPromptAlways Then txtBatch.Text = ""

    End Sub


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Or does not short-circuit, so both boxes are tested. The check ensures the text converts
        ' when it is passed to the Decimal parameters.
        If Not IsNumeric(txtProductLevel.Text) Or Not IsNumeric(txtProductWeight.Text) Then
            MessageBox.Show("Qty and Wgt have to be numeric. Check your values", "Incorrect Data Format", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' The text values are converted implicitly to Decimal. m_strProductCode comes from the
        ' last grid click or scan.
        SaveOrder(m_strProductCode, txtProductLevel.Text, txtProductWeight.Text)

    End Sub

#End Region

#Region " btnClose_Click() "

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' Invalid or empty quantity and weight are skipped without a message, so closing never
            ' stops for bad input.
            If Not IsNumeric(txtProductLevel.Text) Or Not IsNumeric(txtProductWeight.Text) Then
            Else
                SaveOrder(m_strProductCode, txtProductLevel.Text, txtProductWeight.Text)
            End If

            Dim myResult As DialogResult

            myResult = MessageBox.Show("Do you want to upload data now?", "Uploading Data", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            'Return 6 = Yes. 7 = No

            If myResult = 6 Then

                Cursor.Current = Cursors.WaitCursor
                lblMsg.Text = "Please wait..."
                System.Windows.Forms.Application.DoEvents()

                ' If any transfer throws, the rest are skipped and Me.Close is not reached; the
                ' error is shown and the form stays open.
                clsSQLServer.UploadPurchaseOrderReceived()
                clsSQLServer.DownloadPurchaseOrders("%", False)
                clsSQLServer.DownloadOrderItems(Nothing, False)
                clsSQLServer.UploadStockTable()

            End If

            ' The form closes whether or not the upload was chosen. It stays open only if one of
            ' the steps above throws.
            Me.Close()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' The wait cursor is always restored here, including after an error.
            Cursor.Current = Cursors.Default
        End Try

    End Sub
#End Region

#Region " DisplayDataGrid "
    ''' <summary>
    ''' Assumes the designer already created TableStyles(0) with at least five column styles. Only
    ''' their mapping, header text and width are set here.
    ''' </summary>
    Public Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)
        Try
            dgStock.DataSource = ImportDataSet.Tables("dsData")
            dgStock.TableStyles(0).MappingName = "dsData"

            dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            ' Widths scale with the screen factor. With a factor of 1.5, this column is 135 pixels
            ' wide.
            dgStock.TableStyles(0).GridColumnStyles(0).Width = 90 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "OrderDetailsQTY"
            dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Qty"
            dgStock.TableStyles(0).GridColumnStyles(1).Width = 30 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "OrderDetailsQTYReceived"
            dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Rc'd Q"
            dgStock.TableStyles(0).GridColumnStyles(2).Width = 40 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(3).MappingName = "OrderDetailsQTYWeightReceived"
            dgStock.TableStyles(0).GridColumnStyles(3).HeaderText = "Rc'd W"
            dgStock.TableStyles(0).GridColumnStyles(3).Width = 40 * sngScreenFactor

            ' The product code column has width 0, so it is hidden. The code still reads it as
            ' cell index 4 to identify the row's product.
            dgStock.TableStyles(0).GridColumnStyles(4).MappingName = "ProductCode"
            dgStock.TableStyles(0).GridColumnStyles(4).HeaderText = ""
            dgStock.TableStyles(0).GridColumnStyles(4).Width = 0

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub
#End Region

#Region " RefreshDataGrid "
    ''' <summary>
    ''' Reloads the current order's lines, sorted by product code, into a fresh DataSet table named
    ''' "dsData". DisplayDataGrid binds to that name.
    ''' </summary>
    Private Sub RefreshDataGrid()
        Dim cmdSelect As SqlCeCommand = Nothing
        Dim dapSelect As SqlCeDataAdapter = Nothing
        Dim strSelectData As String
        Dim dsScan As New DataSet

        Try

            strSelectData = "SELECT OrderDetail.ProductCode, Products.ProductDescription, " & _
            "OrderDetail.OrderDetailsQTY, OrderDetail.OrderDetailsQTYReceived, " & _
            "OrderDetail.OrderDetailsQTYWeightReceived " & _
            "FROM OrderDetail INNER JOIN Products ON OrderDetail.ProductCode = Products.ProductCode " & _
            "WHERE (OrderDetail.OrderID = @OrderID) ORDER BY OrderDetail.ProductCode"

            cmdSelect = New SqlCeCommand(strSelectData, m_SQLCEConnection)
            With cmdSelect
                ' The order id is passed as a parameter, not joined into the SQL text.
                .Parameters.AddWithValue("@OrderID", g_guidPurchaseOrderID)
            End With

            dapSelect = New SqlCeDataAdapter(cmdSelect)
            dapSelect.Fill(dsScan, "dsData")

            ' Even an empty result is bound, so the rows of a previous order are cleared.
            ' Disabling the grid keeps dgStock_Click from reading a row that does not exist.
            If dsScan.Tables("dsData").Rows.Count = 0 Then
                dgStock.Enabled = False
                DisplayDataGrid(dsScan)

                Exit Sub
            Else
                If dgStock.Enabled = False Then dgStock.Enabled = True
                DisplayDataGrid(dsScan)
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' The adapter and command are disposed in every case. The shared connection stays
            ' open.
            If Not dapSelect Is Nothing Then dapSelect.Dispose()
            If Not cmdSelect Is Nothing Then cmdSelect.Dispose()
        End Try

    End Sub
#End Region

#Region " dgStock_Click "
    ''' <summary>
    ''' Choosing a row by hand selects the item for the Save and Add buttons. The code reads cell 0
    ''' as the description, cell 4 as the hidden product code and cell 1 as the ordered quantity, in
    ''' the column-style order set in DisplayDataGrid.
    ''' </summary>
    Private Sub dgStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgStock.Click
        Dim intCurrentRow As Integer

        intCurrentRow = dgStock.CurrentRowIndex
        lblDescription.Text = dgStock.Item(intCurrentRow, 0)
        m_strProductCode = dgStock.Item(intCurrentRow, 4)
        lblQty.Text = dgStock.Item(intCurrentRow, 1)

        txtProductLevel.Focus()
    End Sub
#End Region

#Region " GetLastScanned() "

    ''' <summary>
    ''' Returns the most recent logged barcode, reduced to a 12-character product key in the same
    ''' way ProcessBarcodeRead reduces a fresh scan.
    ''' </summary>
    Private Function GetLastScanned() As String
        Dim strCode As String = ""
        Dim drResults As DataRow()

        ' An empty filter sorted by Datetime descending puts the newest scan first. The seeded
        ' "N/A" row means at least one row is always returned.
        drResults = m_dsScannedItem.Tables(0).Select("", "Datetime DESC")
        For intCount As Integer = 0 To drResults.Length - 1
            strCode = drResults(0).Item("Code").ToString
            Exit For
        Next

        ' Codes of 13 characters or fewer are cut to their first 12. A 13-digit EAN therefore
        ' loses its last digit, and the short "N/A" seed stays "N/A".
        If strCode.Length <= 13 Then
            strCode = Microsoft.VisualBasic.Left(strCode, 12)
        ElseIf strCode.Length > 13 And strCode.Length < 34 Then
            Dim bolIsGSCode As Boolean
            strCode = clsGS1.GetGTinCode(strCode, bolIsGSCode, 12)
        Else
            Dim bolIsGSCode As Boolean
            strCode = clsGS1.GetGTinCode(strCode, bolIsGSCode, 12)
        End If

        Return strCode
    End Function

#End Region

#Region " ProcessBarcodeRead() "
    ''' <summary>
    ''' Barcodes are sorted by length. Up to 13 characters is treated as a plain EAN. From 14 to 33
    ''' characters, the GTIN is extracted. At 34 characters or more, the code is first checked
    ''' against the scan log, then its GTIN and possibly a weight are extracted. Only that last
    ''' group is tested for duplicates.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Dim bolIsGsCode As Boolean
        Dim strEanCode As String
        Dim decWeight As Decimal = 0
        Dim drTemp As DataRow() = Nothing
        Dim strScannedCode As String = ""
        Dim dtFrom As Date

        Try
            If strData.Length <= 13 Then
                strEanCode = Microsoft.VisualBasic.Left(strData, 12)
                strScannedCode = strData
            ElseIf strData.Length > 13 And strData.Length < 34 Then
                strEanCode = clsGS1.GetGTinCode(strData, bolIsGsCode, 12)
                strScannedCode = strData
            Else
                ' Single quotes are doubled so that the barcode is a valid string literal in the
                ' DataTable filter expression.
                drTemp = m_dsScannedItem.Tables(0).Select("Code = '" & Replace(strData.ToString, "'", "''") & "'")
                If drTemp Is Nothing Then
                    MessageBox.Show(strData.ToString & vbCrLf & "Barcode already scanned.")
                    Exit Sub
                ElseIf drTemp.Count > 0 Then
                    MessageBox.Show(strData.ToString & vbCrLf & "Barcode already scanned.")
                    Exit Sub
                End If

                strEanCode = clsGS1.GetGTinCode(strData, bolIsGsCode, 12)

                strScannedCode = strData
                ' When strIgnorPrefix is set, a weight is always taken from a long barcode,
                ' whatever the GTIN extraction reported.
                If strIgnorPrefix Then bolIsGsCode = True
                If bolIsGsCode Then
                    decWeight = clsGS1.GetWeight(strData)
                Else
                    decWeight = 0
                End If
            End If

            Dim strBarcodeCode As String = ""
            Dim strBarcodeDesc As String = ""
            Dim strProductCode As String = Trim(Replace(lblDescription.Text, "Desc: ", ""))
            Dim strEandCode As String = ""
            Dim strBatch As String = ""

            ' m_strProductCode is cleared and then passed to the lookup along with strBarcodeDesc.
            ' The values they hold after the call drive the rest of this method.
            m_strProductCode = ""
            If clsCEProducts.CheckEANCode(m_SQLCEConnection, strEanCode, m_strProductCode, strBarcodeDesc) Then

                ' From here on, strEanCode holds the lookup's second result, not the 12-character
                ' key. That value is used for the description, for lblCode and as the stock
                ' product code.
                strEanCode = strBarcodeDesc

                ' An empty label is replaced with -1, so the lookup always gets a key.
                If String.IsNullOrEmpty(lblCode.Text) Then lblCode.Text = -1
                strBarcodeCode = clsCEProducts.GetProductCodeByEanCode(m_SQLCEConnection, lblCode.Text)

                ' The product code behind the label still showing the previous item is compared
                ' with the new scan's product code. When they differ and the boxes hold numbers,
                ' the previous item's entered values are saved before the form moves on.
                If Not strBarcodeCode = m_strProductCode Then
                    'Save the previously scanned item.
                    If Not IsNumeric(txtProductLevel.Text) Or Not IsNumeric(txtProductWeight.Text) Then
                    Else
                        SaveOrder(strBarcodeCode, txtProductLevel.Text, txtProductWeight.Text)
                    End If
                End If

                Dim dsDetail As DataSet
                ' The scanned product must be a line of this purchase order. If it is not, nothing
                ' is written and the operator is told.
                dsDetail = clsCEPurchaseOrder.GetRecordInOrder(m_SQLCEConnection, g_guidPurchaseOrderID, m_strProductCode)
                If dsDetail.Tables(0).Rows.Count > 0 Then
                    'Valid item
                    lblDescription.Text = clsCEProducts.GetDescription(m_SQLCEConnection, strEanCode)
                    lblQty.Text = dsDetail.Tables(0).Rows(0).Item("OrderDetailsQTY")
                    lblCode.Text = strEanCode

                    ' Only the visible rows are searched, so a matching row scrolled out of view
                    ' is not selected.
                    For intCount As Integer = 0 To dgStock.VisibleRowCount - 1
                        If dgStock.Item(intCount, 4) = m_strProductCode Then
                            dgStock.Select(intCount)
                            dgStock.Refresh()
                            Exit For
                        End If
                    Next

                    ' Each scan counts as one unit, with the weight taken from the barcode, or
                    ' zero.
                    txtProductLevel.Text = 1
                    txtProductWeight.Text = decWeight

                    ' The UI is given time to repaint the new values before the batch dialog may
                    ' open.
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(100)

                    Dim strDate As String

                    ' A date taken from the barcode is used only when the returned tag is "17".
                    ' Any other tag discards it.
                    strDate = clsGS1.GetDate(strData, strEandCode)
                    If strEandCode <> "17" Then strDate = ""

                    ' With no usable date in the barcode, a batch already in the box is reused.
                    ' This is how one batch carries over across scans until it is cleared.
                    If Not String.IsNullOrEmpty(txtBatch.Text) And String.IsNullOrEmpty(strDate) Then strDate = txtBatch.Text

                    ' When no date or batch is available, the operator is asked for one; if none
                    ' is given, today's date in yyyyMMdd form is used. The stock date is rebuilt
                    ' from characters 7-8, 5-6 and 1-4 as dd/MM/yyyy, so the batch must be in
                    ' yyyyMMdd form for CDate to parse it.
                    If String.IsNullOrEmpty(strDate) Then
                        Dim frm As New frmBatchNumberEntry
                        frm.ShowDialog()
                        frm.Dispose()

                        If String.IsNullOrEmpty(g_strBatchNumber) Then
                            strBatch = Format(Now(), "yyyyMMdd")
                        Else
                            strBatch = g_strBatchNumber
                        End If
                        txtBatch.Text = strBatch
                        dtFrom = CDate(Mid(strBatch, 7, 2) & "/" & Mid(strBatch, 5, 2) & "/" & Mid(strBatch, 1, 4))
                    Else
                        ' A 6-character date is read as YYMMDD and an 8-character date as
                        ' YYYYMMDD. Both are rearranged to day/month/year before CDate parses
                        ' them. Any other length falls back to today. The batch is then rewritten
                        ' as yyyyMMdd.
                        Select Case strDate.Length
                            Case 6
                                strDate = Mid(strDate, 5, 2) & "/" & Mid(strDate, 3, 2) & "/" & Mid(strDate, 1, 2)
                            Case 8
                                strDate = Mid(strDate, 7, 2) & "/" & Mid(strDate, 5, 2) & "/" & Mid(strDate, 1, 4)
                            Case Else
                                strDate = Format(Now, "dd/MM/yyyy")
                        End Select

                        dtFrom = CDate(strDate)
                        strBatch = Format(dtFrom, "yyyyMMdd")
                    End If

                    ' The stock row is written with quantity 1 before SaveScan adds this scan to
                    ' the order line's totals.
                    SaveScannedItems(strScannedCode, strEanCode, strBatch, dtFrom, 1, decWeight)

                    SaveScan()
                Else
                    MessageBox.Show("Item just scanned is not in this order. See your supervisor.")
                End If
            Else
                ' The product lookup failed: the barcode is not in the local product table.
                MessageBox.Show("Barcode scanned is not in database. Upload lookup data and try again.")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub
#End Region

#Region " Not used "

    ''' <summary>
    ''' Selects the first visible row whose description matches the given text.
    ''' </summary>
    Private Sub GetScannedItem(ByVal strProductDesc As String)
        Try
            Dim intCount As Integer
            For intCount = 0 To dgStock.VisibleRowCount - 1
                If CStr(dgStock.Item(intCount, 0)) = strProductDesc Then
                    Exit For
                End If
            Next

            dgStock.Select(intCount)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

#Region " SaveScan() "
    ''' <summary>
    ''' Turns the single scanned or typed quantity and weight into new received totals for the line
    ''' and saves them. It is used by the scan handler and the Add button.
    ''' </summary>
    Private Sub SaveScan()
        Dim strProductCode As String = Trim(Replace(lblDescription.Text, "Desc: ", ""))
        Dim strEanCode As String
        Dim dsDetail As DataSet

        ' Only emptiness is tested here. Text that is not numeric would fail later, in the
        ' addition or in SaveOrder.
        If String.IsNullOrEmpty(txtProductLevel.Text) Or String.IsNullOrEmpty(txtProductWeight.Text) Then
            MessageBox.Show("Qty and Wgt have to be numeric. Check your values", "Incorrect Data Format", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        If String.IsNullOrEmpty(lblCode.Text) Then lblCode.Text = -1
        strEanCode = clsCEProducts.GetProductCodeByEanCode(m_SQLCEConnection, lblCode.Text)

        dsDetail = clsCEPurchaseOrder.GetRecordInOrder(m_SQLCEConnection, g_guidPurchaseOrderID, m_strProductCode)
        ' The order line's stored received figures are added to the text-box values through
        ' late-bound +. A numeric received quantity of 4 plus a box value of "1" gives 5. The
        ' boxes then hold the running totals, which SaveOrder writes.
        If dsDetail.Tables(0).Rows.Count > 0 Then
            'Valid item

            txtProductLevel.Text = dsDetail.Tables(0).Rows(0).Item("OrderDetailsQTYReceived") + txtProductLevel.Text
            txtProductWeight.Text = dsDetail.Tables(0).Rows(0).Item("OrderDetailsQTYWeightReceived") + txtProductWeight.Text
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)

            SaveOrder(m_strProductCode, txtProductLevel.Text, txtProductWeight.Text)
        End If
    End Sub
#End Region

#Region " btnAdd_Click() "
    ''' <summary>
    ''' Adds a manually entered quantity and weight for the current item to its received totals.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        SaveScan()
    End Sub
#End Region

#Region " txtBatch_GotFocus() "
    ''' <summary>
    ''' The soft keyboard is shown only while the batch box has focus.
    ''' </summary>
    Private Sub txtBatch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBatch.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtBatch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBatch.LostFocus
        InputPanel1.Enabled = False
    End Sub
#End Region

End Class
