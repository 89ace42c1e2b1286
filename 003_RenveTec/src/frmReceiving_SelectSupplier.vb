' Lets the user pick a supplier from the local SQL CE Suppliers table and lists that supplier's
' purchase orders, oldest first, in a grid. Download syncs received data and that supplier's
' orders with the server and refreshes the grid. Select stores the chosen order in shared globals,
' fetches its received lines and closes the form. Load must fill the supplier list before the grid
' is built, because the grid query filters on the list's selected value. Each grid refresh opens
' and disposes its own connection.
Option Explicit On
Option Strict On

Imports System.Data.SqlServerCe
Imports System.Threading

Public Class frmReceiving_SelectSupplier
Private WithEvents m_sdScanner As ScannerDevice

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Sizes the form and scales grid row height by the screen factor. The supplier list is filled
    ''' before RefreshDataGrid because the grid filters on the list's selected value. The Finally
    ''' block closes only this method's connection.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim SQLCECon As SqlCeConnection

        Try
            SQLCECon = New SqlCeConnection(strConnectionStringCE)

            Me.Height = 350
            SetGridDefaultRowHeight(dg, CType(30 * sngScreenFactor, Integer))
            chkOrderCheck.Visible = False
            chkOrderCheck.Checked = False

            ' When the database file is missing, only a message is shown. The form stays open with
            ' an empty list and grid.
            If System.IO.File.Exists(strSQLCEDatabase) = False Then
                MsgBox("Database not found!" & vbCrLf & "Exit Program ...", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Database Lose")
            Else
                lblMSG.Text = "Select Supplier, then press upload."
                SQLCECon.Open()
                Populate_cmbSupplier(SQLCECon)
                RefreshDataGrid()
            End If

        Catch ex As Exception
            ' An exception with empty message text is silently ignored.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCECon.Close()
            SQLCECon.Dispose()
        End Try

    End Sub

    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click

        Try
            ' The three action buttons are disabled while the sync runs, so a second click cannot
            ' start another sync. Finally re-enables them even when the sync throws.
            btnDownload.Enabled = False
            btnDownloadProduct.Enabled = False
            btnSelect.Enabled = False
            Cursor.Current = Cursors.WaitCursor

            If Len(cmbSupplier.Text) = 0 Then
                MessageBox.Show("You have not select a supplier. Please select a supplier.", "No Supplier Selected")
            Else
                'Upload session to SQL
                lblMSG.Text = "Downloading Supplier PO. Please wait..."
                ' Lets the label repaint before the blocking server calls start.
                Application.DoEvents()
                Cursor.Current = Cursors.WaitCursor

                ' Received quantities are uploaded before this supplier's orders are downloaded
                ' again.
                clsSQLServer.UploadPurchaseOrderReceived()

                clsSQLServer.DownloadPurchaseOrders(cmbSupplier.Text, False)

                Threading.Thread.Sleep(100)

                'Refresh Datagrid
                RefreshDataGrid()

                lblMSG.Text = "Data Synch Complete..."
                Application.DoEvents()

                ' Keeps the completion message visible briefly before the next prompt replaces it.
                Threading.Thread.Sleep(500)

                lblMSG.Text = "Select PO, then press select."
                Application.DoEvents()
            End If

        Catch ex As Exception
            MessageBox.Show("btnUpload_Click - " & ex.Message)
        Finally
            Cursor.Current = Cursors.Default
            btnDownload.Enabled = True
            btnDownloadProduct.Enabled = True
            btnSelect.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Fills a table named "dsData" with this supplier's orders, sorted by order date.
    ''' RefreshDataGrid, DisplayDataGrid and btnDisplay_Click all look up that table name. LIKE with
    ''' a code containing no wildcard characters matches that exact code.
    ''' </summary>
    Private Function GetDataset(ByVal SqlCeConnection As SqlCeConnection, _
                                    ByVal strSupplierCode As String) As DataSet

        Dim Command As SqlCeCommand
        Dim DataAdapter As SqlCeDataAdapter
        Dim dsResult As New DataSet

        Dim strQuery As String = "SELECT PurchaseOrderID, PurchaseOrderNumber" & _
            " FROM PurchaseOrder" & _
            " WHERE SupplierCode LIKE @SupplierCode" & _
            " ORDER BY PurchaseOrderDate"

        Command = New SqlCeCommand(strQuery, SqlCeConnection)
        With Command
            .Parameters.AddWithValue("@SupplierCode", strSupplierCode)
        End With
        DataAdapter = New SqlCeDataAdapter(Command)
        DataAdapter.Fill(dsResult, "dsData")

        Return dsResult

    End Function

    ''' <summary>
    ''' Assumes the grid's first table style already has at least two column styles. Column 0 holds
    ''' the order ID. Its width is 0, so it is hidden, but btnSelect_Click still reads it.
    ''' </summary>
    Private Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)
        Try

            dg.DataSource = ImportDataSet.Tables("dsData")
            dg.TableStyles(0).MappingName = "dsData"

            dg.TableStyles(0).GridColumnStyles(0).MappingName = "PurchaseOrderID"
            dg.TableStyles(0).GridColumnStyles(0).HeaderText = ""
            dg.TableStyles(0).GridColumnStyles(0).Width = 0

            dg.TableStyles(0).GridColumnStyles(1).MappingName = "PurchaseOrderNumber"
            dg.TableStyles(0).GridColumnStyles(1).HeaderText = "PO Number"
            ' For example, a screen factor of 1.5 gives 150 * 1.5 = 225 pixels.
            dg.TableStyles(0).GridColumnStyles(1).Width = CType(150 * sngScreenFactor, Integer)

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Exceptions are rethrown to the calling handler, and the Finally block still closes this
    ''' method's own connection.
    ''' </summary>
    Private Sub RefreshDataGrid()

        Dim ds As DataSet
        Dim SQLCECon As New SqlCeConnection(strConnectionStringCE)

        Try

            SQLCECon.Open()
            ' SelectedValue is the supplier code (ValueMember), not the description shown in the
            ' list.
            ds = GetDataset(SQLCECon, CType(cmbSupplier.SelectedValue, String))

            'Disable the grid if there is no pending order
            If ds.Tables("dsData").Rows.Count = 0 Then
                ' With no orders the grid is disabled, so no row can be picked for Select.
                dg.Enabled = False
            Else
                If dg.Enabled = False Then dg.Enabled = True
            End If

            DisplayDataGrid(ds)

        Catch ex As Exception
            Throw

        Finally

            SQLCECon.Close()
            SQLCECon.Dispose()

        End Try

    End Sub

    Private Sub cmbSupplier_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplier.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The list shows supplier descriptions sorted alphabetically. Each entry's value is the
    ''' supplier code.
    ''' </summary>
    Private Sub Populate_cmbSupplier(ByVal SqlCeConnection As SqlCeConnection)
        Dim Command As SqlCeCommand
        Dim DataAdapter As SqlCeDataAdapter
        Dim SupplierDataSet As New DataSet

        Dim strQueryString As String = "SELECT fldSuppliersCode, fldSuppliersDescription" & _
           " FROM Suppliers" & _
           " ORDER BY fldSuppliersDescription"
        Command = New SqlCeCommand(strQueryString, SqlCeConnection)
        DataAdapter = New SqlCeDataAdapter(Command)
        DataAdapter.Fill(SupplierDataSet, "Supplier")
        cmbSupplier.DataSource = SupplierDataSet.Tables(0)
        cmbSupplier.ValueMember = "fldSuppliersCode"
        cmbSupplier.DisplayMember = "fldSuppliersDescription"
    End Sub

    ''' <summary>
    ''' CurrentRowIndex is -1 when the grid has no current row, so nothing is selected. Column 1 is
    ''' the PO number and column 0 the order Guid. The globals are set before the received lines are
    ''' downloaded and the form closes.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim intPointer As Integer

        intPointer = dg.CurrentRowIndex
        If intPointer < 0 Then Exit Sub
        g_strPONumber = CType(dg.Item(intPointer, 1), String)

        g_guidPurchaseOrderID = CType(dg.Item(intPointer, 0), System.Guid)
        g_strSupplierName = cmbSupplier.Text

        Call clsSQLServer.DownloadPurchaseOrderReceived(g_guidPurchaseOrderID)

        Me.Close()
    End Sub

    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Resets the shared order ID to the default Guid before closing.
        g_guidPurchaseOrderID = CType(Nothing, Guid)
        Me.Close()
    End Sub


    ''' <summary>
    ''' Yes resets product counts and empties ScannedRecords on its own connection. No only updates
    ''' the message. Both answers refresh the grid afterwards.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_sdScanner.Enabled = True
        Try
            Select Case MsgBox("Do you want to do new Order Pick?", MsgBoxStyle.YesNo, "New Order Pick")
                Case MsgBoxResult.Yes
                    ResetProductsCount()
                    Using sqlConnection As New SqlCeConnection(strConnectionStringCE)
                        sqlConnection.Open()
                        SQLCEDeleteTableRecords(sqlConnection, "ScannedRecords") 'clear for new orderpick
                        sqlConnection.Close()
                    End Using
                    RefreshDataGrid()
                    lblMSG.Text = "New Order Pick"
                Case MsgBoxResult.No
                    lblMSG.Text = "Ready to continue scan!"
            End Select
            RefreshDataGrid()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The scanner is switched off while scanned records are displayed.
            m_sdScanner.Enabled = False
            Dim dsScannedRecords As DataSet = GetScannedStockTakeRecords()
            If dsScannedRecords.Tables("dsData").Rows.Count = 0 Then
                lblMSG.Text = "No Data Found!"
            Else
                lblMSG.Text = ""
                DisplayDataGrid(dsScannedRecords)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Products are fetched first, then their barcodes. Unlike the order sync, this handler leaves
    ''' the buttons enabled while it runs.
    ''' </summary>
    Private Sub btnDownloadProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadProduct.Click

        Try
            Cursor.Current = Cursors.WaitCursor
            lblMSG.Text = "Downloading Products..."

            Application.DoEvents()
            clsSQLServer.DownloadProducts()
            clsSQLServer.DownloadProductBarcodes()
            lblMSG.Text = "Downloading Complete..."
            Application.DoEvents()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub

End Class
