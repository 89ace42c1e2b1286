<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMSALotOffLine
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblfldMSASaleyard1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSABreedPerc1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSAHGPStatus1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSARinseFlush1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSAMilkFedVealer1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSAHungMethod1 As System.Windows.Forms.Label
    Friend WithEvents txtHungStyle As System.Windows.Forms.TextBox
    Friend WithEvents txtBreedPercentage As System.Windows.Forms.TextBox
    Friend WithEvents chkHGP As System.Windows.Forms.CheckBox
    Friend WithEvents chkRinseFlush As System.Windows.Forms.CheckBox
    Friend WithEvents chkMilkFedVealer As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaleYard As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLotNo As System.Windows.Forms.TextBox
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblfldMSASaleyard1 = New System.Windows.Forms.Label
        Me.lblfldMSABreedPerc1 = New System.Windows.Forms.Label
        Me.lblfldMSAHGPStatus1 = New System.Windows.Forms.Label
        Me.lblfldMSARinseFlush1 = New System.Windows.Forms.Label
        Me.lblfldMSAMilkFedVealer1 = New System.Windows.Forms.Label
        Me.lblfldMSAHungMethod1 = New System.Windows.Forms.Label
        Me.txtHungStyle = New System.Windows.Forms.TextBox
        Me.txtBreedPercentage = New System.Windows.Forms.TextBox
        Me.chkHGP = New System.Windows.Forms.CheckBox
        Me.chkRinseFlush = New System.Windows.Forms.CheckBox
        Me.chkMilkFedVealer = New System.Windows.Forms.CheckBox
        Me.chkSaleYard = New System.Windows.Forms.CheckBox
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtLotNo = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblfldMSASaleyard1
        '
        Me.lblfldMSASaleyard1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSASaleyard1.Location = New System.Drawing.Point(116, 84)
        Me.lblfldMSASaleyard1.Name = "lblfldMSASaleyard1"
        Me.lblfldMSASaleyard1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSASaleyard1.Text = "Saleyard:"
        '
        'lblfldMSABreedPerc1
        '
        Me.lblfldMSABreedPerc1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSABreedPerc1.Location = New System.Drawing.Point(4, 44)
        Me.lblfldMSABreedPerc1.Name = "lblfldMSABreedPerc1"
        Me.lblfldMSABreedPerc1.Size = New System.Drawing.Size(48, 20)
        Me.lblfldMSABreedPerc1.Text = "Breed:"
        '
        'lblfldMSAHGPStatus1
        '
        Me.lblfldMSAHGPStatus1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSAHGPStatus1.Location = New System.Drawing.Point(4, 64)
        Me.lblfldMSAHGPStatus1.Name = "lblfldMSAHGPStatus1"
        Me.lblfldMSAHGPStatus1.Size = New System.Drawing.Size(48, 20)
        Me.lblfldMSAHGPStatus1.Text = "HGP:"
        '
        'lblfldMSARinseFlush1
        '
        Me.lblfldMSARinseFlush1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSARinseFlush1.Location = New System.Drawing.Point(4, 84)
        Me.lblfldMSARinseFlush1.Name = "lblfldMSARinseFlush1"
        Me.lblfldMSARinseFlush1.Size = New System.Drawing.Size(48, 20)
        Me.lblfldMSARinseFlush1.Text = "Rinse:"
        '
        'lblfldMSAMilkFedVealer1
        '
        Me.lblfldMSAMilkFedVealer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSAMilkFedVealer1.Location = New System.Drawing.Point(116, 44)
        Me.lblfldMSAMilkFedVealer1.Name = "lblfldMSAMilkFedVealer1"
        Me.lblfldMSAMilkFedVealer1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSAMilkFedVealer1.Text = "MFV:"
        '
        'lblfldMSAHungMethod1
        '
        Me.lblfldMSAHungMethod1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSAHungMethod1.Location = New System.Drawing.Point(116, 64)
        Me.lblfldMSAHungMethod1.Name = "lblfldMSAHungMethod1"
        Me.lblfldMSAHungMethod1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSAHungMethod1.Text = "Hung:"
        '
        'txtHungStyle
        '
        Me.txtHungStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtHungStyle.Location = New System.Drawing.Point(164, 64)
        Me.txtHungStyle.Name = "txtHungStyle"
        Me.txtHungStyle.Size = New System.Drawing.Size(72, 19)
        Me.txtHungStyle.TabIndex = 11
        '
        'txtBreedPercentage
        '
        Me.txtBreedPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtBreedPercentage.Location = New System.Drawing.Point(44, 44)
        Me.txtBreedPercentage.Name = "txtBreedPercentage"
        Me.txtBreedPercentage.Size = New System.Drawing.Size(60, 19)
        Me.txtBreedPercentage.TabIndex = 12
        '
        'chkHGP
        '
        Me.chkHGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkHGP.Location = New System.Drawing.Point(44, 64)
        Me.chkHGP.Name = "chkHGP"
        Me.chkHGP.Size = New System.Drawing.Size(24, 20)
        Me.chkHGP.TabIndex = 10
        '
        'chkRinseFlush
        '
        Me.chkRinseFlush.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkRinseFlush.Location = New System.Drawing.Point(44, 84)
        Me.chkRinseFlush.Name = "chkRinseFlush"
        Me.chkRinseFlush.Size = New System.Drawing.Size(24, 20)
        Me.chkRinseFlush.TabIndex = 9
        '
        'chkMilkFedVealer
        '
        Me.chkMilkFedVealer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkMilkFedVealer.Location = New System.Drawing.Point(164, 44)
        Me.chkMilkFedVealer.Name = "chkMilkFedVealer"
        Me.chkMilkFedVealer.Size = New System.Drawing.Size(28, 20)
        Me.chkMilkFedVealer.TabIndex = 8
        '
        'chkSaleYard
        '
        Me.chkSaleYard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkSaleYard.Location = New System.Drawing.Point(164, 84)
        Me.chkSaleYard.Name = "chkSaleYard"
        Me.chkSaleYard.Size = New System.Drawing.Size(28, 20)
        Me.chkSaleYard.TabIndex = 7
        '
        'lblPrompt
        '
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblPrompt.Location = New System.Drawing.Point(4, 136)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(232, 92)
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnSave.Location = New System.Drawing.Point(4, 108)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 24)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnClose.Location = New System.Drawing.Point(164, 108)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 24)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        '
        'txtLotNo
        '
        Me.txtLotNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLotNo.Location = New System.Drawing.Point(44, 24)
        Me.txtLotNo.Name = "txtLotNo"
        Me.txtLotNo.Size = New System.Drawing.Size(60, 19)
        Me.txtLotNo.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 20)
        Me.Label1.Text = "Lot No:"
        '
        'txtDate
        '
        Me.txtDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDate.Location = New System.Drawing.Point(172, 24)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(72, 19)
        Me.txtDate.TabIndex = 0
        Me.txtDate.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 20)
        Me.Label2.Text = "Date:"
        '
        'frmMSALotOffLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLotNo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.chkSaleYard)
        Me.Controls.Add(Me.chkMilkFedVealer)
        Me.Controls.Add(Me.chkRinseFlush)
        Me.Controls.Add(Me.chkHGP)
        Me.Controls.Add(Me.txtHungStyle)
        Me.Controls.Add(Me.txtBreedPercentage)
        Me.Controls.Add(Me.lblfldMSASaleyard1)
        Me.Controls.Add(Me.lblfldMSABreedPerc1)
        Me.Controls.Add(Me.lblfldMSAHGPStatus1)
        Me.Controls.Add(Me.lblfldMSARinseFlush1)
        Me.Controls.Add(Me.lblfldMSAMilkFedVealer1)
        Me.Controls.Add(Me.lblfldMSAHungMethod1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMSALotOffLine"
        Me.Text = "MSA Lot"
        Me.ResumeLayout(False)

    End Sub
End Class
