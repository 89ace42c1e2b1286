<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckDeliveryDetail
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
        Me.lblCode = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnComplete = New System.Windows.Forms.Button
        Me.lblQty = New System.Windows.Forms.Label
        Me.lblPO = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtProductLevel = New System.Windows.Forms.TextBox
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.txtProductWeight = New System.Windows.Forms.TextBox
        Me.dgStock = New System.Windows.Forms.DataGrid
        Me.SuspendLayout()
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(124, 267)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(80, 20)
        Me.lblCode.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(199, 79)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(40, 24)
        Me.btnAdd.TabIndex = 65
        Me.btnAdd.Text = "Add"
        Me.btnAdd.Visible = False
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(88, 269)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(116, 20)
        Me.lblMsg.Text = "msg"
        '
        'btnComplete
        '
        Me.btnComplete.Location = New System.Drawing.Point(3, 267)
        Me.btnComplete.Name = "btnComplete"
        Me.btnComplete.Size = New System.Drawing.Size(74, 24)
        Me.btnComplete.TabIndex = 64
        Me.btnComplete.Text = "Complete"
        '
        'lblQty
        '
        Me.lblQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblQty.Location = New System.Drawing.Point(182, 25)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(57, 33)
        Me.lblQty.Text = "Qty:"
        '
        'lblPO
        '
        Me.lblPO.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPO.Location = New System.Drawing.Point(3, 2)
        Me.lblPO.Name = "lblPO"
        Me.lblPO.Size = New System.Drawing.Size(236, 20)
        Me.lblPO.Text = "PO"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(210, 267)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 63
        Me.btnClose.Text = "X"
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblDescription.Location = New System.Drawing.Point(2, 25)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(176, 33)
        Me.lblDescription.Text = "Desc.:"
        '
        'txtProductLevel
        '
        Me.txtProductLevel.Location = New System.Drawing.Point(3, 79)
        Me.txtProductLevel.Name = "txtProductLevel"
        Me.txtProductLevel.ReadOnly = True
        Me.txtProductLevel.Size = New System.Drawing.Size(74, 21)
        Me.txtProductLevel.TabIndex = 60
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn4)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn5)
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
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 20)
        Me.Label2.Text = "Qty:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(88, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 20)
        Me.Label3.Text = "Weight (kg):"
        '
        'txtProductWeight
        '
        Me.txtProductWeight.Location = New System.Drawing.Point(88, 79)
        Me.txtProductWeight.Name = "txtProductWeight"
        Me.txtProductWeight.ReadOnly = True
        Me.txtProductWeight.Size = New System.Drawing.Size(105, 21)
        Me.txtProductWeight.TabIndex = 61
        '
        'dgStock
        '
        Me.dgStock.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgStock.Location = New System.Drawing.Point(2, 109)
        Me.dgStock.Name = "dgStock"
        Me.dgStock.Size = New System.Drawing.Size(237, 152)
        Me.dgStock.TabIndex = 62
        Me.dgStock.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'frmCheckDeliveryDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.txtProductWeight)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnComplete)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.lblPO)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtProductLevel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dgStock)
        Me.Name = "frmCheckDeliveryDetail"
        Me.Text = "frmCheckDeliveryDetail"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnComplete As System.Windows.Forms.Button
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents lblPO As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtProductLevel As System.Windows.Forms.TextBox
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtProductWeight As System.Windows.Forms.TextBox
    Friend WithEvents dgStock As System.Windows.Forms.DataGrid
End Class
