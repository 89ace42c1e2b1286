' Runs a handheld delivery check for one purchase order. The scanner passes each barcode to
' ProcessBarcodeRead, which resolves it to a product in the local SQL Server CE database and
' raises the received quantity and weight on the matching order line, or adds a new line. It then
' rebinds the grid of order lines. The order comes from g_guidPurchaseOrderID and the connection
' from strConnectionStringCE, both held outside this class. Long GS1 labels are remembered in an
' in-memory table so the same label is refused if scanned twice while the form is open, and Load
' must build that table before it enables the scanner.
Imports System.Data.SqlServerCe
Imports System.Text.RegularExpressions

Public Class frmCheckDeliveryDetail
    ''' <summary>
    ''' Declared WithEvents so m_sdScanner_ScanData is wired to it. It is created and enabled in
    ''' Load, and disposed and cleared in Closing.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice
    ''' <summary>
    ''' Holds a single table of barcodes accepted while this form is open. It lives only in memory
    ''' and is lost when the form closes.
    ''' </summary>
    Private m_dsScannedItem As DataSet

#Region "Data Capture"

#Region "Private functions"
    ''''--------------------------------------------------------
    ''''' <summary>
    ''''' Create the datatable to store all the items that 
    ''''' have been scanned.
    ''''' </summary>
    ''''' <remarks></remarks>
    ''''--------------------------------------------------------
    Private Sub CreateScannedItems()
        'Create a new dataset first...
        m_dsScannedItem = New DataSet()

        'Construct a new datatable with the columns in...
        Dim objScannedItemDT As New DataTable
        Dim objCodeCol As New DataColumn("Code", Type.GetType("System.String"))
        Dim objDateTimeCol As New DataColumn("Datetime", Type.GetType("System.DateTime"))

        objScannedItemDT.Columns.Add(objCodeCol)
        objScannedItemDT.Columns.Add(objDateTimeCol)

        'Create a first dummy row to init the table...
        Dim objFirstRow As DataRow
        ' The placeholder row means the table is never empty. Its code "N/A" cannot match the
        ' 34-character-or-longer labels, which are the only scans checked for duplicates.
        objFirstRow = objScannedItemDT.NewRow()
        objFirstRow("Code") = "N/A"
        objFirstRow("Datetime") = Now()
        objScannedItemDT.Rows.Add(objFirstRow)

        m_dsScannedItem.Tables.Add(objScannedItemDT)
    End Sub

    ''''--------------------------------------------------------
    ''''' <summary>
    ''''' Save the scanned items into the db
    ''''' </summary>
    ''''' <remarks></remarks>
    ''''--------------------------------------------------------
    Private Sub SaveScannedItems(ByVal strBarcode As String)
        ' Appends to the in-memory table only; nothing here writes to the database. Scans of 13
        ' characters or fewer arrive here with an empty string, so only label scans leave a real
        ' code behind.
        Dim newrowScanneditem As DataRow
        newrowScanneditem = m_dsScannedItem.Tables(0).NewRow
        newrowScanneditem("Code") = CStr(strBarcode)
        newrowScanneditem("Datetime") = Now()
        m_dsScannedItem.Tables(0).Rows.Add(newrowScanneditem)
    End Sub
#End Region

    Public Sub DisplayDataGrid(ByVal ImportDataSet As System.Data.DataSet)
        Try
            ' Expects table style 0 to already hold at least five column styles. If it does not,
            ' the indexing throws and the catch shows the message.
            Me.dgStock.DataSource = ImportDataSet.Tables("dsData")
            Me.dgStock.TableStyles(0).MappingName = "dsData"

            'Product
            Me.dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "ProductDescription"
            Me.dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Product"
            ' Widths scale with sngScreenFactor; for example, a factor of 2 makes the product
            ' column 180 wide.
            Me.dgStock.TableStyles(0).GridColumnStyles(0).Width = 90 * sngScreenFactor

            'Qty
            Me.dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "OrderDetailsQTY"
            Me.dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Qty"
            Me.dgStock.TableStyles(0).GridColumnStyles(1).Width = 30 * sngScreenFactor

            'Rc'd Q
            Me.dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "OrderDetailsQTYReceived"
            Me.dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Rc'd Q"
            Me.dgStock.TableStyles(0).GridColumnStyles(2).Width = 40 * sngScreenFactor

            'Rc'd W
            Me.dgStock.TableStyles(0).GridColumnStyles(3).MappingName = "OrderDetailsQTYWeightReceived"
            Me.dgStock.TableStyles(0).GridColumnStyles(3).HeaderText = "Rc'd W"
            Me.dgStock.TableStyles(0).GridColumnStyles(3).Width = 40 * sngScreenFactor

            'Product Code
            Me.dgStock.TableStyles(0).GridColumnStyles(4).MappingName = "ProductCode"
            Me.dgStock.TableStyles(0).GridColumnStyles(4).HeaderText = ""
            ' Zero width hides the product code while keeping it as the fifth grid column.
            Me.dgStock.TableStyles(0).GridColumnStyles(4).Width = 0

        Catch ex As Exception
            ' Exceptions with an empty message are swallowed without any prompt, as in the other
            ' handlers.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub RefreshDataGrid()
        Dim myDataSet As New DataSet
        Dim myCmd As SqlCeCommand
        Dim myAdapter As SqlCeDataAdapter

        Try
            ' Lists the current order's lines with the newest OrderDetailDate first, then by
            ' product code. The grid maps columns by name, so the select order does not matter.
            Dim strSQL As String = "SELECT OrderDetail.ProductCode, Products.ProductDescription, " & _
                                    "OrderDetail.OrderDetailsQTY, OrderDetail.OrderDetailsQTYReceived, " & _
                                    "OrderDetail.OrderDetailsQTYWeightReceived " & _
                                    "FROM OrderDetail INNER JOIN Products " & _
                                    "ON OrderDetail.ProductCode = Products.ProductCode " & _
                                    "WHERE (OrderDetail.OrderID = @OrderID) " & _
                                    "ORDER BY OrderDetail.OrderDetailDate DESC, OrderDetail.ProductCode"

            Using Scope As New SqlCeConnection(strConnectionStringCE)
                Scope.Open()

                myCmd = New SqlCeCommand(strSQL, Scope)
                With myCmd
                    ' The order ID is bound as a parameter rather than spliced into the SQL text.
                    .Parameters.AddWithValue("@OrderID", g_guidPurchaseOrderID)
                End With

                myAdapter = New SqlCeDataAdapter(myCmd)
                myAdapter.Fill(myDataSet, "dsData")

                Scope.Close()
            End Using

            ' An empty result still goes to DisplayDataGrid so no stale rows remain. Disabling the
            ' grid also stops dgStock_Click from firing on an empty grid.
            If myDataSet.Tables("dsData").Rows.Count = 0 Then
                Me.dgStock.Enabled = False
                DisplayDataGrid(myDataSet)
            Else
                If Me.dgStock.Enabled = False Then
                    Me.dgStock.Enabled = True
                End If
                DisplayDataGrid(myDataSet)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub dgStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgStock.Click
        ' Indexes 0 and 1 are the description and ordered-quantity columns set up in
        ' DisplayDataGrid.
        Dim intSelectedRow As Integer = Me.dgStock.CurrentRowIndex

        Me.lblDescription.Text = CStr(Me.dgStock.Item(intSelectedRow, 0))
        Dim objValue As Object = Me.dgStock.Item(intSelectedRow, 4)
        Me.lblQty.Text = CStr(Me.dgStock.Item(intSelectedRow, 1))
        ' Moves focus to the received-quantity box so the user can type a count for the selected
        ' line.
        Me.txtProductLevel.Focus()

    End Sub

    Private Sub ProcessBarcodeRead(ByVal strScannedData As String)
        Dim booSSCC As Boolean
        Dim decWgt As Decimal
        Dim dsOrder As DataSet
        Dim strProductCode As Object
        Dim drCheckScanned() As DataRow = Nothing
        Dim strProductEANCode As String = ""
        Dim strBarcode, strCode As String, _
            strEANCode As String = "", _
            strProductDescription As String

        Try
            ' Blocks further scans while this one runs. The Finally re-enables the scanner on
            ' every exit, including the duplicate-barcode Exit Sub paths.
            m_sdScanner.Enabled = False 'Disable while processing event

            strBarcode = ""

            ' Length picks the barcode kind: 13 characters or fewer is a product code, 14 to 33 is
            ' a GS1 label, and 34 or more is a label that also carries weight and is checked for
            ' duplicates.
            If strScannedData.Length <= 13 Then
                'Check for codabar...
                'Take the first 6 digits only.
                If CDbl(Mid(strScannedData, 1, 1)) = 9 Then
                    strCode = Microsoft.VisualBasic.Left(strScannedData, 12)
                Else
                    strCode = Microsoft.VisualBasic.Left(strScannedData, 6)
                    strCode = clsCEProducts.GetProductCode(strCode)
                End If
            ElseIf strScannedData.Length > 13 And strScannedData.Length < 34 Then
                'SSCC - Label
                strCode = clsGS1.GetGTinCode(strScannedData, booSSCC, 12)
                strBarcode = strScannedData
            Else
                ' Quotes are doubled so the scanned text cannot break the filter expression. With
                ' no wildcard characters in the barcode, LIKE acts as an exact match.
                drCheckScanned = m_dsScannedItem.Tables(0).Select("Code LIKE '" & strScannedData.ToString.Replace("'", "''") & "'")

                If drCheckScanned Is Nothing Then
                    MessageBox.Show(strScannedData.ToString & vbCr & vbLf & "Barcode already scanned.")
                    Exit Sub
                End If


                If drCheckScanned.Count > 0 Then
                    MessageBox.Show(strScannedData.ToString & vbCr & vbLf & "Barcode already scanned.")
                    Exit Sub
                End If

                'SSCC - Label
                strCode = clsGS1.GetGTinCode(strScannedData, booSSCC, 12)
                strBarcode = strScannedData

                ' strIgnorPrefix forces the weight to be read even when GetGTinCode did not flag
                ' an SSCC.
                If strIgnorPrefix Then booSSCC = True
                If booSSCC Then
                    decWgt = clsGS1.GetWeight(strScannedData)
                Else
                    decWgt = 0
                End If
            End If

            ' Only the 34-or-more branch sets decWgt. Shorter codes leave it at its default of 0
            ' and add no weight.
            strEANCode = ""
            strProductDescription = ""
            strProductDescription = Trim(Replace(Me.lblDescription.Text, "Desc: ", "")) 'Store for comparison
            strProductCode = ""

            Using Scope As New SqlCeConnection(strConnectionStringCE)
                Scope.Open()

                ' On success, strCode is replaced by strEANCode before the order lookup, the
                ' description lookup and the label updates.
                If clsCEProducts.CheckEANCode(Scope, strCode, strProductCode, strEANCode) Then
                    'Change the code to the right product code so that
                    'the system can assign a location to it.
                    strCode = strEANCode

                    If String.IsNullOrEmpty(Me.lblCode.Text) Then Me.lblCode.Text = -1

                    dsOrder = clsCEPurchaseOrder.GetRecordInOrder(Scope, g_guidPurchaseOrderID, strProductCode)

                    If dsOrder.Tables(0).Rows.Count > 0 Then
                        Me.lblQty.Text = dsOrder.Tables(0).Rows(0)("OrderDetailsQTY")
                        Me.lblDescription.Text = clsCEProducts.GetDescription(Scope, strCode)
                        Me.lblCode.Text = strCode
                        Application.DoEvents()

                        ' Keeps a running count. If the box is empty and the database shows 4
                        ' received, it becomes 5; otherwise the shown value goes up by one.
                        ' SaveOrder clears the boxes after an update, so the next scan reseeds
                        ' from the database.
                        If String.IsNullOrEmpty(Me.txtProductLevel.Text) Then
                            Me.txtProductLevel.Text = dsOrder.Tables(0).Rows(0)("OrderDetailsQTYReceived") + 1
                        Else
                            Me.txtProductLevel.Text = CInt(Me.txtProductLevel.Text) + 1
                        End If

                        If String.IsNullOrEmpty(Me.txtProductWeight.Text) Then
                            ' Weight follows the same pattern; for example, 10.5 stored plus a
                            ' 2.25 label gives 12.75.
                            Me.txtProductWeight.Text = dsOrder.Tables(0).Rows(0)("OrderDetailsQTYWeightReceived") + decWgt
                        Else
                            Me.txtProductWeight.Text = CDec(Me.txtProductWeight.Text) + decWgt
                        End If

                        Application.DoEvents()

                        System.Threading.Thread.Sleep(100)

                        ' Passes the new totals, not the increments. The text converts implicitly
                        ' to Decimal, so non-numeric text throws into the catch and nothing is
                        ' saved.
                        SaveOrder(Scope, strProductCode, txtProductLevel.Text, txtProductWeight.Text)
                        SaveScannedItems(strBarcode)
                    Else
                        Me.lblQty.Text = 1
                        Me.lblDescription.Text = clsCEProducts.GetDescription(Scope, strCode)
                        Me.lblCode.Text = strCode

                        Application.DoEvents()

                        ' The product is not on this order, so a new line marked "New Item" is
                        ' inserted with the scanned weight. The grid is then refreshed to show it.
                        clsCEOrderDetail.Insert(Scope, System.Guid.NewGuid, g_guidPurchaseOrderID, strProductCode, 0, 1, "New Item", decWgt, 0, "ea", True, False, False, Now, False)

                        System.Threading.Thread.Sleep(100)
                        SaveScannedItems(strBarcode)

                        RefreshDataGrid()
                        Me.lblMsg.Text = "Item scanned not in order.."
                    End If

                Else
                    MessageBox.Show("Barcode scanned is not in database. Upload lookup data and try again.")
                End If

                Scope.Close()
            End Using
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            m_sdScanner.Enabled = True
        End Try
    End Sub

    Private Sub SaveOrder(ByVal SQLCEConnection As SqlCeConnection, ByVal strProductCode As String, _
                          ByVal decQty As Decimal, ByVal decWgt As Decimal)
        ' When no product code came back, one is looked up using the text in the description
        ' label.
        If String.IsNullOrEmpty(strProductCode) Then strProductCode = clsCEProducts.GetDescription(SQLCEConnection, Me.lblDescription.Text)

        Dim OrderDetailID As Guid = clsCEOrderDetail.CheckProductInOrderDetails(SQLCEConnection, g_guidPurchaseOrderID, strProductCode)

        ' Nothing for a Guid means Guid.Empty. If no line is found, nothing is saved and the boxes
        ' keep their raised values, so the next scan adds to them again.
        If OrderDetailID <> Nothing Then
            Dim strValue As String = clsCEOrderDetail.GetItemType(SQLCEConnection, g_guidPurchaseOrderID, strProductCode)

            clsCEOrderDetail.Update(SQLCEConnection, OrderDetailID, decQty, decWgt)

            RefreshDataGrid()

            Me.txtProductLevel.Text = ""
            Me.txtProductWeight.Text = ""

            Me.lblMsg.Text = "Saved..."
            ' Blocks the UI thread for one second. The scanner stays disabled for that time
            ' because ProcessBarcodeRead only re-enables it afterwards.
            System.Threading.Thread.Sleep(1000)
            Me.lblMsg.Text = ""
        End If
    End Sub

    Private Sub btnComplete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComplete.Click
        Dim ex As Exception

        Try
            'Check if completed...
            'Check first with the main table if everything has been...
            Cursor.Current = Cursors.WaitCursor
            ' Uploads with True and ignores any failure. The Finally closes the form whatever
            ' happens.
            clsSQLServer.UploadReplenishment(g_guidPurchaseOrderID, True)
        Catch ex
            'Do nothing
        Finally
            Cursor.Current = Cursors.Default
            Me.Close()
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim ex As Exception

        Try
            ' Yes uploads with True and No with False. Either way, failures are ignored and the
            ' form closes.
            If MessageBox.Show("Is check complete? Do you want to upload and close order", "Complete Check", _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                'Check first with the main table if everything has been...
                Cursor.Current = Cursors.WaitCursor
                clsSQLServer.UploadReplenishment(g_guidPurchaseOrderID, True)
            Else
                Cursor.Current = Cursors.WaitCursor
                clsSQLServer.UploadReplenishment(g_guidPurchaseOrderID, False)
            End If
        Catch ex
            'Do nothing
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Me.Close()
    End Sub
#End Region

    Private Sub m_sdScanner_ScanData(ByVal sender As System.Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        'Process it...
        Me.ProcessBarcodeRead(e.Barcode)
    End Sub

    Private Sub frmCheckDeliveryDetail_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not m_sdScanner Is Nothing Then
            ' Releases the scanner device. Clearing the field means a second Closing event will
            ' not dispose it again.
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    Private Sub frmCheckDeliveryDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Height = 350
        ' Row height scales with the same screen factor as the column widths.
        SetGridDefaultRowHeight(Me.dgStock, 30 * sngScreenFactor)

        Me.lblPO.Text = "PO No.: " & g_strPONumber
        Me.lblMsg.Text = ""

        ' The grid loads first. The scanned-item table must exist before the scanner is enabled,
        ' because any long-label scan reads m_dsScannedItem.
        RefreshDataGrid()

        CreateScannedItems()

        m_sdScanner = New ScannerDevice(Me)

        m_sdScanner.Enabled = True
    End Sub

End Class
