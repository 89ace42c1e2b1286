<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeliveryAdd
    Inherits System.Windows.Forms.Form

    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.txtRego = New System.Windows.Forms.TextBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbCustomer = New System.Windows.Forms.ComboBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtWeight = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtKillNo = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.btnGetWeight = New System.Windows.Forms.Button
        Me.cmbSide = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnNew = New System.Windows.Forms.Button
        Me.txtID = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnGetDelivery = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDeliveryCount = New System.Windows.Forms.Label
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.chkFastScan = New System.Windows.Forms.CheckBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 20)
        Me.Label2.Text = "Truck Rego:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.Text = "Note:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(2, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.Text = "Search Cust:"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(74, 87)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(92, 21)
        Me.txtSearch.TabIndex = 17
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(74, 66)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(160, 21)
        Me.txtNote.TabIndex = 16
        '
        'txtRego
        '
        Me.txtRego.Location = New System.Drawing.Point(74, 46)
        Me.txtRego.Name = "txtRego"
        Me.txtRego.Size = New System.Drawing.Size(92, 21)
        Me.txtRego.TabIndex = 15
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(170, 87)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(64, 20)
        Me.btnSearch.TabIndex = 18
        Me.btnSearch.Text = "Search"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(2, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 20)
        Me.Label5.Text = "Customer:"
        '
        'cmbCustomer
        '
        Me.cmbCustomer.Location = New System.Drawing.Point(74, 106)
        Me.cmbCustomer.Name = "cmbCustomer"
        Me.cmbCustomer.Size = New System.Drawing.Size(160, 22)
        Me.cmbCustomer.TabIndex = 19
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(170, 231)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(68, 20)
        Me.btnAdd.TabIndex = 25
        Me.btnAdd.Text = "Add"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(86, 231)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(68, 20)
        Me.btnClear.TabIndex = 26
        Me.btnClear.Text = "Clear"
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(74, 207)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(92, 21)
        Me.txtWeight.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(2, 207)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 20)
        Me.Label8.Text = "Weight:"
        '
        'cmbSize
        '
        Me.cmbSize.Items.Add("FULL BODY")
        Me.cmbSize.Items.Add("HALF BODY")
        Me.cmbSize.Items.Add("FORE QUARTER")
        Me.cmbSize.Items.Add("HIND QUARTER")
        Me.cmbSize.Items.Add("RFQR+LFQR")
        Me.cmbSize.Items.Add("RHQR+LHQR")
        Me.cmbSize.Location = New System.Drawing.Point(74, 169)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(92, 22)
        Me.cmbSize.TabIndex = 21
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(2, 169)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 20)
        Me.Label7.Text = "Size:"
        '
        'txtKillNo
        '
        Me.txtKillNo.Location = New System.Drawing.Point(74, 149)
        Me.txtKillNo.Name = "txtKillNo"
        Me.txtKillNo.Size = New System.Drawing.Size(92, 21)
        Me.txtKillNo.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(2, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 20)
        Me.Label6.Text = "Kill Number:"
        '
        'lblPrompt
        '
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(86, 127)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(148, 20)
        '
        'btnGetWeight
        '
        Me.btnGetWeight.Location = New System.Drawing.Point(170, 207)
        Me.btnGetWeight.Name = "btnGetWeight"
        Me.btnGetWeight.Size = New System.Drawing.Size(68, 20)
        Me.btnGetWeight.TabIndex = 24
        Me.btnGetWeight.Text = "Get"
        '
        'cmbSide
        '
        Me.cmbSide.Items.Add("")
        Me.cmbSide.Items.Add("RIGHT")
        Me.cmbSide.Items.Add("LEFT")
        Me.cmbSide.Location = New System.Drawing.Point(74, 188)
        Me.cmbSide.Name = "cmbSide"
        Me.cmbSide.Size = New System.Drawing.Size(92, 22)
        Me.cmbSide.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(2, 188)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 20)
        Me.Label9.Text = "Side:"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(2, 231)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(68, 20)
        Me.btnNew.TabIndex = 27
        Me.btnNew.Text = "New"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(74, 2)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(92, 21)
        Me.txtID.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(2, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 20)
        Me.Label10.Text = "ID:"
        '
        'btnGetDelivery
        '
        Me.btnGetDelivery.Location = New System.Drawing.Point(170, 2)
        Me.btnGetDelivery.Name = "btnGetDelivery"
        Me.btnGetDelivery.Size = New System.Drawing.Size(64, 20)
        Me.btnGetDelivery.TabIndex = 3
        Me.btnGetDelivery.Text = "Get"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "doc1"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(170, 149)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(68, 20)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.Text = "Date:"
        '
        'lblDeliveryCount
        '
        Me.lblDeliveryCount.Location = New System.Drawing.Point(170, 171)
        Me.lblDeliveryCount.Name = "lblDeliveryCount"
        Me.lblDeliveryCount.Size = New System.Drawing.Size(68, 32)
        Me.lblDeliveryCount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'dtpDate
        '
        Me.dtpDate.Location = New System.Drawing.Point(74, 24)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(159, 22)
        Me.dtpDate.TabIndex = 28
        '
        'chkFastScan
        '
        Me.chkFastScan.Location = New System.Drawing.Point(0, 126)
        Me.chkFastScan.Name = "chkFastScan"
        Me.chkFastScan.Size = New System.Drawing.Size(88, 20)
        Me.chkFastScan.TabIndex = 41
        Me.chkFastScan.Text = "Fast Scan"
        '
        'frmDeliveryAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbCustomer)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.chkFastScan)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.lblDeliveryCount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnGetDelivery)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.txtRego)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.txtKillNo)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.cmbSide)
        Me.Controls.Add(Me.txtWeight)
        Me.Controls.Add(Me.btnGetWeight)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnNew)
        Me.Name = "frmDeliveryAdd"
        Me.Text = "Delivery"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents txtRego As System.Windows.Forms.TextBox
    Friend WithEvents cmbCustomer As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtKillNo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents btnGetWeight As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbSide As System.Windows.Forms.ComboBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents btnGetDelivery As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkFastScan As System.Windows.Forms.CheckBox
    Friend WithEvents lblDeliveryCount As System.Windows.Forms.Label

End Class
