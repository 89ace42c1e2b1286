<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogon
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtOperatorCode As System.Windows.Forms.TextBox
    Friend WithEvents txtOperatorPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnDownloadLocalData As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents lblTitle1 As System.Windows.Forms.Label
    Friend WithEvents lblTitle2 As System.Windows.Forms.Label
    Friend WithEvents lblTerminalNo As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents prbMain As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New Global.System.ComponentModel.Container()
        Me.lblTitle1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblTitle2 = New System.Windows.Forms.Label
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.lblTerminalNo = New System.Windows.Forms.Label
        Me.txtOperatorCode = New System.Windows.Forms.TextBox
        Me.txtOperatorPassword = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnDownloadLocalData = New System.Windows.Forms.Button
        Me.prbMain = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.SuspendLayout()
        '
        'lblTitle1
        '
        Me.lblTitle1.Location = New System.Drawing.Point(8, 4)
        Me.lblTitle1.Name = "lblTitle1"
        Me.lblTitle1.Size = New System.Drawing.Size(228, 20)
        Me.lblTitle1.Text = "Plant Control System"
        Me.lblTitle1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.Text = "Code :"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 16)
        Me.Label2.Text = "Password :"
        '
        'lblTitle2
        '
        Me.lblTitle2.Location = New System.Drawing.Point(8, 24)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.Size = New System.Drawing.Size(228, 20)
        Me.lblTitle2.Text = "Terminal Operation"
        Me.lblTitle2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPrompt
        '
        Me.lblPrompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrompt.Location = New System.Drawing.Point(4, 176)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(232, 36)
        Me.lblPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPrompt.Visible = False
        '
        'lblTerminalNo
        '
        Me.lblTerminalNo.Location = New System.Drawing.Point(8, 44)
        Me.lblTerminalNo.Name = "lblTerminalNo"
        Me.lblTerminalNo.Size = New System.Drawing.Size(228, 20)
        Me.lblTerminalNo.Text = "Terminal No"
        Me.lblTerminalNo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtOperatorCode
        '
        Me.txtOperatorCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOperatorCode.Location = New System.Drawing.Point(84, 72)
        Me.txtOperatorCode.Name = "txtOperatorCode"
        Me.txtOperatorCode.Size = New System.Drawing.Size(152, 21)
        Me.txtOperatorCode.TabIndex = 8
        '
        'txtOperatorPassword
        '
        Me.txtOperatorPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOperatorPassword.Location = New System.Drawing.Point(84, 96)
        Me.txtOperatorPassword.Name = "txtOperatorPassword"
        Me.txtOperatorPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOperatorPassword.Size = New System.Drawing.Size(152, 21)
        Me.txtOperatorPassword.TabIndex = 9
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(4, 120)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 28)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(84, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 28)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(164, 120)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 28)
        Me.btnExit.TabIndex = 12
        Me.btnExit.Text = "Exit"
        '
        'btnDownloadLocalData
        '
        Me.btnDownloadLocalData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownloadLocalData.Location = New System.Drawing.Point(4, 212)
        Me.btnDownloadLocalData.Name = "btnDownloadLocalData"
        Me.btnDownloadLocalData.Size = New System.Drawing.Size(232, 28)
        Me.btnDownloadLocalData.TabIndex = 13
        Me.btnDownloadLocalData.Text = "Download Local Data"
        Me.btnDownloadLocalData.Visible = False
        '
        'prbMain
        '
        Me.prbMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prbMain.Location = New System.Drawing.Point(4, 152)
        Me.prbMain.Name = "prbMain"
        Me.prbMain.Size = New System.Drawing.Size(200, 20)
        Me.prbMain.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.Location = New System.Drawing.Point(208, 152)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(28, 20)
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgress.Visible = False
        '
        'frmLogon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.prbMain)
        Me.Controls.Add(Me.lblTerminalNo)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.lblTitle2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTitle1)
        Me.Controls.Add(Me.txtOperatorCode)
        Me.Controls.Add(Me.txtOperatorPassword)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnDownloadLocalData)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogon"
        Me.Text = "Logon"
        Me.ResumeLayout(False)

    End Sub

End Class
