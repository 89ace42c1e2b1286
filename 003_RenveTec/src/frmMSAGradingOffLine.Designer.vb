<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMSAGradingOffLine
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtKillNumber = New System.Windows.Forms.TextBox
        Me.btnOpenLot = New System.Windows.Forms.Button
        Me.txtDNABarcode = New System.Windows.Forms.TextBox
        Me.txtHumpHeight = New System.Windows.Forms.TextBox
        Me.txtEMA = New System.Windows.Forms.TextBox
        Me.txtOSS = New System.Windows.Forms.TextBox
        Me.txtAUSMB = New System.Windows.Forms.TextBox
        Me.txtMB = New System.Windows.Forms.TextBox
        Me.cmbMeatColour = New System.Windows.Forms.TextBox
        Me.rbtMCA = New System.Windows.Forms.RadioButton
        Me.rbtMCB = New System.Windows.Forms.RadioButton
        Me.rbtMCC = New System.Windows.Forms.RadioButton
        Me.txtFatColour = New System.Windows.Forms.TextBox
        Me.txtRibFat = New System.Windows.Forms.TextBox
        Me.txtRib = New System.Windows.Forms.TextBox
        Me.txtGradeCode = New System.Windows.Forms.TextBox
        Me.txtPHU = New System.Windows.Forms.TextBox
        Me.txtLoinTemp = New System.Windows.Forms.TextBox
        Me.txtBoningGroup = New System.Windows.Forms.TextBox
        Me.btnGradeAndSave = New System.Windows.Forms.Button
        Me.btnGet = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnCount = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtWeight = New System.Windows.Forms.TextBox
        Me.chkMale = New System.Windows.Forms.CheckBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.Text = "Kill #:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 20)
        Me.Label2.Text = "DNA:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(120, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.Text = "Temp:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.Text = "OSS:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 20)
        Me.Label5.Text = "Hump:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.Text = "MC:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(0, 172)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.Text = "FC:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(120, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 20)
        Me.Label8.Text = "PHU:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(0, 112)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 20)
        Me.Label9.Text = "AUS MB:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 132)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 20)
        Me.Label10.Text = "MSA MB:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(120, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 20)
        Me.Label11.Text = "Rib Fat:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(120, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 20)
        Me.Label12.Text = "Rib:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(124, 172)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 20)
        Me.Label13.Text = "BG:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(0, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 20)
        Me.Label15.Text = "EMA:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(0, 224)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(236, 40)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(120, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 20)
        Me.Label14.Text = "Grade:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKillNumber
        '
        Me.txtKillNumber.Location = New System.Drawing.Point(56, 4)
        Me.txtKillNumber.Name = "txtKillNumber"
        Me.txtKillNumber.Size = New System.Drawing.Size(60, 23)
        Me.txtKillNumber.TabIndex = 18
        '
        'btnOpenLot
        '
        Me.btnOpenLot.Location = New System.Drawing.Point(120, 4)
        Me.btnOpenLot.Name = "btnOpenLot"
        Me.btnOpenLot.Size = New System.Drawing.Size(56, 24)
        Me.btnOpenLot.TabIndex = 19
        Me.btnOpenLot.Text = "Lot"
        '
        'txtDNABarcode
        '
        Me.txtDNABarcode.Location = New System.Drawing.Point(56, 32)
        Me.txtDNABarcode.Name = "txtDNABarcode"
        Me.txtDNABarcode.Size = New System.Drawing.Size(60, 23)
        Me.txtDNABarcode.TabIndex = 20
        '
        'txtHumpHeight
        '
        Me.txtHumpHeight.Location = New System.Drawing.Point(56, 52)
        Me.txtHumpHeight.Name = "txtHumpHeight"
        Me.txtHumpHeight.Size = New System.Drawing.Size(60, 23)
        Me.txtHumpHeight.TabIndex = 21
        '
        'txtEMA
        '
        Me.txtEMA.Location = New System.Drawing.Point(56, 72)
        Me.txtEMA.Name = "txtEMA"
        Me.txtEMA.Size = New System.Drawing.Size(60, 23)
        Me.txtEMA.TabIndex = 22
        '
        'txtOSS
        '
        Me.txtOSS.Location = New System.Drawing.Point(56, 92)
        Me.txtOSS.Name = "txtOSS"
        Me.txtOSS.Size = New System.Drawing.Size(60, 23)
        Me.txtOSS.TabIndex = 23
        '
        'txtAUSMB
        '
        Me.txtAUSMB.Location = New System.Drawing.Point(56, 112)
        Me.txtAUSMB.Name = "txtAUSMB"
        Me.txtAUSMB.Size = New System.Drawing.Size(60, 23)
        Me.txtAUSMB.TabIndex = 24
        '
        'txtMB
        '
        Me.txtMB.Location = New System.Drawing.Point(56, 132)
        Me.txtMB.Name = "txtMB"
        Me.txtMB.Size = New System.Drawing.Size(60, 23)
        Me.txtMB.TabIndex = 25
        '
        'cmbMeatColour
        '
        Me.cmbMeatColour.Location = New System.Drawing.Point(56, 152)
        Me.cmbMeatColour.Name = "cmbMeatColour"
        Me.cmbMeatColour.Size = New System.Drawing.Size(60, 23)
        Me.cmbMeatColour.TabIndex = 26
        '
        'rbtMCA
        '
        Me.rbtMCA.Location = New System.Drawing.Point(124, 152)
        Me.rbtMCA.Name = "rbtMCA"
        Me.rbtMCA.Size = New System.Drawing.Size(36, 20)
        Me.rbtMCA.TabIndex = 27
        Me.rbtMCA.Text = "1A"
        '
        'rbtMCB
        '
        Me.rbtMCB.Location = New System.Drawing.Point(160, 152)
        Me.rbtMCB.Name = "rbtMCB"
        Me.rbtMCB.Size = New System.Drawing.Size(36, 20)
        Me.rbtMCB.TabIndex = 28
        Me.rbtMCB.Text = "1B"
        '
        'rbtMCC
        '
        Me.rbtMCC.Location = New System.Drawing.Point(196, 152)
        Me.rbtMCC.Name = "rbtMCC"
        Me.rbtMCC.Size = New System.Drawing.Size(40, 20)
        Me.rbtMCC.TabIndex = 29
        Me.rbtMCC.Text = "1C"
        '
        'txtFatColour
        '
        Me.txtFatColour.Location = New System.Drawing.Point(56, 172)
        Me.txtFatColour.Name = "txtFatColour"
        Me.txtFatColour.Size = New System.Drawing.Size(60, 23)
        Me.txtFatColour.TabIndex = 30
        '
        'txtRibFat
        '
        Me.txtRibFat.Location = New System.Drawing.Point(176, 32)
        Me.txtRibFat.Name = "txtRibFat"
        Me.txtRibFat.Size = New System.Drawing.Size(60, 23)
        Me.txtRibFat.TabIndex = 31
        '
        'txtRib
        '
        Me.txtRib.Location = New System.Drawing.Point(176, 52)
        Me.txtRib.Name = "txtRib"
        Me.txtRib.Size = New System.Drawing.Size(60, 23)
        Me.txtRib.TabIndex = 32
        '
        'txtGradeCode
        '
        Me.txtGradeCode.Location = New System.Drawing.Point(176, 72)
        Me.txtGradeCode.Name = "txtGradeCode"
        Me.txtGradeCode.Size = New System.Drawing.Size(60, 23)
        Me.txtGradeCode.TabIndex = 33
        '
        'txtPHU
        '
        Me.txtPHU.Location = New System.Drawing.Point(176, 92)
        Me.txtPHU.Name = "txtPHU"
        Me.txtPHU.Size = New System.Drawing.Size(60, 23)
        Me.txtPHU.TabIndex = 34
        '
        'txtLoinTemp
        '
        Me.txtLoinTemp.Location = New System.Drawing.Point(176, 112)
        Me.txtLoinTemp.Name = "txtLoinTemp"
        Me.txtLoinTemp.Size = New System.Drawing.Size(60, 23)
        Me.txtLoinTemp.TabIndex = 35
        '
        'txtBoningGroup
        '
        Me.txtBoningGroup.BackColor = System.Drawing.Color.Yellow
        Me.txtBoningGroup.Location = New System.Drawing.Point(148, 172)
        Me.txtBoningGroup.Name = "txtBoningGroup"
        Me.txtBoningGroup.Size = New System.Drawing.Size(28, 23)
        Me.txtBoningGroup.TabIndex = 38
        '
        'btnGradeAndSave
        '
        Me.btnGradeAndSave.Location = New System.Drawing.Point(0, 196)
        Me.btnGradeAndSave.Name = "btnGradeAndSave"
        Me.btnGradeAndSave.Size = New System.Drawing.Size(56, 24)
        Me.btnGradeAndSave.TabIndex = 39
        Me.btnGradeAndSave.Text = "Grade"
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(120, 196)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(56, 24)
        Me.btnGet.TabIndex = 40
        Me.btnGet.Text = "Get"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(60, 196)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(56, 24)
        Me.btnClear.TabIndex = 41
        Me.btnClear.Text = "Clear"
        '
        'btnCount
        '
        Me.btnCount.Location = New System.Drawing.Point(180, 196)
        Me.btnCount.Name = "btnCount"
        Me.btnCount.Size = New System.Drawing.Size(56, 24)
        Me.btnCount.TabIndex = 42
        Me.btnCount.Text = "Count"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(180, 244)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 20)
        Me.Label16.Text = "OFFLINE"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(120, 132)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 20)
        Me.Label17.Text = "Weight:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(176, 132)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(60, 23)
        Me.txtWeight.TabIndex = 36
        '
        'chkMale
        '
        Me.chkMale.Location = New System.Drawing.Point(184, 172)
        Me.chkMale.Name = "chkMale"
        Me.chkMale.Size = New System.Drawing.Size(52, 20)
        Me.chkMale.TabIndex = 37
        Me.chkMale.Text = "Male"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(208, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 44
        Me.btnClose.Text = "X"
        '
        'frmMSAGradingOffLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtKillNumber)
        Me.Controls.Add(Me.btnOpenLot)
        Me.Controls.Add(Me.txtDNABarcode)
        Me.Controls.Add(Me.txtHumpHeight)
        Me.Controls.Add(Me.txtEMA)
        Me.Controls.Add(Me.txtOSS)
        Me.Controls.Add(Me.txtAUSMB)
        Me.Controls.Add(Me.txtMB)
        Me.Controls.Add(Me.cmbMeatColour)
        Me.Controls.Add(Me.rbtMCA)
        Me.Controls.Add(Me.rbtMCB)
        Me.Controls.Add(Me.rbtMCC)
        Me.Controls.Add(Me.txtFatColour)
        Me.Controls.Add(Me.txtRibFat)
        Me.Controls.Add(Me.txtRib)
        Me.Controls.Add(Me.txtGradeCode)
        Me.Controls.Add(Me.txtPHU)
        Me.Controls.Add(Me.txtLoinTemp)
        Me.Controls.Add(Me.txtWeight)
        Me.Controls.Add(Me.chkMale)
        Me.Controls.Add(Me.txtBoningGroup)
        Me.Controls.Add(Me.btnGradeAndSave)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnCount)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMSAGradingOffLine"
        Me.Text = "MSA Grading Off Line"
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnOpenLot As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents btnGradeAndSave As System.Windows.Forms.Button
    Friend WithEvents txtBoningGroup As System.Windows.Forms.TextBox
    Friend WithEvents chkMale As System.Windows.Forms.CheckBox
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtLoinTemp As System.Windows.Forms.TextBox
    Friend WithEvents txtPHU As System.Windows.Forms.TextBox
    Friend WithEvents txtGradeCode As System.Windows.Forms.TextBox
    Friend WithEvents txtRib As System.Windows.Forms.TextBox
    Friend WithEvents txtRibFat As System.Windows.Forms.TextBox
    Friend WithEvents txtFatColour As System.Windows.Forms.TextBox
    Friend WithEvents cmbMeatColour As System.Windows.Forms.TextBox
    Friend WithEvents txtMB As System.Windows.Forms.TextBox
    Friend WithEvents txtAUSMB As System.Windows.Forms.TextBox
    Friend WithEvents txtOSS As System.Windows.Forms.TextBox
    Friend WithEvents txtEMA As System.Windows.Forms.TextBox
    Friend WithEvents txtHumpHeight As System.Windows.Forms.TextBox
    Friend WithEvents txtDNABarcode As System.Windows.Forms.TextBox
    Friend WithEvents txtKillNumber As System.Windows.Forms.TextBox
    Friend WithEvents rbtMCA As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMCB As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMCC As System.Windows.Forms.RadioButton
    Friend WithEvents btnCount As System.Windows.Forms.Button
End Class
