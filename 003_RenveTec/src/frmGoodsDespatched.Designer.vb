<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGoodsDespatched
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblMsg = New System.Windows.Forms.Label
        Me.dgStock = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn7 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.txtProductCode = New System.Windows.Forms.TextBox
        Me.txtProductWeight = New System.Windows.Forms.TextBox
        Me.btnEnter = New System.Windows.Forms.Button
        Me.btnUploadOrder = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnProductSearch = New System.Windows.Forms.Button
        Me.txtProductCount = New System.Windows.Forms.TextBox
        Me.cmbProductType = New System.Windows.Forms.ComboBox
        Me.btnReplace = New System.Windows.Forms.Button
        Me.lblCustomer = New System.Windows.Forms.Label
        Me.btnNA = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.chkWeightOnly = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(4, 254)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(236, 36)
        '
        'dgStock
        '
        Me.dgStock.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgStock.Location = New System.Drawing.Point(4, 73)
        Me.dgStock.Name = "dgStock"
        Me.dgStock.Size = New System.Drawing.Size(236, 152)
        Me.dgStock.TabIndex = 10
        Me.dgStock.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn4)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn5)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn6)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn7)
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
        'DataGridTextBoxColumn5
        '
        Me.DataGridTextBoxColumn5.Format = ""
        Me.DataGridTextBoxColumn5.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn6
        '
        Me.DataGridTextBoxColumn6.Format = ""
        Me.DataGridTextBoxColumn6.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn7
        '
        Me.DataGridTextBoxColumn7.Format = ""
        Me.DataGridTextBoxColumn7.FormatInfo = Nothing
        '
        'txtProductCode
        '
        Me.txtProductCode.Location = New System.Drawing.Point(4, 25)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(124, 23)
        Me.txtProductCode.TabIndex = 9
        '
        'txtProductWeight
        '
        Me.txtProductWeight.Location = New System.Drawing.Point(132, 25)
        Me.txtProductWeight.Name = "txtProductWeight"
        Me.txtProductWeight.Size = New System.Drawing.Size(48, 23)
        Me.txtProductWeight.TabIndex = 8
        '
        'btnEnter
        '
        Me.btnEnter.Location = New System.Drawing.Point(184, 25)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(56, 24)
        Me.btnEnter.TabIndex = 7
        Me.btnEnter.Text = "Enter"
        '
        'btnUploadOrder
        '
        Me.btnUploadOrder.Location = New System.Drawing.Point(4, 224)
        Me.btnUploadOrder.Name = "btnUploadOrder"
        Me.btnUploadOrder.Size = New System.Drawing.Size(60, 28)
        Me.btnUploadOrder.TabIndex = 6
        Me.btnUploadOrder.Text = "Upload"
        '
        'btnProductSearch
        '
        Me.btnProductSearch.Location = New System.Drawing.Point(184, 1)
        Me.btnProductSearch.Name = "btnProductSearch"
        Me.btnProductSearch.Size = New System.Drawing.Size(56, 24)
        Me.btnProductSearch.TabIndex = 5
        Me.btnProductSearch.Text = "Search"
        '
        'txtProductCount
        '
        Me.txtProductCount.Location = New System.Drawing.Point(132, 49)
        Me.txtProductCount.Name = "txtProductCount"
        Me.txtProductCount.Size = New System.Drawing.Size(48, 23)
        Me.txtProductCount.TabIndex = 4
        '
        'cmbProductType
        '
        Me.cmbProductType.Items.Add("SINGLE")
        Me.cmbProductType.Items.Add("CARTON")
        Me.cmbProductType.Items.Add("HOOK")
        Me.cmbProductType.Items.Add("KILO")
        Me.cmbProductType.Location = New System.Drawing.Point(4, 49)
        Me.cmbProductType.Name = "cmbProductType"
        Me.cmbProductType.Size = New System.Drawing.Size(124, 23)
        Me.cmbProductType.TabIndex = 3
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(184, 49)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(56, 24)
        Me.btnReplace.TabIndex = 2
        Me.btnReplace.Text = "Replace"
        '
        'lblCustomer
        '
        Me.lblCustomer.Location = New System.Drawing.Point(4, 1)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(151, 20)
        '
        'btnNA
        '
        Me.btnNA.Location = New System.Drawing.Point(67, 224)
        Me.btnNA.Name = "btnNA"
        Me.btnNA.Size = New System.Drawing.Size(40, 28)
        Me.btnNA.TabIndex = 0
        Me.btnNA.Text = "N/A"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(152, 1)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "X"
        '
        'chkWeightOnly
        '
        Me.chkWeightOnly.Location = New System.Drawing.Point(132, 226)
        Me.chkWeightOnly.Name = "chkWeightOnly"
        Me.chkWeightOnly.Size = New System.Drawing.Size(108, 20)
        Me.chkWeightOnly.TabIndex = 15
        Me.chkWeightOnly.Text = "Weight Only"
        '
        'frmGoodsDespatched
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkWeightOnly)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnNA)
        Me.Controls.Add(Me.lblCustomer)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.cmbProductType)
        Me.Controls.Add(Me.txtProductCount)
        Me.Controls.Add(Me.btnProductSearch)
        Me.Controls.Add(Me.btnUploadOrder)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.txtProductWeight)
        Me.Controls.Add(Me.txtProductCode)
        Me.Controls.Add(Me.dgStock)
        Me.Controls.Add(Me.lblMsg)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGoodsDespatched"
        Me.Text = "Goods Despatched"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkWeightOnly As System.Windows.Forms.CheckBox
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents dgStock As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents txtProductCode As System.Windows.Forms.TextBox
    Friend WithEvents txtProductWeight As System.Windows.Forms.TextBox
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnUploadOrder As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnProductSearch As System.Windows.Forms.Button
    Friend WithEvents txtProductCount As System.Windows.Forms.TextBox
    Friend WithEvents cmbProductType As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn7 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents lblCustomer As System.Windows.Forms.Label
    Friend WithEvents btnNA As System.Windows.Forms.Button
End Class
