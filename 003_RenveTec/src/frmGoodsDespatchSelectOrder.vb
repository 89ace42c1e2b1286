' Lets the user choose a pending order to despatch. On load it fills the location list, defaults
' the run to 0 and the date to today, and empties the local GoodsDespatched table. Search
' downloads pending orders for the chosen date, run and location into dgStock. Pick clears the
' local scan tables, stores the selected order, customer, note and location in shared variables,
' checks the order lock, downloads the order and then opens frmGoodsDespatched. A separate button
' refreshes the product and barcode data.
Imports System.Data.SqlServerCe
Imports System.IO

Public Class frmGoodsDespatchSelectOrder

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Table creation runs only when the database file exists, but the record clear below runs in
    ''' both branches.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Height = 350
            ' Row height scales with the screen factor; a factor of 2 gives rows 60 high.
            SetGridDefaultRowHeight(dgStock, 30 * sngScreenFactor)

            PopulateLocations()
            ' btnSearch converts this text with CInt, so non-numeric text throws there and the
            ' inner catch reports it.
            cmbRun.Text = "0"
            dtpDate.Value = Date.Now

            'Initialise datbase
            Using cn As SqlCeConnection = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                If Not File.Exists(strSQLCEDatabase) Then
                    MsgBox("Database not found!" & vbCrLf & "Exit Program ...", MsgBoxStyle.Critical, "Database Lose")
                Else
                    CreateTableGoodsDespatched(cn)
                End If

                ' Delete all records in Goods Despatched table
                SQLCEDeleteTableRecords(cn, "GoodsDespatched")
                cn.Close()
            End Using
        Catch ex As Exception

            ' Exceptions with an empty message are swallowed without a prompt.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The inner Try reports errors, and the outer Finally always clears the prompt and re-enables
    ''' both buttons, even after an error.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            Dim ds As DataSet
            Try
                btnPick.Enabled = False
                btnSearch.Enabled = False
                lblPrompt.Text = "Please Wait Downloading Orders ..."
                ' DoEvents repaints the prompt before the blocking download starts.
                Application.DoEvents()

                ' The shared location ID is set here, and btnPick sets it again from the same
                ' combo.
                lngSelectedLocationID = cmbProductLocation.SelectedValue

                ds = clsSQLServer.DownloadSMSPendingOrders_SQL(dtpDate.Value, CInt(cmbRun.Text), lngSelectedLocationID)
                ' A Nothing result and an empty table both give the same "No More Pending Orders"
                ' message.
                If Not IsNothing(ds) Then
                    If ds.Tables(0).Rows.Count = 0 Then
                        MessageBox.Show("No More Pending Orders For " & dtpDate.Value & " And Run " & cmbRun.Text & " And Location " & cmbProductLocation.Text)
                    Else
                        ' DisplayDataGrid binds the table and the grid's table style by the name
                        ' "dsData", so the rename must come first.
                        ds.Tables(0).TableName = "dsData"
                        DisplayDataGrid(ds)
                    End If
                Else
                    MessageBox.Show("No More Pending Orders For " & dtpDate.Value & " And Run " & cmbRun.Text & " And Location " & cmbProductLocation.Text)

                End If

            Catch ex As Exception
                If ex.Message <> "" Then
                    MessageBox.Show(ex.Message)
                End If

            End Try
        Finally
            lblPrompt.Text = ""
            Application.DoEvents()
            btnPick.Enabled = True
            btnSearch.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Both buttons stay disabled while the order is prepared, and the outer Finally re-enables
    ''' them on every path.
    ''' </summary>
    Private Sub btnPick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPick.Click
        Try
            Dim intSelectedRow As Integer
            Try
                btnPick.Enabled = False
                btnSearch.Enabled = False

                ' Delete all records in ScannedRecords table
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)

                ' Delete all records in Goods Despatched table
                SQLCEDeleteTableRecords("GoodsDespatched", strConnectionStringCE)

                ' Initialise variables
                intSelectedRow = dgStock.CurrentCell.RowNumber
                ' Grid columns follow the layout set in DisplayDataGrid: 0 is OrderID (hidden), 1
                ' is company name, 2 is instructions.
                lngSelectedOrderID = dgStock(intSelectedRow, 0)
                lngSelectedLocationID = cmbProductLocation.SelectedValue
                ' The company cell already carries the order ID suffix, so the stored name reads
                ' like "Name (1234)".
                strSelectedCustomer = dgStock(intSelectedRow, 1)
                lngSelectedCustomerID = GetCustomerIDFromOrderID(lngSelectedOrderID)
                Dim strCustomerPriceLevel As Object
                strCustomerPriceLevel = GetCompanyIDPriceLevel(lngSelectedCustomerID)
                strSelectedNote = dgStock(intSelectedRow, 2)

                ' Check if order locked
                If (CheckSMSOrderLocked(lngSelectedOrderID) = True) Then
                    MsgBox("Order locked by another user, Please try again later.", MsgBoxStyle.Exclamation, "Order Locked")
                    btnPick.Enabled = True
                    btnSearch.Enabled = True
                Else
                    ' Download the order details
                    lblPrompt.Text = "Please Wait Downloading Order " & lngSelectedOrderID & " ..."
                    Application.DoEvents()
                    ' The order is downloaded for the selected location only after the lock check
                    ' passes.
                    clsSQLServer.DownloadSMSOrder_SQL(lngSelectedOrderID, lngSelectedLocationID)
                    lblPrompt.Text = "Order " & lngSelectedOrderID & " Downloaded."
                    Application.DoEvents()

                    ' Show the goods despatched screen
                    Dim frmGoodsDespatched As New frmGoodsDespatched
                    ' The form opens modeless, so this form stays open and its Finally re-enables
                    ' the buttons right after Show returns.
                    frmGoodsDespatched.Show()
                End If


            Catch ex As Exception
                ' Error number 5 leaves without a message, but the outer Finally still runs.
                Select Case Err.Number
                    Case 5
                        Exit Sub
                    Case Else
                        If ex.Message <> "" Then
                            MessageBox.Show(ex.Message)
                        End If

                End Select
            End Try
        Finally
            btnPick.Enabled = True
            btnSearch.Enabled = True

        End Try
    End Sub

    ''' <summary>
    ''' UpdateDatasetDelivryPriority changes the rows in place, so its return value is not needed
    ''' here.
    ''' </summary>
    Sub DisplayDataGrid(ByVal ImportDataSet As DataSet)
        Try
            UpdateDatasetDelivryPriority(ImportDataSet)

            dgStock.DataSource = ImportDataSet.Tables("dsData")
            ' This indexing expects dgStock to already have a table style with at least four
            ' column styles. If it does not, indexing throws and the catch shows the message.
            dgStock.TableStyles(0).MappingName = "dsData"

            dgStock.TableStyles(0).GridColumnStyles(0).MappingName = "OrderID"
            dgStock.TableStyles(0).GridColumnStyles(0).HeaderText = "Order"
            ' A width of 0 hides OrderID while keeping it at column 0, where btnPick reads it.
            dgStock.TableStyles(0).GridColumnStyles(0).Width = 0 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(1).MappingName = "CompanyName"
            dgStock.TableStyles(0).GridColumnStyles(1).HeaderText = "Company"
            dgStock.TableStyles(0).GridColumnStyles(1).Width = 105 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(2).MappingName = "OrderInstructions"
            dgStock.TableStyles(0).GridColumnStyles(2).HeaderText = "Instr"
            dgStock.TableStyles(0).GridColumnStyles(2).Width = 60 * sngScreenFactor

            dgStock.TableStyles(0).GridColumnStyles(3).MappingName = "Cnt"
            dgStock.TableStyles(0).GridColumnStyles(3).HeaderText = "Cnt"
            dgStock.TableStyles(0).GridColumnStyles(3).Width = 25 * sngScreenFactor

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Appends each row's column 0 value to column 1 in brackets. For example, "Name" with 1234
    ''' becomes "Name (1234)". Each search supplies a fresh dataset, so the suffix is added once. On
    ''' error it returns Nothing, and rows already changed keep their suffix.
    ''' </summary>
    Private Function UpdateDatasetDelivryPriority(ByVal ds As DataSet) As DataSet
        Dim rvReturnedDataSet As DataSet = Nothing

        Try
            Dim rw As DataRow
            For Each rw In ds.Tables(0).Rows
                rw.Item(1) = rw.Item(1) & " (" & rw.Item(0) & ")"
            Next
            rvReturnedDataSet = ds

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
            Exit Try
        End Try
        Return rvReturnedDataSet
    End Function

    ''' <summary>
    ''' ValueMember makes SelectedValue the location ID, which both search and pick read.
    ''' </summary>
    Private Sub PopulateLocations()
        Try
            Dim ds As DataSet
            ds = GetProductLocationRecords()
            cmbProductLocation.DataSource = ds.Tables("dsData")

            cmbProductLocation.DisplayMember = "fldProductLocationDescription"
            cmbProductLocation.ValueMember = "fldProductLocationID"

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Binds the same location records to cmbProductLocation exactly as PopulateLocations does. It
    ''' does not touch cmbRun.
    ''' </summary>
    Private Sub PopulateRuns()
        Try
            Dim ds As DataSet
            ds = GetProductLocationRecords()
            cmbProductLocation.DataSource = ds.Tables("dsData")

            cmbProductLocation.DisplayMember = "fldProductLocationDescription"
            cmbProductLocation.ValueMember = "fldProductLocationID"

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub



    ''' <summary>
    ''' The wait cursor is restored in Finally even if a download fails. On failure the prompt keeps
    ''' "Downloading Products ...".
    ''' </summary>
    Private Sub btnDownloadProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadProduct.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            lblPrompt.Text = "Downloading Products ..."
            Application.DoEvents()
            ' First download all the products from the products table
            clsSQLServer.DownloadProducts()
            ' Now download all the product barcodes
            clsSQLServer.DownloadProductBarcodes()
            lblPrompt.Text = "Downloading Complete ..."
            Application.DoEvents()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub


End Class
