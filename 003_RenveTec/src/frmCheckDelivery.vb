' Lets the user pick a supplier, download that supplier's purchase orders, and choose one order to
' work on. The supplier list is read from SQL Server, while the order grid is read from the local
' SQL CE database, so a download must land in the local PurchaseOrder table before the grid can
' show it. RefreshDataGrid chains GetDataset and DisplayDataGrid and runs after load and after
' each download. Selecting an order stores its number, ID and supplier name in shared globals,
' downloads its items unless it is already scanned, then closes the form.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient


Public Class frmCheckDelivery

#Region " Windows Form Procedures "

    ''' <summary>
    ''' The SqlCeConnection argument is not used; suppliers come from SQL Server over a separate
    ''' connection. GROUP BY lists each company once, however many active replenishments with a
    ''' received value it has.
    ''' </summary>
    Private Sub Populate_cmbSupplier(ByVal SqlCeConnection As SqlCeConnection)

        Dim ds As New DataSet
        Dim strSQL As String

        strSQL = "SELECT Company.CompanyID, Company.CompanyName " & _
                 "FROM Replenishment " & _
                 "INNER JOIN Company ON Replenishment.ReplenishmentCompanyID = Company.CompanyID " & _
                 "WHERE (Replenishment.ReplenishmentIsActive = @ReplenishmentIsActive) AND (NOT (Replenishment.ReplenishmentReceived IS NULL)) " & _
                 "GROUP BY Company.CompanyID, Company.CompanyName " & _
                 "ORDER BY Company.CompanyName"

        Using SqlConnection As New SqlConnection(strConnectionStringSQL_SMS)
            SqlConnection.Open()

            Using SqlCommand As New SqlCommand(strSQL, SqlConnection)
                With SqlCommand
                    .Parameters.AddWithValue("@ReplenishmentIsActive", True)
                End With

                Dim da As New SqlDataAdapter(SqlCommand)
                da.Fill(ds, "Company")
            End Using

            SqlConnection.Close()
        End Using

        ' ValueMember makes SelectedValue the CompanyID, which RefreshDataGrid passes to
        ' GetDataset as the supplier code.
        cmbSupplier.DataSource = ds.Tables(0)
        cmbSupplier.ValueMember = "CompanyID"
        cmbSupplier.DisplayMember = "CompanyName"

    End Sub

    ''' <summary>
    ''' The caller must pass an open connection and keeps ownership of it. LIKE gets the value with
    ''' no wildcards added, so it matches exactly unless the value itself contains % or _. The
    ''' result table is named "dsData", which DisplayDataGrid and RefreshDataGrid look up by name.
    ''' </summary>
    Private Function GetDataset(ByVal SqlCeConnection As SqlCeConnection, ByVal strSupplierCode As String) As DataSet
        Dim SqlCeCommand As SqlCeCommand
        Dim SqlCeAdapter As SqlCeDataAdapter
        Dim ds As New DataSet()
        'Create dataset and adapter
        Dim strSQL As String = "SELECT PurchaseOrderID, PurchaseOrderNumber, PurchaseOrderDate FROM PurchaseOrder WHERE SupplierCode LIKE @SupplierCode ORDER BY PurchaseOrderDate"

        SqlCeCommand = New SqlCeCommand(strSQL, SqlCeConnection)
        With SqlCeCommand
            .Parameters.AddWithValue("@SupplierCode", strSupplierCode)
        End With

        SqlCeAdapter = New SqlCeDataAdapter(SqlCeCommand)

        SqlCeAdapter.Fill(ds, "dsData")
        SqlCeAdapter.Dispose()
        SqlCeCommand.Dispose()
        Return ds

    End Function

    ''' <summary>
    ''' Assumes dg already has a table style with three column styles; if not, the indexing throws
    ''' and the message is shown. Width 0 hides the ID column but keeps it at index 0 for
    ''' btnSelect_Click. Widths scale with sngScreenFactor; a factor of 2 gives 160 and 240.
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
            dg.TableStyles(0).GridColumnStyles(1).Width = 80 * sngScreenFactor

            dg.TableStyles(0).GridColumnStyles(2).MappingName = "PurchaseOrderDate"
            dg.TableStyles(0).GridColumnStyles(2).HeaderText = "PO Date"
            dg.TableStyles(0).GridColumnStyles(2).Width = 120 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub RefreshDataGrid()
        Dim dsData As DataSet
        Dim cnCE As New SqlCeConnection(strConnectionStringCE)
        Try
            cnCE.Open()

            dsData = GetDataset(cnCE, cmbSupplier.SelectedValue)

            ' An empty result still binds, so old rows are cleared, but the grid is disabled so no
            ' row can be selected.
            If dsData.Tables("dsData").Rows.Count = 0 Then
                dg.Enabled = False
                DisplayDataGrid(dsData)
            Else
                If dg.Enabled = False Then dg.Enabled = True
                DisplayDataGrid(dsData)
            End If
        Catch
            ' The error goes to the caller, while Finally still closes and disposes the local
            ' connection.
            Throw
        Finally
            cnCE.Close()
            cnCE.Dispose()
        End Try
    End Sub

#End Region

#Region " Control Procedures "

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Clearing the ID shows that no order was chosen when the form closed.
        g_guidPurchaseOrderID = Nothing
        Me.Close()
    End Sub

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
            lblMSG.Text = "Downloading Failed..."
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default

        End Try


    End Sub

    Private Sub frmCheckDelivery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cnCE As SqlCeConnection

        Try
            cnCE = New SqlCeConnection(strConnectionStringCE)
            ' The connection is opened only if the database file exists; the check below then
            ' decides whether to load any data.
            If System.IO.File.Exists(strSQLCEDatabase) Then cnCE.Open()

            Me.Height = 350

            'Set grid row heights
            SetGridDefaultRowHeight(dg, 30 * sngScreenFactor)

            If Not System.IO.File.Exists(strSQLCEDatabase) Then
                MsgBox("Database not found!" & ControlChars.CrLf & "Exit Program ...", MsgBoxStyle.Critical, "Database Lose")
            Else
                lblMSG.Text = "Select Supplier, then press upload."
                ' This must run before RefreshDataGrid, which reads the combo's SelectedValue.
                Populate_cmbSupplier(cnCE)
                RefreshDataGrid()
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            cnCE.Close()
            cnCE.Dispose()
        End Try
    End Sub

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownload.Click

        Try
            ' The buttons are disabled while DoEvents pumps messages so a second click cannot
            ' start another download; Finally enables them again even after a failure.
            btnDownload.Enabled = False
            btnDownloadProduct.Enabled = False
            btnSelect.Enabled = False
            Cursor.Current = Cursors.WaitCursor

            If String.IsNullOrEmpty(cmbSupplier.Text) Then
                MessageBox.Show("You have not select a supplier. Please select a supplier.", "No Supplier Selected")

            Else
                Cursor.Current = Cursors.WaitCursor
                lblMSG.Text = "Downloading Supplier PO. Please wait..."
                Application.DoEvents()
                ' The download is keyed by the supplier name shown in the combo, while the grid
                ' refresh that follows filters by its SelectedValue.
                clsSQLServer.DownloadPurchaseOrders(cmbSupplier.Text, True)
                Threading.Thread.Sleep(100)
                RefreshDataGrid()
                lblMSG.Text = "Data Synch Complete..."
                Application.DoEvents()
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

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        Dim iRow As Integer

        ' Get Current Row
        iRow = Me.dg.CurrentRowIndex
        ' CurrentRowIndex is negative when no row is current, such as when the grid is empty.
        If iRow < 0 Then Exit Sub

        ' Column 1 holds the PO number and hidden column 0 holds the order ID, matching the column
        ' order set in DisplayDataGrid.
        g_strPONumber = dg.Item(iRow, 1)
        g_guidPurchaseOrderID = dg.Item(iRow, 0)
        g_strSupplierName = cmbSupplier.Text()

        ' An order already scanned does not have its items downloaded again. In both branches the
        ' form closes with the globals set.
        If clsSQLServer.CheckOrderScanned(g_guidPurchaseOrderID) Then
            MessageBox.Show("")

        Else
            clsSQLServer.DownloadOrderItems(g_guidPurchaseOrderID, True)
        End If

        Me.Close()
    End Sub
#End Region

End Class
