<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarcassEntry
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
        Me.btnStart = New System.Windows.Forms.Button
        Me.dgCarcassEntry = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.btnEnd = New System.Windows.Forms.Button
        Me.txtBodyNo = New System.Windows.Forms.TextBox
        Me.txtProductWeight = New System.Windows.Forms.TextBox
        Me.btnEnter = New System.Windows.Forms.Button
        Me.btnUpload = New System.Windows.Forms.Button
        Me.btnGetWeight = New System.Windows.Forms.Button
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(8, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(176, 20)
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(4, 244)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(48, 20)
        Me.btnStart.TabIndex = 8
        Me.btnStart.Text = "Start"
        '
        'dgCarcassEntry
        '
        Me.dgCarcassEntry.BackgroundColor = System.Drawing.Color.FromArgb(128, 128, 128)
        Me.dgCarcassEntry.Location = New System.Drawing.Point(4, 52)
        Me.dgCarcassEntry.Name = "dgCarcassEntry"
        Me.dgCarcassEntry.Size = New System.Drawing.Size(232, 188)
        Me.dgCarcassEntry.TabIndex = 7
        Me.dgCarcassEntry.TableStyles.Add(Me.DataGridTableStyle1)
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
        Me.DataGridTextBoxColumn1.Width = 30
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.Width = 40
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.Width = 40
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(58, 244)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(48, 20)
        Me.btnEnd.TabIndex = 6
        Me.btnEnd.Text = "End"
        '
        'txtBodyNo
        '
        Me.txtBodyNo.Location = New System.Drawing.Point(4, 28)
        Me.txtBodyNo.Name = "txtBodyNo"
        Me.txtBodyNo.Size = New System.Drawing.Size(52, 23)
        Me.txtBodyNo.TabIndex = 5
        '
        'txtProductWeight
        '
        Me.txtProductWeight.Location = New System.Drawing.Point(60, 28)
        Me.txtProductWeight.Name = "txtProductWeight"
        Me.txtProductWeight.Size = New System.Drawing.Size(56, 23)
        Me.txtProductWeight.TabIndex = 4
        '
        'btnEnter
        '
        Me.btnEnter.Location = New System.Drawing.Point(188, 28)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(48, 20)
        Me.btnEnter.TabIndex = 3
        Me.btnEnter.Text = "Enter"
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(120, 244)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(64, 20)
        Me.btnUpload.TabIndex = 2
        Me.btnUpload.Text = "Upload"
        '
        'btnGetWeight
        '
        Me.btnGetWeight.Location = New System.Drawing.Point(188, 4)
        Me.btnGetWeight.Name = "btnGetWeight"
        Me.btnGetWeight.Size = New System.Drawing.Size(48, 20)
        Me.btnGetWeight.TabIndex = 1
        Me.btnGetWeight.Text = "Weight"
        '
        'cmbSize
        '
        Me.cmbSize.Location = New System.Drawing.Point(120, 28)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(64, 23)
        Me.cmbSize.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(204, 246)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(32, 20)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "X"
        '
        'frmCarcassEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.btnGetWeight)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.txtProductWeight)
        Me.Controls.Add(Me.txtBodyNo)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.dgCarcassEntry)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lblMsg)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCarcassEntry"
        Me.Text = "Carcass Entry"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents txtProductWeight As System.Windows.Forms.TextBox
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents dgCarcassEntry As System.Windows.Forms.DataGrid
    Friend WithEvents txtBodyNo As System.Windows.Forms.TextBox
    Friend WithEvents btnGetWeight As System.Windows.Forms.Button
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
