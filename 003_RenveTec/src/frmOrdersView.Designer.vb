<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrdersView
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.dgData = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.btnAddNew = New System.Windows.Forms.Button
        Me.btnDeleteCurrent = New System.Windows.Forms.Button
        Me.btnUploadOrder = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'dgData
        '
        Me.dgData.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgData.Location = New System.Drawing.Point(3, 34)
        Me.dgData.Name = "dgData"
        Me.dgData.Size = New System.Drawing.Size(232, 187)
        Me.dgData.TabIndex = 3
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
        'lblPrompt
        '
        Me.lblPrompt.Location = New System.Drawing.Point(6, 7)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(229, 24)
        Me.lblPrompt.Text = "Current Orders:"
        '
        'btnAddNew
        '
        Me.btnAddNew.Location = New System.Drawing.Point(166, 227)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(69, 24)
        Me.btnAddNew.TabIndex = 6
        Me.btnAddNew.Text = "Add"
        '
        'btnDeleteCurrent
        '
        Me.btnDeleteCurrent.Location = New System.Drawing.Point(91, 227)
        Me.btnDeleteCurrent.Name = "btnDeleteCurrent"
        Me.btnDeleteCurrent.Size = New System.Drawing.Size(69, 24)
        Me.btnDeleteCurrent.TabIndex = 7
        Me.btnDeleteCurrent.Text = "Delete"
        '
        'btnUploadOrder
        '
        Me.btnUploadOrder.Location = New System.Drawing.Point(3, 227)
        Me.btnUploadOrder.Name = "btnUploadOrder"
        Me.btnUploadOrder.Size = New System.Drawing.Size(69, 24)
        Me.btnUploadOrder.TabIndex = 9
        Me.btnUploadOrder.Text = "Upload"
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(3, 254)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(232, 21)
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(207, 7)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "X"
        '
        'frmOrdersView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnUploadOrder)
        Me.Controls.Add(Me.btnDeleteCurrent)
        Me.Controls.Add(Me.btnAddNew)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.dgData)
        Me.MaximizeBox = False
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmOrdersView"
        Me.Text = "Orders View"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgData As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents btnAddNew As System.Windows.Forms.Button
    Friend WithEvents btnDeleteCurrent As System.Windows.Forms.Button
    Friend WithEvents btnUploadOrder As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
