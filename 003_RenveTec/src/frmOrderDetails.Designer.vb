<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderDetails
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblMsg = New System.Windows.Forms.Label
        Me.chkPromptQTY = New System.Windows.Forms.CheckBox
        Me.txtProductCode = New System.Windows.Forms.TextBox
        Me.txtProductWeight = New System.Windows.Forms.TextBox
        Me.btnEnter = New System.Windows.Forms.Button
        Me.dgData = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.btnProductSearch = New System.Windows.Forms.Button
        Me.lblOrder = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(4, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(148, 20)
        '
        'chkPromptQTY
        '
        Me.chkPromptQTY.Location = New System.Drawing.Point(152, 4)
        Me.chkPromptQTY.Name = "chkPromptQTY"
        Me.chkPromptQTY.Size = New System.Drawing.Size(52, 20)
        Me.chkPromptQTY.TabIndex = 0
        Me.chkPromptQTY.Text = "Qty"
        '
        'txtProductCode
        '
        Me.txtProductCode.Location = New System.Drawing.Point(4, 28)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(108, 23)
        Me.txtProductCode.TabIndex = 1
        '
        'txtProductWeight
        '
        Me.txtProductWeight.Location = New System.Drawing.Point(116, 28)
        Me.txtProductWeight.Name = "txtProductWeight"
        Me.txtProductWeight.Size = New System.Drawing.Size(68, 23)
        Me.txtProductWeight.TabIndex = 2
        '
        'btnEnter
        '
        Me.btnEnter.Location = New System.Drawing.Point(188, 28)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(48, 23)
        Me.btnEnter.TabIndex = 3
        Me.btnEnter.Text = "Enter"
        '
        'dgData
        '
        Me.dgData.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgData.Location = New System.Drawing.Point(4, 56)
        Me.dgData.Name = "dgData"
        Me.dgData.Size = New System.Drawing.Size(232, 184)
        Me.dgData.TabIndex = 4
        Me.dgData.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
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
        'btnProductSearch
        '
        Me.btnProductSearch.Location = New System.Drawing.Point(4, 246)
        Me.btnProductSearch.Name = "btnProductSearch"
        Me.btnProductSearch.Size = New System.Drawing.Size(72, 24)
        Me.btnProductSearch.TabIndex = 5
        Me.btnProductSearch.Text = "Search"
        '
        'lblOrder
        '
        Me.lblOrder.Location = New System.Drawing.Point(80, 250)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(120, 20)
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(204, 246)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(32, 24)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "X"
        '
        'frmOrderDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblOrder)
        Me.Controls.Add(Me.btnProductSearch)
        Me.Controls.Add(Me.dgData)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.txtProductWeight)
        Me.Controls.Add(Me.txtProductCode)
        Me.Controls.Add(Me.chkPromptQTY)
        Me.Controls.Add(Me.lblMsg)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOrderDetails"
        Me.Text = "Order Details"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents chkPromptQTY As System.Windows.Forms.CheckBox
    Friend WithEvents txtProductCode As System.Windows.Forms.TextBox
    Friend WithEvents txtProductWeight As System.Windows.Forms.TextBox
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents dgData As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btnProductSearch As System.Windows.Forms.Button
    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
