<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchBoneAdd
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
        Me.components = New System.ComponentModel.Container
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.txtWeight = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtKillNo = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnGetWeight = New System.Windows.Forms.Button
        Me.btnUpload = New System.Windows.Forms.Button
        Me.txtBatchtID = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnSelectBatch = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPrompt = New System.Windows.Forms.Label
        Me.grdData = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnView = New System.Windows.Forms.Button
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.chkFast = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(92, 232)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(64, 20)
        Me.btnAdd.TabIndex = 15
        Me.btnAdd.Text = "Add"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(176, 188)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(60, 23)
        Me.btnClear.TabIndex = 16
        Me.btnClear.Text = "Clear"
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(80, 208)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(92, 23)
        Me.txtWeight.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(3, 208)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 20)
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
        Me.cmbSize.Location = New System.Drawing.Point(80, 188)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(92, 23)
        Me.cmbSize.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(3, 188)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 20)
        Me.Label7.Text = "Size:"
        '
        'txtKillNo
        '
        Me.txtKillNo.Location = New System.Drawing.Point(80, 167)
        Me.txtKillNo.Name = "txtKillNo"
        Me.txtKillNo.Size = New System.Drawing.Size(92, 23)
        Me.txtKillNo.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 167)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 20)
        Me.Label6.Text = "Kill Number:"
        '
        'btnGetWeight
        '
        Me.btnGetWeight.Location = New System.Drawing.Point(176, 167)
        Me.btnGetWeight.Name = "btnGetWeight"
        Me.btnGetWeight.Size = New System.Drawing.Size(60, 23)
        Me.btnGetWeight.TabIndex = 14
        Me.btnGetWeight.Text = "Get"
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(8, 232)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(64, 20)
        Me.btnUpload.TabIndex = 17
        Me.btnUpload.Text = "Upload"
        '
        'txtBatchtID
        '
        Me.txtBatchtID.Location = New System.Drawing.Point(80, 144)
        Me.txtBatchtID.Name = "txtBatchtID"
        Me.txtBatchtID.Size = New System.Drawing.Size(92, 23)
        Me.txtBatchtID.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(3, 144)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 20)
        Me.Label10.Text = "Batch ID:"
        '
        'btnSelectBatch
        '
        Me.btnSelectBatch.Location = New System.Drawing.Point(176, 144)
        Me.btnSelectBatch.Name = "btnSelectBatch"
        Me.btnSelectBatch.Size = New System.Drawing.Size(60, 23)
        Me.btnSelectBatch.TabIndex = 5
        Me.btnSelectBatch.Text = "Select"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(207, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(29, 20)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "X"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 20)
        Me.Label1.Text = "Date:"
        '
        'lblPrompt
        '
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(8, 120)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(228, 20)
        '
        'grdData
        '
        Me.grdData.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grdData.Location = New System.Drawing.Point(4, 30)
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(232, 86)
        Me.grdData.TabIndex = 1
        Me.grdData.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        '
        'btnView
        '
        Me.btnView.Location = New System.Drawing.Point(176, 232)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(60, 20)
        Me.btnView.TabIndex = 0
        Me.btnView.Text = "View"
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDate.Location = New System.Drawing.Point(80, 4)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(92, 24)
        Me.dtpDate.TabIndex = 18
        '
        'chkFast
        '
        Me.chkFast.Location = New System.Drawing.Point(176, 211)
        Me.chkFast.Name = "chkFast"
        Me.chkFast.Size = New System.Drawing.Size(60, 20)
        Me.chkFast.TabIndex = 25
        Me.chkFast.Text = "Fast"
        '
        'frmBatchBoneAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkFast)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSelectBatch)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtBatchtID)
        Me.Controls.Add(Me.txtKillNo)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.txtWeight)
        Me.Controls.Add(Me.btnGetWeight)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnUpload)
        Me.Name = "frmBatchBoneAdd"
        Me.Text = "Batch Bone"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkFast As System.Windows.Forms.CheckBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtKillNo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnGetWeight As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtBatchtID As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents btnSelectBatch As System.Windows.Forms.Button
    Friend WithEvents grdData As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnView As System.Windows.Forms.Button

End Class
