<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrder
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.cmbCustomer = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.txtOrderNo = New System.Windows.Forms.TextBox
        Me.txtInstructions = New System.Windows.Forms.TextBox
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.dtpCheckout = New System.Windows.Forms.DateTimePicker
        Me.btnClear = New System.Windows.Forms.Button
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnGetOrder = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtID = New System.Windows.Forms.TextBox
        Me.btnProducts = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 23)
        Me.Label1.Text = "Date:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 23)
        Me.Label2.Text = "Delivery:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 23)
        Me.Label3.Text = "Note:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(2, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 23)
        Me.Label4.Text = "Instructions:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(2, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 23)
        Me.Label5.Text = "Customer:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(2, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 23)
        Me.Label6.Text = "Search:"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(80, 145)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(92, 23)
        Me.txtSearch.TabIndex = 22
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(176, 145)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(64, 23)
        Me.btnSearch.TabIndex = 23
        Me.btnSearch.Text = "Search"
        '
        'cmbCustomer
        '
        Me.cmbCustomer.Location = New System.Drawing.Point(80, 168)
        Me.cmbCustomer.Name = "cmbCustomer"
        Me.cmbCustomer.Size = New System.Drawing.Size(160, 23)
        Me.cmbCustomer.TabIndex = 24
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(2, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 23)
        Me.Label7.Text = "Order No:"
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(80, 95)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(159, 23)
        Me.txtNote.TabIndex = 27
        '
        'txtOrderNo
        '
        Me.txtOrderNo.Location = New System.Drawing.Point(80, 72)
        Me.txtOrderNo.Name = "txtOrderNo"
        Me.txtOrderNo.Size = New System.Drawing.Size(92, 23)
        Me.txtOrderNo.TabIndex = 28
        '
        'txtInstructions
        '
        Me.txtInstructions.Location = New System.Drawing.Point(80, 118)
        Me.txtInstructions.Name = "txtInstructions"
        Me.txtInstructions.Size = New System.Drawing.Size(159, 23)
        Me.txtInstructions.TabIndex = 29
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.Location = New System.Drawing.Point(80, 24)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(159, 24)
        Me.dtpDate.TabIndex = 30
        '
        'dtpCheckout
        '
        Me.dtpCheckout.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpCheckout.Location = New System.Drawing.Point(80, 48)
        Me.dtpCheckout.Name = "dtpCheckout"
        Me.dtpCheckout.Size = New System.Drawing.Size(159, 24)
        Me.dtpCheckout.TabIndex = 31
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(6, 220)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(61, 23)
        Me.btnClear.TabIndex = 33
        Me.btnClear.Text = "Clear"
        '
        'lblPrompt
        '
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(77, 194)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(162, 23)
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(72, 220)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(61, 23)
        Me.btnSave.TabIndex = 45
        Me.btnSave.Text = "Save"
        '
        'btnGetOrder
        '
        Me.btnGetOrder.Location = New System.Drawing.Point(175, 1)
        Me.btnGetOrder.Name = "btnGetOrder"
        Me.btnGetOrder.Size = New System.Drawing.Size(64, 23)
        Me.btnGetOrder.TabIndex = 56
        Me.btnGetOrder.Text = "Get"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(2, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 23)
        Me.Label8.Text = "Order ID:"
        '
        'txtID
        '
        Me.txtID.Location = New System.Drawing.Point(80, 1)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(93, 23)
        Me.txtID.TabIndex = 58
        '
        'btnProducts
        '
        Me.btnProducts.Location = New System.Drawing.Point(138, 220)
        Me.btnProducts.Name = "btnProducts"
        Me.btnProducts.Size = New System.Drawing.Size(62, 23)
        Me.btnProducts.TabIndex = 68
        Me.btnProducts.Text = "Products"
        Me.btnProducts.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(211, 220)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 78
        Me.btnClose.Text = "X"
        '
        'frmOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnProducts)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnGetOrder)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.dtpCheckout)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.txtInstructions)
        Me.Controls.Add(Me.txtOrderNo)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.cmbCustomer)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOrder"
        Me.Text = "Order"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents cmbCustomer As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderNo As System.Windows.Forms.TextBox
    Friend WithEvents txtInstructions As System.Windows.Forms.TextBox
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpCheckout As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnGetOrder As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents btnProducts As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
