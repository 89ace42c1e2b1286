<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPalletUpdate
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
        Me.btnSet = New System.Windows.Forms.Button
        Me.txtPalletNo = New System.Windows.Forms.TextBox
        Me.lblMsg = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblBay = New System.Windows.Forms.Label
        Me.txtPalletBay = New System.Windows.Forms.TextBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(179, 27)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(56, 20)
        Me.btnSet.TabIndex = 2
        Me.btnSet.Text = "Get"
        '
        'txtPalletNo
        '
        Me.txtPalletNo.Location = New System.Drawing.Point(78, 27)
        Me.txtPalletNo.Name = "txtPalletNo"
        Me.txtPalletNo.Size = New System.Drawing.Size(95, 23)
        Me.txtPalletNo.TabIndex = 3
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(3, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(232, 20)
        Me.lblMsg.Text = "Enter Paller Number :"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 20)
        Me.Label1.Text = "Pallet ID:"
        '
        'lblBay
        '
        Me.lblBay.Enabled = False
        Me.lblBay.Location = New System.Drawing.Point(3, 93)
        Me.lblBay.Name = "lblBay"
        Me.lblBay.Size = New System.Drawing.Size(69, 20)
        Me.lblBay.Text = "Pallet Bay:"
        '
        'txtPalletBay
        '
        Me.txtPalletBay.Enabled = False
        Me.txtPalletBay.Location = New System.Drawing.Point(78, 93)
        Me.txtPalletBay.Name = "txtPalletBay"
        Me.txtPalletBay.Size = New System.Drawing.Size(95, 23)
        Me.txtPalletBay.TabIndex = 11
        '
        'btnUpdate
        '
        Me.btnUpdate.Enabled = False
        Me.btnUpdate.Location = New System.Drawing.Point(179, 96)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(56, 20)
        Me.btnUpdate.TabIndex = 13
        Me.btnUpdate.Text = "Update"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(179, 53)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(56, 20)
        Me.btnClear.TabIndex = 17
        Me.btnClear.Text = "Clear"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(207, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 21)
        Me.btnClose.TabIndex = 21
        Me.btnClose.Text = "X"
        '
        'frmPalletUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.lblBay)
        Me.Controls.Add(Me.txtPalletBay)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.txtPalletNo)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPalletUpdate"
        Me.Text = "Pallet Update"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents txtPalletNo As System.Windows.Forms.TextBox
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBay As System.Windows.Forms.Label
    Friend WithEvents txtPalletBay As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
