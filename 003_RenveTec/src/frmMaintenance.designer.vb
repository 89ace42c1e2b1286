<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaintenance
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnDownloadLocalData = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.lblProgress = New System.Windows.Forms.Label
        Me.prbMain = New System.Windows.Forms.ProgressBar
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnDownloadLocalData
        '
        Me.btnDownloadLocalData.Location = New System.Drawing.Point(4, 28)
        Me.btnDownloadLocalData.Name = "btnDownloadLocalData"
        Me.btnDownloadLocalData.Size = New System.Drawing.Size(232, 24)
        Me.btnDownloadLocalData.TabIndex = 4
        Me.btnDownloadLocalData.Text = "Download Local Data"
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(4, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(200, 20)
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(208, 56)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(28, 20)
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgress.Visible = False
        '
        'prbMain
        '
        Me.prbMain.Location = New System.Drawing.Point(4, 56)
        Me.prbMain.Name = "prbMain"
        Me.prbMain.Size = New System.Drawing.Size(200, 20)
        Me.prbMain.Visible = False
        '
        'lblPrompt
        '
        Me.lblPrompt.Location = New System.Drawing.Point(4, 80)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(232, 36)
        Me.lblPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPrompt.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(204, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(32, 20)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "X"
        '
        'frmMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.prbMain)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnDownloadLocalData)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMaintenance"
        Me.Text = "Maintenance"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnDownloadLocalData As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents prbMain As System.Windows.Forms.ProgressBar
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
End Class
