<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyboardNumeric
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
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.btn7 = New System.Windows.Forms.Button
        Me.btn8 = New System.Windows.Forms.Button
        Me.btn9 = New System.Windows.Forms.Button
        Me.btn4 = New System.Windows.Forms.Button
        Me.btn5 = New System.Windows.Forms.Button
        Me.btn6 = New System.Windows.Forms.Button
        Me.btn1 = New System.Windows.Forms.Button
        Me.btn2 = New System.Windows.Forms.Button
        Me.btn3 = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btn0 = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPrompt
        '
        Me.lblPrompt.Location = New System.Drawing.Point(4, 7)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(160, 20)
        Me.lblPrompt.Text = "Enter Quantity:"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(4, 31)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(232, 23)
        Me.txtValue.TabIndex = 0
        '
        'btn7
        '
        Me.btn7.Location = New System.Drawing.Point(4, 62)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(74, 50)
        Me.btn7.TabIndex = 1
        Me.btn7.Text = "7"
        '
        'btn8
        '
        Me.btn8.Location = New System.Drawing.Point(82, 62)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(74, 50)
        Me.btn8.TabIndex = 2
        Me.btn8.Text = "8"
        '
        'btn9
        '
        Me.btn9.Location = New System.Drawing.Point(160, 62)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(74, 50)
        Me.btn9.TabIndex = 3
        Me.btn9.Text = "9"
        '
        'btn4
        '
        Me.btn4.Location = New System.Drawing.Point(4, 116)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(74, 50)
        Me.btn4.TabIndex = 4
        Me.btn4.Text = "4"
        '
        'btn5
        '
        Me.btn5.Location = New System.Drawing.Point(82, 116)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(74, 50)
        Me.btn5.TabIndex = 5
        Me.btn5.Text = "5"
        '
        'btn6
        '
        Me.btn6.Location = New System.Drawing.Point(160, 116)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(74, 50)
        Me.btn6.TabIndex = 6
        Me.btn6.Text = "6"
        '
        'btn1
        '
        Me.btn1.Location = New System.Drawing.Point(4, 170)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(74, 50)
        Me.btn1.TabIndex = 7
        Me.btn1.Text = "1"
        '
        'btn2
        '
        Me.btn2.Location = New System.Drawing.Point(82, 170)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(74, 50)
        Me.btn2.TabIndex = 8
        Me.btn2.Text = "2"
        '
        'btn3
        '
        Me.btn3.Location = New System.Drawing.Point(160, 170)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(74, 50)
        Me.btn3.TabIndex = 9
        Me.btn3.Text = "3"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(4, 224)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(74, 50)
        Me.btnClear.TabIndex = 10
        Me.btnClear.Text = "C"
        '
        'btn0
        '
        Me.btn0.Location = New System.Drawing.Point(82, 224)
        Me.btn0.Name = "btn0"
        Me.btn0.Size = New System.Drawing.Size(74, 50)
        Me.btn0.TabIndex = 11
        Me.btn0.Text = "0"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(160, 224)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 50)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(208, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "X"
        '
        'frmKeyboardNumeric
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btn0)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btn3)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.Controls.Add(Me.btn6)
        Me.Controls.Add(Me.btn5)
        Me.Controls.Add(Me.btn4)
        Me.Controls.Add(Me.btn9)
        Me.Controls.Add(Me.btn8)
        Me.Controls.Add(Me.btn7)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblPrompt)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKeyboardNumeric"
        Me.Text = "Quantity"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btn7 As System.Windows.Forms.Button
    Friend WithEvents btn8 As System.Windows.Forms.Button
    Friend WithEvents btn9 As System.Windows.Forms.Button
    Friend WithEvents btn4 As System.Windows.Forms.Button
    Friend WithEvents btn5 As System.Windows.Forms.Button
    Friend WithEvents btn6 As System.Windows.Forms.Button
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btn0 As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
