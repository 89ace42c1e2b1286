Partial Class frmGoodsDespatchSelectOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents dgStock As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents btnPick As System.Windows.Forms.Button
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbProductLocation As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDownloadProduct As System.Windows.Forms.Button
    Friend WithEvents cmbRun As System.Windows.Forms.ComboBox
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dgStock = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnSearch = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnPick = New System.Windows.Forms.Button
        Me.cmbRun = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbProductLocation = New System.Windows.Forms.ComboBox
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDownloadProduct = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'dgStock
        '
        Me.dgStock.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgStock.Location = New System.Drawing.Point(4, 68)
        Me.dgStock.Name = "dgStock"
        Me.dgStock.Size = New System.Drawing.Size(232, 192)
        Me.dgStock.TabIndex = 8
        Me.dgStock.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn4)
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.Format = ""
        Me.DataGridTextBoxColumn4.FormatInfo = Nothing
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(128, 3)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(52, 20)
        Me.btnSearch.TabIndex = 7
        Me.btnSearch.Text = "Search"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 20)
        Me.Label1.Text = "Date:"
        '
        'btnPick
        '
        Me.btnPick.Location = New System.Drawing.Point(184, 24)
        Me.btnPick.Name = "btnPick"
        Me.btnPick.Size = New System.Drawing.Size(52, 20)
        Me.btnPick.TabIndex = 5
        Me.btnPick.Text = "Pick"
        '
        'cmbRun
        '
        Me.cmbRun.Items.Add("0")
        Me.cmbRun.Items.Add("1")
        Me.cmbRun.Items.Add("2")
        Me.cmbRun.Items.Add("3")
        Me.cmbRun.Items.Add("4")
        Me.cmbRun.Items.Add("5")
        Me.cmbRun.Items.Add("6")
        Me.cmbRun.Items.Add("7")
        Me.cmbRun.Items.Add("8")
        Me.cmbRun.Items.Add("9")
        Me.cmbRun.Items.Add("10")
        Me.cmbRun.Items.Add("11")
        Me.cmbRun.Items.Add("12")
        Me.cmbRun.Items.Add("13")
        Me.cmbRun.Items.Add("14")
        Me.cmbRun.Items.Add("15")
        Me.cmbRun.Items.Add("16")
        Me.cmbRun.Items.Add("17")
        Me.cmbRun.Items.Add("18")
        Me.cmbRun.Items.Add("19")
        Me.cmbRun.Items.Add("20")
        Me.cmbRun.Items.Add("21")
        Me.cmbRun.Items.Add("22")
        Me.cmbRun.Items.Add("23")
        Me.cmbRun.Items.Add("24")
        Me.cmbRun.Items.Add("25")
        Me.cmbRun.Items.Add("26")
        Me.cmbRun.Items.Add("27")
        Me.cmbRun.Items.Add("28")
        Me.cmbRun.Items.Add("29")
        Me.cmbRun.Items.Add("30")
        Me.cmbRun.Items.Add("31")
        Me.cmbRun.Items.Add("32")
        Me.cmbRun.Items.Add("33")
        Me.cmbRun.Items.Add("34")
        Me.cmbRun.Items.Add("35")
        Me.cmbRun.Items.Add("36")
        Me.cmbRun.Items.Add("37")
        Me.cmbRun.Items.Add("38")
        Me.cmbRun.Items.Add("39")
        Me.cmbRun.Items.Add("40")
        Me.cmbRun.Items.Add("9999")
        Me.cmbRun.Location = New System.Drawing.Point(40, 24)
        Me.cmbRun.Name = "cmbRun"
        Me.cmbRun.Size = New System.Drawing.Size(44, 22)
        Me.cmbRun.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 20)
        Me.Label2.Text = "Run:"
        '
        'lblPrompt
        '
        Me.lblPrompt.Location = New System.Drawing.Point(4, 48)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(207, 20)
        Me.lblPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(84, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 20)
        Me.Label3.Text = "Loc:"
        '
        'cmbProductLocation
        '
        Me.cmbProductLocation.Items.Add("0")
        Me.cmbProductLocation.Items.Add("1")
        Me.cmbProductLocation.Items.Add("2")
        Me.cmbProductLocation.Items.Add("3")
        Me.cmbProductLocation.Items.Add("4")
        Me.cmbProductLocation.Items.Add("5")
        Me.cmbProductLocation.Items.Add("6")
        Me.cmbProductLocation.Items.Add("7")
        Me.cmbProductLocation.Items.Add("8")
        Me.cmbProductLocation.Items.Add("9")
        Me.cmbProductLocation.Items.Add("10")
        Me.cmbProductLocation.Items.Add("11")
        Me.cmbProductLocation.Items.Add("12")
        Me.cmbProductLocation.Items.Add("13")
        Me.cmbProductLocation.Items.Add("14")
        Me.cmbProductLocation.Items.Add("15")
        Me.cmbProductLocation.Items.Add("16")
        Me.cmbProductLocation.Items.Add("17")
        Me.cmbProductLocation.Items.Add("18")
        Me.cmbProductLocation.Items.Add("19")
        Me.cmbProductLocation.Items.Add("20")
        Me.cmbProductLocation.Location = New System.Drawing.Point(112, 24)
        Me.cmbProductLocation.Name = "cmbProductLocation"
        Me.cmbProductLocation.Size = New System.Drawing.Size(68, 22)
        Me.cmbProductLocation.TabIndex = 0
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDate.Location = New System.Drawing.Point(40, 1)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(82, 22)
        Me.dtpDate.TabIndex = 9
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(208, 44)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "X"
        '
        'btnDownloadProduct
        '
        Me.btnDownloadProduct.Location = New System.Drawing.Point(184, 3)
        Me.btnDownloadProduct.Name = "btnDownloadProduct"
        Me.btnDownloadProduct.Size = New System.Drawing.Size(52, 20)
        Me.btnDownloadProduct.TabIndex = 19
        Me.btnDownloadProduct.Text = "Prod"
        '
        'frmGoodsDespatchSelectOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDownloadProduct)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.cmbProductLocation)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbRun)
        Me.Controls.Add(Me.btnPick)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.dgStock)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGoodsDespatchSelectOrder"
        Me.Text = "SMS Order Pick"
        Me.ResumeLayout(False)

    End Sub

End Class
