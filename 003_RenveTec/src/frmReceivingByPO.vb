' Receives stock against one purchase order on a handheld device, both from barcode scans and from
' typed quantities and weights. Load opens a SQL CE connection that stays open for the form's life
' and fills the grid with the order's detail lines for g_guidPurchaseOrderID. It then seeds an
' in-memory list of scanned codes and enables the scanner. Each scan goes through
' ProcessBarcodeRead, which resolves the barcode to a product, checks that the product is on the
' order, and raises the qty and weight boxes. SaveOrder writes those values to the order detail
' and a receive record, then reloads the grid. Closing releases the connection and the scanner.
Imports System.Data.SqlServerCe
Public Class frmReceivingByPO
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Opened in Load before any query runs and closed only in Closing; every data call on this
    ''' form uses it.
    ''' </summary>
    Dim m_SQLCEConnection As SqlCeConnection
    ''' <summary>
    ''' Code of the product being received, set by a grid click or cleared before the EAN lookup in
    ''' ProcessBarcodeRead; Save, Close and Add pass it to SaveOrder.
    ''' </summary>
    Dim m_strProductCode As String
    ''' <summary>
    ''' Holds one table of scanned codes with their times, used for the duplicate check on long
    ''' barcodes and by GetLastScanned.
    ''' </summary>
    Dim m_dsScannedItem As DataSet

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


#End Region

#Region " SmartDeviceScannerSDK Properties & Methods "

    ''' <summary>
    ''' Declared WithEvents so the ScanData handler below is wired once Load creates the device.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

#End Region

    ''' <summary>
    ''' Order matters: the connection must be open before RefreshDataGrid queries it, and the
    ''' scanner is enabled last so no scan arrives before the scanned-items table exists.
    ''' </summary>
    Private Sub frmReceivingByPO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_SQLCEConnection = New SqlCeConnection(strConnectionStringCE)
            m_SQLCEConnection.Open()

            Me.Height = 350
            ' Row height is scaled by sngScreenFactor, the same factor used for the column widths
            ' in DisplayDataGrid.
            SetGridDefaultRowHeight(dgStock, 30 * sngScreenFactor)

            lblSupplier.Text = "Supplier: " & g_strSupplierName
            lblPO.Text = "PO No.: " & g_strPONumber

            lblMsg.Text = ""

            Call RefreshDataGrid()

            ' create scanned Items list
            Call CreateScannedItems()

            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True 'add to process data from scanner

        Catch ex As Exception
            ' Exceptions with an empty message are swallowed without a prompt.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns off the input panel, then releases the shared connection and the scanner; the scanner
    ''' field is set to Nothing so it is not disposed twice.
    ''' </summary>
    Private Sub frmReceivingByPO_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        InputPanel1.Enabled = False
        m_SQLCEConnection.Close()
        m_SQLCEConnection.Dispose()
        If Not (Me.m_sdScanner Is Nothing) Then
            Me.m_sdScanner.Dispose()
            Me.m_sdScanner = Nothing
        End If
    End Sub

#Region " Sample ScannerDevice.ScanData Event Handler "

    ''' <summary>
    ''' Hands the raw barcode text to ProcessBarcodeRead, which does all lookup and validation.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ProcessBarcodeRead(e.Barcode)
    End Sub

#End Region

#Region "CreateScannedItems"
    ''' <summary>
    ''' Builds a table with Code and Datetime columns and seeds it with an "N/A" row, so the table
    ''' is never empty and GetLastScanned returns "N/A" before any real scan.
    ''' </summary>
    Private Sub CreateScannedItems()
        m_dsScannedItem = New DataSet
        Dim dtScannedItems As DataTable
        Dim drScannedRow As DataRow
        Dim dcScannedItems As DataColumn
        Dim dcScannedDatetime As DataColumn

        dtScannedItems = New DataTable
        dcScannedItems = New DataColumn("Code", Type.GetType("System.String"))
        dcScannedDatetime = New DataColumn("Datetime", Type.GetType("System.DateTime"))
        dtScannedItems.Columns.Add(dcScannedItems)
        dtScannedItems.Columns.Add(dcScannedDatetime)

        drScannedRow = dtScannedItems.NewRow
        drScannedRow("Code") = "N/A"
        drScannedRow("Datetime") = Now
        dtScannedItems.Rows.Add(drScannedRow)

        m_dsScannedItem.Tables.Add(dtScannedItems)
    End Sub
#End Region

#Region "SaveScannedItems"
    ''' <summary>
    ''' Appends a code with the current time; because GetLastScanned sorts by Datetime descending,
    ''' the most recent row added is the one it returns.
    ''' </summary>
    Private Sub SaveScannedItems(ByVal strBarcode As String)
        Dim drScannedRow As DataRow
        drScannedRow = m_dsScannedItem.Tables(0).NewRow
        drScannedRow("Code") = strBarcode
        drScannedRow("Datetime") = Now

        m_dsScannedItem.Tables(0).Rows.Add(drScannedRow)

    End Sub
#End Region

#Region "SaveOrder"
    ''' <summary>
    ''' Writes received qty and weight only when the product has a detail line on the current order;
    ''' otherwise nothing is saved and the boxes keep their values.
    ''' </summary>
    Private Sub SaveOrder(ByVal strProductCode As String, ByVal decQty As Decimal, ByVal decWgt As Decimal)
        ' With no code given, the code is taken from clsCEProducts.GetDescription applied to the
        ' description label text.
        If String.IsNullOrEmpty(strProductCode) Then
            strProductCode = clsCEProducts.GetDescription(m_SQLCEConnection, lblDescription.Text)
        End If

        Dim guidCurrentPurchaseOrderDetailID As Guid
        Dim strItemType As String

        'Find detail ID
        guidCurrentPurchaseOrderDetailID = clsCEOrderDetail.CheckProductInOrderDetails(m_SQLCEConnection, g_guidPurchaseOrderID, strProductCode)
        ' Comparing with Nothing tests for Guid.Empty, the value meaning no matching detail line.
        If guidCurrentPurchaseOrderDetailID <> Nothing Then
            'Find Item Type
            strItemType = clsCEOrderDetail.GetItemType(m_SQLCEConnection, g_guidPurchaseOrderID, strProductCode)

            'Update Received Qty & Received Wgt
            clsCEOrderDetail.Update(m_SQLCEConnection, guidCurrentPurchaseOrderDetailID, decQty, decWgt)

            'Insert Received Qty & Received Wgt to ReceiveOrder table
            clsCEReceiveOrder.Insert(m_SQLCEConnection, Guid.NewGuid, g_guidPurchaseOrderID, Now, strProductCode, decQty, decWgt, "", Now, strItemType, CStr(intCurrentOperator) & ":Saved")

            'reset the grid
            Call RefreshDataGrid()

            'initialize the values to zero
            txtProductLevel.Text = ""
            ' Clearing both boxes makes the next scan restart its counts from the received totals
            ' in the database.
            txtProductWeight.Text = ""
            lblMsg.Text = "Saved..."
            ' Blocks the UI thread for one second before the message is cleared.
            System.Threading.Thread.Sleep(1000)
            lblMsg.Text = ""
        End If

    End Sub
#End Region

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Both boxes are checked, so a blank weight blocks saving even when qty is filled.
        If Not IsNumeric(txtProductLevel.Text) Or Not IsNumeric(txtProductWeight.Text) Then
            MessageBox.Show("Qty and Wgt have to be numeric. Check your values", "Incorrect Data Format", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Call SaveOrder(m_strProductCode, CDec(txtProductLevel.Text), CDec(txtProductWeight.Text))
    End Sub

    ''' <summary>
    ''' Silently saves any pending numeric values, then offers to sync with the server before
    ''' closing.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim guidReceiveOrderID As Guid
        Try
            ' The empty Then branch means the save happens only when both boxes are numeric;
            ' otherwise the values are dropped without a prompt.
            If Not IsNumeric(txtProductLevel.Text) Or Not IsNumeric(txtProductWeight.Text) Then
            Else
                Call SaveOrder(m_strProductCode, CDec(txtProductLevel.Text), CDec(txtProductWeight.Text))
            End If

            Dim strMsg As DialogResult = MessageBox.Show("Do you want to upload data now?", "Uploading Data", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If strMsg = DialogResult.Yes Then  '-----start upload/download data---------------------------------------------------
                Cursor.Current = Cursors.WaitCursor
                lblMsg.Text = "Please wait..."
                ' Lets the wait message paint before the blocking upload and download calls.
                Application.DoEvents() ' complete the message display before to 

                clsSQLServer.UploadPurchaseOrderReceived()
                clsSQLServer.DownloadPurchaseOrders("%", False)
                clsSQLServer.DownloadOrderItems(guidReceiveOrderID, False)

                '----end upload/download data-------------------------------------------------------
            End If
            ' Only reached without an exception; a sync error is swallowed and the form stays
            ' open.
            Me.Close()
        Catch ex As Exception
            ' skip error with Sync data
        Finally
            ' Restores the cursor whether or not the sync succeeded.
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Binds the "dsData" table and remaps the first five column styles of table style 0 to the
    ''' query's columns, so the grid must already have one table style with at least five column
    ''' styles.
    ''' </summary>
    Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)
        Try
            'Load up the data set into the data column.
            dgStock.DataSource = ImportDataSet.Tables("dsData")

            'Sets up the Grid's mapping name
            dgStock.TableStyles.Item(0).MappingName = "dsData"

            'Sets up the coloum in the grid and sets it's starting values.
            'This if for the  far left column
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(0).MappingName = "ProductDescription"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(0).HeaderText = "Product"
            ' Widths are in base pixels scaled by sngScreenFactor.
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(0).Width = 90 * sngScreenFactor

            'Sets up the coloum in the grid and sets it's starting values.
            'This if for the  far left column - right of the first column
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(1).MappingName = "OrderDetailsQTY"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(1).HeaderText = "Qty"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(1).Width = 30 * sngScreenFactor

            dgStock.TableStyles.Item(0).GridColumnStyles.Item(2).MappingName = "OrderDetailsQTYReceived"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(2).HeaderText = "Rc'd Q"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(2).Width = 40 * sngScreenFactor

            dgStock.TableStyles.Item(0).GridColumnStyles.Item(3).MappingName = "OrderDetailsQTYWeightReceived"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(3).HeaderText = "Rc'd W"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(3).Width = 40 * sngScreenFactor

            dgStock.TableStyles.Item(0).GridColumnStyles.Item(4).MappingName = "ProductCode"
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(4).HeaderText = ""
            ' Width 0 hides ProductCode while keeping it in column 4, where dgStock_Click reads
            ' it.
            dgStock.TableStyles.Item(0).GridColumnStyles.Item(4).Width = 0

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the current order's lines into a new DataSet on each call, joined to Products for
    ''' the description and sorted by ProductCode.
    ''' </summary>
    Private Sub RefreshDataGrid()
        Dim dsDataWindow As New DataSet
        Dim p_strSqlQuery As String
        Dim cmdOrderDetail As SqlCeCommand = Nothing
        Dim daOrderDetail As SqlCeDataAdapter = Nothing
        Try
            p_strSqlQuery = "SELECT OrderDetail.ProductCode, Products.ProductDescription, OrderDetail.OrderDetailsQTY, OrderDetail.OrderDetailsQTYReceived, OrderDetail.OrderDetailsQTYWeightReceived FROM OrderDetail INNER JOIN Products ON OrderDetail.ProductCode = Products.ProductCode WHERE (OrderDetail.OrderID = @OrderID) ORDER BY OrderDetail.ProductCode"
            cmdOrderDetail = New SqlCeCommand(p_strSqlQuery, m_SQLCEConnection)
            With cmdOrderDetail
                .Parameters.AddWithValue("@OrderID", g_guidPurchaseOrderID)
            End With

            daOrderDetail = New SqlCeDataAdapter(cmdOrderDetail)
            daOrderDetail.Fill(dsDataWindow, "dsData")
            ' With no rows the grid is disabled so it cannot be clicked, but it is still bound so
            ' old rows are cleared.
            If dsDataWindow.Tables("dsData").Rows.Count = 0 Then
                dgStock.Enabled = False
                Call DisplayDataGrid(dsDataWindow)
            Else
                If dgStock.Enabled = False Then
                    dgStock.Enabled = True
                End If
                Call DisplayDataGrid(dsDataWindow)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' Only the adapter and command are disposed; the connection is shared and stays open.
            If Not daOrderDetail Is Nothing Then daOrderDetail.Dispose()
            If Not cmdOrderDetail Is Nothing Then cmdOrderDetail.Dispose()
        End Try

    End Sub

    'Get Qty & Received Qty in the data grid
    Private Sub dgStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgStock.Click
        ' Column indexes follow DisplayDataGrid: 0 is description, 1 ordered qty, 4 the hidden
        ' product code.
        Dim Index As Integer = dgStock.CurrentRowIndex
        lblDescription.Text = dgStock.Item(Index, 0)
        m_strProductCode = dgStock.Item(Index, 4)    'this code used to identify for Save & other functions

        lblQty.Text = dgStock.Item(Index, 1)  'Qty

        txtProductLevel.Focus()
    End Sub

#Region "GetLastScanned"
    ''' <summary>
    ''' Takes the Code of the newest row and normalises it the same way ProcessBarcodeRead does, so
    ''' the two agree on product codes.
    ''' </summary>
    Private Function GetLastScanned() As String
        Dim i As Integer
        Dim drScannedItem() As DataRow
        Dim blnIsGTIN As Boolean
        Dim strBarcode As String = ""

        ' An empty filter selects all rows; the sort puts the latest scan at index 0, the only row
        ' the loop keeps.
        drScannedItem = m_dsScannedItem.Tables(0).Select("", "Datetime DESC")

        For i = 0 To drScannedItem.Length - 1
            If i = 0 Then
                strBarcode = drScannedItem(i)("Code").ToString
            Else

            End If
        Next

        ' Codes of 13 characters or fewer keep their first 12, e.g. "1234567890123" becomes
        ' "123456789012"; longer codes go through clsGS1.GetGTinCode.
        If strBarcode.Length <= 13 Then
            strBarcode = Strings.Left(strBarcode, 12)
        ElseIf strBarcode.Length > 13 And strBarcode.Length < 34 Then
            strBarcode = clsGS1.GetGTinCode(strBarcode, blnIsGTIN, 12)

        Else
            strBarcode = clsGS1.GetGTinCode(strBarcode, blnIsGTIN, 12)
        End If

        Return strBarcode

    End Function
#End Region

    ''' <summary>
    ''' Sorts barcodes into three length bands, maps the result to a product, checks it is on the
    ''' order, and adds one unit and any encoded weight to the entry boxes.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Dim blnGS1 As Boolean
        Dim decWeight As Decimal
        Dim strScannedItem As String = ""
        Dim drScannedItem() As DataRow = Nothing
        Dim strProductCodeEAN As String
        Dim dsSPurchaseOrder As DataSet

        Dim strLastBarcode As String = ""

        Try
            ' Short codes keep their first 12 characters, carry no weight, and leave
            ' strScannedItem empty.
            If strData.Length <= 13 Then
                strProductCodeEAN = Strings.Left(strData, 12)
            ElseIf strData.Length > 13 And strData.Length < 34 Then
                strProductCodeEAN = clsGS1.GetGTinCode(strData, blnGS1, 12)
                strScannedItem = strData
            Else
                ' Codes of 34 or more characters are checked against earlier scans; single quotes
                ' are doubled so the value cannot break the Select filter expression.
                drScannedItem = m_dsScannedItem.Tables(0).Select("Code = '" & strData.ToString.Replace("'", "''") & "'")
                If drScannedItem Is Nothing Then
                    MessageBox.Show(strData.ToString & vbCrLf & "Barcode already scanned.")
                    Exit Sub
                End If

                If drScannedItem.Count > 0 Then
                    MessageBox.Show(strData.ToString & vbCrLf & "Barcode already scanned.")
                    Exit Sub
                End If

                strProductCodeEAN = clsGS1.GetGTinCode(strData, blnGS1, 12)
                strScannedItem = strData

                ' When strIgnorPrefix is set, the weight is parsed even if GetGTinCode did not
                ' flag the code as GS1.
                If strIgnorPrefix = True Then
                    blnGS1 = True
                End If

                If blnGS1 = True Then
                    decWeight = clsGS1.GetWeight(strData)

                Else
                    decWeight = 0
                End If

            End If

            Dim strDescription As String
            Dim guidProductID As String
            Dim strProductCode As String = ""

            guidProductID = ""
            strDescription = Trim(Replace(lblDescription.Text, "Desc: ", ""))
            ' Cleared before the lookup so a failed match cannot leave the previous product
            ' selected.
            m_strProductCode = ""
            If clsCEProducts.CheckEANCode(m_SQLCEConnection, strProductCodeEAN, m_strProductCode, guidProductID) = True Then
                ' From here on strProductCodeEAN holds the product ID, which is used for the
                ' description and stored in lblCode.
                strProductCodeEAN = guidProductID
                ' this may get the wrong products with the same EAN >> need work around, but rare case to happen, may be later.
                If String.IsNullOrEmpty(lblCode.Text) Then
                    ' On the first scan lblCode is empty, so -1 is passed as a placeholder to the
                    ' lookup.
                    lblCode.Text = -1
                End If
                ' lblCode still holds the value saved by the previous successful scan, so this is
                ' the previous product's code.
                strProductCode = clsCEProducts.GetProductCodeByEanCode(m_SQLCEConnection, lblCode.Text)

                ' When the product changes, the pending qty and weight of the previous product are
                ' saved before being overwritten.
                If strProductCode <> m_strProductCode Then
                    If Not IsNumeric(txtProductLevel.Text) Or Not IsNumeric(txtProductWeight.Text) Then
                    Else
                        Call SaveOrder(strProductCode, CDec(txtProductLevel.Text), CDec(txtProductWeight.Text))
                    End If
                End If
                ' to check if the code is in the Purchase Order, also prepare for GBL cose (5 codes for 1 Item).
                dsSPurchaseOrder = clsCEPurchaseOrder.GetRecordInOrder(m_SQLCEConnection, g_guidPurchaseOrderID, m_strProductCode)

                ' Only items with a line on the current order are counted.
                If dsSPurchaseOrder.Tables(0).Rows.Count > 0 Then
                    lblDescription.Text = clsCEProducts.GetDescription(m_SQLCEConnection, strProductCodeEAN)
                    lblQty.Text = dsSPurchaseOrder.Tables(0).Rows(0).Item("OrderDetailsQTY")
                    lblCode.Text = strProductCodeEAN
                    If String.IsNullOrEmpty(txtProductLevel.Text) Then
                        ' An empty box starts from the stored received qty plus one; e.g. 4
                        ' already received gives 5, and the next scan of the same item gives 6.
                        txtProductLevel.Text = dsSPurchaseOrder.Tables(0).Rows(0).Item("OrderDetailsQTYReceived") + 1
                    Else
                        txtProductLevel.Text = CInt(txtProductLevel.Text) + 1
                    End If

                    If String.IsNullOrEmpty(txtProductWeight.Text) Then
                        ' Weight works the same way, e.g. 2.5 received plus a scanned 1.2 gives
                        ' 3.7; nothing is saved here until Save, Close, Add or a scan of another
                        ' product.
                        txtProductWeight.Text = dsSPurchaseOrder.Tables(0).Rows(0).Item("OrderDetailsQTYWeightReceived") + decWeight
                    Else
                        txtProductWeight.Text = CDec(txtProductWeight.Text) + decWeight
                    End If
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                    ' The scan is recorded only after it has been counted; short codes record an
                    ' empty Code.
                    Call SaveScannedItems(strScannedItem)
                Else
                    'Not in Purchase Order so skip it.
                    MessageBox.Show("Item just scanned is not in this order. See your supervisor.")
                    Exit Sub
                End If
            Else
                ' The barcode did not match any product in the local database.
                MessageBox.Show("Barcode scanned is not in database. Upload lookup data and try again.")
                Exit Sub
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub
    ' this will use when scanner type is HHP 
    Private Sub ProcessData(ByVal strBarcodeEAN128 As String)

    End Sub

    ''' <summary>
    ''' Walks the visible rows for a description match and selects the row where the loop stopped.
    ''' </summary>
    Private Sub GetScannedItem(ByVal strProductDesc As String)
        Dim i As Integer

        Try
            For i = 0 To dgStock.VisibleRowCount - 1
                If CStr(dgStock.Item(i, 0)) = strProductDesc Then
                    Exit For
                End If
            Next
            dgStock.Select(i)
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Treats the typed qty and weight as amounts to add to the received totals already stored,
    ''' then saves the sums.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim strDescription As String
        Dim dsSPurchaseOrder As DataSet
        Dim guidCode As Object

        strDescription = Trim(Replace(lblDescription.Text, "Desc: ", ""))
        If Not IsNumeric(txtProductLevel.Text) Or Not IsNumeric(txtProductWeight.Text) Then
            MessageBox.Show("Qty and Wgt have to be numeric. Check your values", "Incorrect Data Format", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        If String.IsNullOrEmpty(lblCode.Text) Then
            lblCode.Text = -1
        End If
        guidCode = clsCEProducts.GetProductCodeByEanCode(m_SQLCEConnection, lblCode.Text)

        dsSPurchaseOrder = clsCEPurchaseOrder.GetRecordInOrder(m_SQLCEConnection, g_guidPurchaseOrderID, m_strProductCode)

        If dsSPurchaseOrder.Tables(0).Rows.Count > 0 Then
            ' The stored total is added to the typed value, e.g. 4 received plus 3 typed gives 7.
            txtProductLevel.Text = dsSPurchaseOrder.Tables(0).Rows(0).Item("OrderDetailsQTYReceived") + txtProductLevel.Text

            txtProductWeight.Text = dsSPurchaseOrder.Tables(0).Rows(0).Item("OrderDetailsQTYWeightReceived") + txtProductWeight.Text


            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            ' Saved only when the selected product is on the order; DoEvents lets the new totals
            ' show first.
            Call SaveOrder(m_strProductCode, CDec(txtProductLevel.Text), CDec(txtProductWeight.Text))
        End If
    End Sub
End Class
