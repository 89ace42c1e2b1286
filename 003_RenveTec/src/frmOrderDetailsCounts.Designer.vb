<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderDetailsCounts
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtCartonCount As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtCartonCount = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBatches = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtCartonCount
        '
        Me.txtCartonCount.Location = New System.Drawing.Point(124, 4)
        Me.txtCartonCount.Name = "txtCartonCount"
        Me.txtCartonCount.Size = New System.Drawing.Size(108, 23)
        Me.txtCartonCount.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 20)
        Me.Label3.Text = "Please Enter QTY:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(60, 97)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(108, 36)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'lblPrompt
        '
        Me.lblPrompt.Location = New System.Drawing.Point(3, 136)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(228, 36)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 20)
        Me.Label1.Text = "Please Enter Batches:"
        '
        'txtBatches
        '
        Me.txtBatches.Location = New System.Drawing.Point(4, 46)
        Me.txtBatches.Multiline = True
        Me.txtBatches.Name = "txtBatches"
        Me.txtBatches.Size = New System.Drawing.Size(228, 45)
        Me.txtBatches.TabIndex = 0
        '
        'frmOrderDetailsCounts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 179)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtBatches)
        Me.Controls.Add(Me.txtCartonCount)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label3)
        Me.Name = "frmOrderDetailsCounts"
        Me.Text = "Enter QTY"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBatches As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
