Partial Public Class frmExecuting
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPrompt As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblPrompt
        '
        Me.lblPrompt.Location = New System.Drawing.Point(0, 8)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(232, 32)
        Me.lblPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmExecuting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 47)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblPrompt)
        Me.Name = "frmExecuting"
        Me.Text = "Please Wait Executing ..."
        Me.ResumeLayout(False)

    End Sub

End Class
