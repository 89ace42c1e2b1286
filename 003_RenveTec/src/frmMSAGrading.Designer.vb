Partial Class frmMSAGrading
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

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
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnOpenLot As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents btnGradeAndSave As System.Windows.Forms.Button
    Friend WithEvents txtBoningGroup As System.Windows.Forms.TextBox
    Friend WithEvents txtLoinTemp As System.Windows.Forms.TextBox
    Friend WithEvents txtPHU As System.Windows.Forms.TextBox
    Friend WithEvents txtGradeCode As System.Windows.Forms.TextBox
    Friend WithEvents txtRib As System.Windows.Forms.TextBox
    Friend WithEvents txtRibFat As System.Windows.Forms.TextBox
    Friend WithEvents txtFatColour As System.Windows.Forms.TextBox
    Friend WithEvents txtMB As System.Windows.Forms.TextBox
    Friend WithEvents txtAUSMB As System.Windows.Forms.TextBox
    Friend WithEvents txtOSS As System.Windows.Forms.TextBox
    Friend WithEvents txtEMA As System.Windows.Forms.TextBox
    Friend WithEvents txtHumpHeight As System.Windows.Forms.TextBox
    Friend WithEvents txtDNABarcode As System.Windows.Forms.TextBox
    Friend WithEvents txtKillNumber As System.Windows.Forms.TextBox
    Friend WithEvents btnCount As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtFailMisc As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtHidePullerDamage As System.Windows.Forms.TextBox
    Friend WithEvents chkFatDist As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmbMeatColour As System.Windows.Forms.ComboBox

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
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtFailMisc = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtHidePullerDamage = New System.Windows.Forms.TextBox
        Me.chkFatDist = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cmbMeatColour = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 20)
        Me.Label1.Text = "Kill No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 20)
        Me.Label2.Text = "DNA"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(120, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 20)
        Me.Label3.Text = "Temp"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.Text = "OSS"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 20)
        Me.Label5.Text = "Hump"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 20)
        Me.Label6.Text = "MC"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(0, 173)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 20)
        Me.Label7.Text = "FC"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(120, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 20)
        Me.Label8.Text = "PHU"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(0, 113)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 20)
        Me.Label9.Text = "AUS MB"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 133)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 20)
        Me.Label10.Text = "MSA MB"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(120, 33)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 20)
        Me.Label11.Text = "Rib Fat"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(120, 53)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 20)
        Me.Label12.Text = "Rib"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(121, 198)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 20)
        Me.Label13.Tag = "0."
        Me.Label13.Text = "PBR:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(0, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 20)
        Me.Label15.Text = "EMA"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(4, 250)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(232, 40)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(120, 73)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 20)
        Me.Label14.Text = "Grade"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKillNumber
        '
        Me.txtKillNumber.Location = New System.Drawing.Point(57, 4)
        Me.txtKillNumber.Name = "txtKillNumber"
        Me.txtKillNumber.Size = New System.Drawing.Size(60, 21)
        Me.txtKillNumber.TabIndex = 0
        '
        'btnOpenLot
        '
        Me.btnOpenLot.Location = New System.Drawing.Point(121, 4)
        Me.btnOpenLot.Name = "btnOpenLot"
        Me.btnOpenLot.Size = New System.Drawing.Size(56, 24)
        Me.btnOpenLot.TabIndex = 1
        Me.btnOpenLot.Text = "Lot"
        '
        'txtDNABarcode
        '
        Me.txtDNABarcode.Location = New System.Drawing.Point(57, 32)
        Me.txtDNABarcode.Name = "txtDNABarcode"
        Me.txtDNABarcode.Size = New System.Drawing.Size(60, 21)
        Me.txtDNABarcode.TabIndex = 2
        '
        'txtHumpHeight
        '
        Me.txtHumpHeight.Location = New System.Drawing.Point(57, 52)
        Me.txtHumpHeight.Name = "txtHumpHeight"
        Me.txtHumpHeight.Size = New System.Drawing.Size(60, 21)
        Me.txtHumpHeight.TabIndex = 3
        '
        'txtEMA
        '
        Me.txtEMA.Location = New System.Drawing.Point(57, 72)
        Me.txtEMA.Name = "txtEMA"
        Me.txtEMA.Size = New System.Drawing.Size(60, 21)
        Me.txtEMA.TabIndex = 4
        '
        'txtOSS
        '
        Me.txtOSS.Location = New System.Drawing.Point(57, 92)
        Me.txtOSS.Name = "txtOSS"
        Me.txtOSS.Size = New System.Drawing.Size(60, 21)
        Me.txtOSS.TabIndex = 5
        '
        'txtAUSMB
        '
        Me.txtAUSMB.Location = New System.Drawing.Point(57, 112)
        Me.txtAUSMB.Name = "txtAUSMB"
        Me.txtAUSMB.Size = New System.Drawing.Size(60, 21)
        Me.txtAUSMB.TabIndex = 6
        '
        'txtMB
        '
        Me.txtMB.Location = New System.Drawing.Point(57, 132)
        Me.txtMB.Name = "txtMB"
        Me.txtMB.Size = New System.Drawing.Size(60, 21)
        Me.txtMB.TabIndex = 7
        '
        'txtFatColour
        '
        Me.txtFatColour.Location = New System.Drawing.Point(57, 172)
        Me.txtFatColour.Name = "txtFatColour"
        Me.txtFatColour.Size = New System.Drawing.Size(60, 21)
        Me.txtFatColour.TabIndex = 9
        '
        'txtRibFat
        '
        Me.txtRibFat.Location = New System.Drawing.Point(179, 32)
        Me.txtRibFat.Name = "txtRibFat"
        Me.txtRibFat.Size = New System.Drawing.Size(60, 21)
        Me.txtRibFat.TabIndex = 11
        '
        'txtRib
        '
        Me.txtRib.Location = New System.Drawing.Point(179, 52)
        Me.txtRib.Name = "txtRib"
        Me.txtRib.Size = New System.Drawing.Size(60, 21)
        Me.txtRib.TabIndex = 12
        '
        'txtGradeCode
        '
        Me.txtGradeCode.Location = New System.Drawing.Point(179, 72)
        Me.txtGradeCode.Name = "txtGradeCode"
        Me.txtGradeCode.Size = New System.Drawing.Size(60, 21)
        Me.txtGradeCode.TabIndex = 13
        '
        'txtPHU
        '
        Me.txtPHU.Location = New System.Drawing.Point(179, 92)
        Me.txtPHU.Name = "txtPHU"
        Me.txtPHU.Size = New System.Drawing.Size(60, 21)
        Me.txtPHU.TabIndex = 14
        '
        'txtLoinTemp
        '
        Me.txtLoinTemp.Location = New System.Drawing.Point(179, 112)
        Me.txtLoinTemp.Name = "txtLoinTemp"
        Me.txtLoinTemp.Size = New System.Drawing.Size(60, 21)
        Me.txtLoinTemp.TabIndex = 15
        '
        'txtBoningGroup
        '
        Me.txtBoningGroup.BackColor = System.Drawing.Color.Yellow
        Me.txtBoningGroup.Location = New System.Drawing.Point(179, 195)
        Me.txtBoningGroup.Name = "txtBoningGroup"
        Me.txtBoningGroup.Size = New System.Drawing.Size(60, 21)
        Me.txtBoningGroup.TabIndex = 23
        '
        'btnGradeAndSave
        '
        Me.btnGradeAndSave.Location = New System.Drawing.Point(0, 221)
        Me.btnGradeAndSave.Name = "btnGradeAndSave"
        Me.btnGradeAndSave.Size = New System.Drawing.Size(56, 24)
        Me.btnGradeAndSave.TabIndex = 18
        Me.btnGradeAndSave.Text = "Grade"
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(122, 221)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(56, 24)
        Me.btnGet.TabIndex = 20
        Me.btnGet.Text = "Get"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(61, 221)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(56, 24)
        Me.btnClear.TabIndex = 19
        Me.btnClear.Text = "Clear"
        '
        'btnCount
        '
        Me.btnCount.Location = New System.Drawing.Point(183, 221)
        Me.btnCount.Name = "btnCount"
        Me.btnCount.Size = New System.Drawing.Size(56, 24)
        Me.btnCount.TabIndex = 21
        Me.btnCount.Text = "Count"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(211, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 22
        Me.btnClose.Text = "X"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(119, 133)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 20)
        Me.Label16.Text = "Fail Misc"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFailMisc
        '
        Me.txtFailMisc.Location = New System.Drawing.Point(179, 132)
        Me.txtFailMisc.Name = "txtFailMisc"
        Me.txtFailMisc.Size = New System.Drawing.Size(60, 21)
        Me.txtFailMisc.TabIndex = 16
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(0, 195)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 20)
        Me.Label17.Text = "Hide PD:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtHidePullerDamage
        '
        Me.txtHidePullerDamage.Location = New System.Drawing.Point(57, 192)
        Me.txtHidePullerDamage.Name = "txtHidePullerDamage"
        Me.txtHidePullerDamage.Size = New System.Drawing.Size(60, 21)
        Me.txtHidePullerDamage.TabIndex = 10
        '
        'chkFatDist
        '
        Me.chkFatDist.Location = New System.Drawing.Point(183, 159)
        Me.chkFatDist.Name = "chkFatDist"
        Me.chkFatDist.Size = New System.Drawing.Size(53, 16)
        Me.chkFatDist.TabIndex = 17
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(119, 157)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 20)
        Me.Label18.Text = "Fat Dist"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbMeatColour
        '
        Me.cmbMeatColour.Items.Add("1A")
        Me.cmbMeatColour.Items.Add("1B")
        Me.cmbMeatColour.Items.Add("1C")
        Me.cmbMeatColour.Items.Add("2")
        Me.cmbMeatColour.Items.Add("3")
        Me.cmbMeatColour.Items.Add("4")
        Me.cmbMeatColour.Items.Add("5")
        Me.cmbMeatColour.Items.Add("6")
        Me.cmbMeatColour.Items.Add("7")
        Me.cmbMeatColour.Location = New System.Drawing.Point(57, 153)
        Me.cmbMeatColour.Name = "cmbMeatColour"
        Me.cmbMeatColour.Size = New System.Drawing.Size(60, 22)
        Me.cmbMeatColour.TabIndex = 8
        '
        'frmMSAGrading
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbMeatColour)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.chkFatDist)
        Me.Controls.Add(Me.txtHidePullerDamage)
        Me.Controls.Add(Me.txtFailMisc)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.btnClose)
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
        Me.Controls.Add(Me.txtFatColour)
        Me.Controls.Add(Me.txtRibFat)
        Me.Controls.Add(Me.txtRib)
        Me.Controls.Add(Me.txtGradeCode)
        Me.Controls.Add(Me.txtPHU)
        Me.Controls.Add(Me.txtLoinTemp)
        Me.Controls.Add(Me.txtBoningGroup)
        Me.Controls.Add(Me.btnGradeAndSave)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnCount)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMSAGrading"
        Me.Text = "MSA Grading"
        Me.ResumeLayout(False)

    End Sub
End Class
