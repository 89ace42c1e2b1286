Partial Class frmMSALot
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents lblfldMSASaleyard1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSABreedPerc1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSAHGPStatus1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSARinseFlush1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSAMilkFedVealer1 As System.Windows.Forms.Label
    Friend WithEvents lblfldMSAHungMethod1 As System.Windows.Forms.Label
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtHungStyle As System.Windows.Forms.TextBox
    Friend WithEvents txtBreedPercentage As System.Windows.Forms.TextBox
    Friend WithEvents chkHGP As System.Windows.Forms.CheckBox
    Friend WithEvents chkRinseFlush As System.Windows.Forms.CheckBox
    Friend WithEvents chkMilkFedVealer As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaleYard As System.Windows.Forms.CheckBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblfldMSASaleyard1 = New System.Windows.Forms.Label
        Me.lblfldMSABreedPerc1 = New System.Windows.Forms.Label
        Me.lblfldMSAHGPStatus1 = New System.Windows.Forms.Label
        Me.lblfldMSARinseFlush1 = New System.Windows.Forms.Label
        Me.lblfldMSAMilkFedVealer1 = New System.Windows.Forms.Label
        Me.lblfldMSAHungMethod1 = New System.Windows.Forms.Label
        Me.txtHungStyle = New System.Windows.Forms.TextBox
        Me.txtBreedPercentage = New System.Windows.Forms.TextBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.chkHGP = New System.Windows.Forms.CheckBox
        Me.chkRinseFlush = New System.Windows.Forms.CheckBox
        Me.chkMilkFedVealer = New System.Windows.Forms.CheckBox
        Me.chkSaleYard = New System.Windows.Forms.CheckBox
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnRead = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblfldMSASaleyard1
        '
        Me.lblfldMSASaleyard1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSASaleyard1.Location = New System.Drawing.Point(120, 64)
        Me.lblfldMSASaleyard1.Name = "lblfldMSASaleyard1"
        Me.lblfldMSASaleyard1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSASaleyard1.Text = "Saleyard:"
        '
        'lblfldMSABreedPerc1
        '
        Me.lblfldMSABreedPerc1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSABreedPerc1.Location = New System.Drawing.Point(4, 24)
        Me.lblfldMSABreedPerc1.Name = "lblfldMSABreedPerc1"
        Me.lblfldMSABreedPerc1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSABreedPerc1.Text = "Breed:"
        '
        'lblfldMSAHGPStatus1
        '
        Me.lblfldMSAHGPStatus1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSAHGPStatus1.Location = New System.Drawing.Point(4, 44)
        Me.lblfldMSAHGPStatus1.Name = "lblfldMSAHGPStatus1"
        Me.lblfldMSAHGPStatus1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSAHGPStatus1.Text = "HGP:"
        '
        'lblfldMSARinseFlush1
        '
        Me.lblfldMSARinseFlush1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSARinseFlush1.Location = New System.Drawing.Point(4, 64)
        Me.lblfldMSARinseFlush1.Name = "lblfldMSARinseFlush1"
        Me.lblfldMSARinseFlush1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSARinseFlush1.Text = "Rinse:"
        '
        'lblfldMSAMilkFedVealer1
        '
        Me.lblfldMSAMilkFedVealer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSAMilkFedVealer1.Location = New System.Drawing.Point(120, 24)
        Me.lblfldMSAMilkFedVealer1.Name = "lblfldMSAMilkFedVealer1"
        Me.lblfldMSAMilkFedVealer1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSAMilkFedVealer1.Text = "MFV:"
        '
        'lblfldMSAHungMethod1
        '
        Me.lblfldMSAHungMethod1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblfldMSAHungMethod1.Location = New System.Drawing.Point(120, 44)
        Me.lblfldMSAHungMethod1.Name = "lblfldMSAHungMethod1"
        Me.lblfldMSAHungMethod1.Size = New System.Drawing.Size(52, 20)
        Me.lblfldMSAHungMethod1.Text = "Hung:"
        '
        'txtHungStyle
        '
        Me.txtHungStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtHungStyle.Location = New System.Drawing.Point(172, 44)
        Me.txtHungStyle.Name = "txtHungStyle"
        Me.txtHungStyle.Size = New System.Drawing.Size(60, 19)
        Me.txtHungStyle.TabIndex = 9
        '
        'txtBreedPercentage
        '
        Me.txtBreedPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtBreedPercentage.Location = New System.Drawing.Point(56, 24)
        Me.txtBreedPercentage.Name = "txtBreedPercentage"
        Me.txtBreedPercentage.Size = New System.Drawing.Size(60, 19)
        Me.txtBreedPercentage.TabIndex = 10
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(232, 20)
        Me.lblMessage.Text = "Lot Number Date"
        '
        'chkHGP
        '
        Me.chkHGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkHGP.Location = New System.Drawing.Point(56, 44)
        Me.chkHGP.Name = "chkHGP"
        Me.chkHGP.Size = New System.Drawing.Size(20, 20)
        Me.chkHGP.TabIndex = 7
        '
        'chkRinseFlush
        '
        Me.chkRinseFlush.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkRinseFlush.Location = New System.Drawing.Point(56, 64)
        Me.chkRinseFlush.Name = "chkRinseFlush"
        Me.chkRinseFlush.Size = New System.Drawing.Size(20, 20)
        Me.chkRinseFlush.TabIndex = 6
        '
        'chkMilkFedVealer
        '
        Me.chkMilkFedVealer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkMilkFedVealer.Location = New System.Drawing.Point(172, 24)
        Me.chkMilkFedVealer.Name = "chkMilkFedVealer"
        Me.chkMilkFedVealer.Size = New System.Drawing.Size(20, 20)
        Me.chkMilkFedVealer.TabIndex = 5
        '
        'chkSaleYard
        '
        Me.chkSaleYard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkSaleYard.Location = New System.Drawing.Point(172, 64)
        Me.chkSaleYard.Name = "chkSaleYard"
        Me.chkSaleYard.Size = New System.Drawing.Size(20, 20)
        Me.chkSaleYard.TabIndex = 4
        '
        'lblPrompt
        '
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblPrompt.Location = New System.Drawing.Point(4, 116)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(232, 104)
        '
        'btnUpdate
        '
        Me.btnUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnUpdate.Location = New System.Drawing.Point(84, 88)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(72, 24)
        Me.btnUpdate.TabIndex = 3
        Me.btnUpdate.Text = "Update"
        '
        'btnRead
        '
        Me.btnRead.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnRead.Location = New System.Drawing.Point(4, 88)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(72, 24)
        Me.btnRead.TabIndex = 1
        Me.btnRead.Text = "Read"
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnClose.Location = New System.Drawing.Point(164, 88)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 24)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        '
        'frmMSALot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.chkSaleYard)
        Me.Controls.Add(Me.chkMilkFedVealer)
        Me.Controls.Add(Me.chkRinseFlush)
        Me.Controls.Add(Me.chkHGP)
        Me.Controls.Add(Me.lblMessage)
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
        Me.Name = "frmMSALot"
        Me.Text = "MSA Lot"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
