Partial Class frmStockTake
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
    Friend WithEvents cmbLocations As System.Windows.Forms.ComboBox
    Friend WithEvents txtProductQTY As System.Windows.Forms.TextBox
    Friend WithEvents chkPromptQTY As System.Windows.Forms.CheckBox

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    Friend WithEvents lblMsg As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents dgStock As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents txtProductCode As System.Windows.Forms.TextBox
    Friend WithEvents txtProductWeight As System.Windows.Forms.TextBox
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnProductSearch As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.dgStock = New System.Windows.Forms.DataGrid()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.txtProductWeight = New System.Windows.Forms.TextBox()
        Me.btnEnter = New System.Windows.Forms.Button()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnProductSearch = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkPromptQTY = New System.Windows.Forms.CheckBox()
        Me.cmbLocations = New System.Windows.Forms.ComboBox()
        Me.txtProductQTY = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(4, 240)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(207, 20)
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(4, 217)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(48, 20)
        Me.btnStart.TabIndex = 7
        Me.btnStart.Text = "Start"
        '
        'dgStock
        '
        Me.dgStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgStock.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgStock.Location = New System.Drawing.Point(4, 50)
        Me.dgStock.Name = "dgStock"
        Me.dgStock.Size = New System.Drawing.Size(232, 166)
        Me.dgStock.TabIndex = 6
        Me.dgStock.TableStyles.Add(Me.DataGridTableStyle1)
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
        Me.DataGridTextBoxColumn1.Width = 150
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.Width = 80
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.Width = 100
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(53, 217)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(48, 20)
        Me.btnEnd.TabIndex = 5
        Me.btnEnd.Text = "End"
        '
        'txtProductCode
        '
        Me.txtProductCode.Location = New System.Drawing.Point(4, 26)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(129, 21)
        Me.txtProductCode.TabIndex = 4
        '
        'txtProductWeight
        '
        Me.txtProductWeight.Location = New System.Drawing.Point(139, 26)
        Me.txtProductWeight.Name = "txtProductWeight"
        Me.txtProductWeight.Size = New System.Drawing.Size(45, 21)
        Me.txtProductWeight.TabIndex = 3
        '
        'btnEnter
        '
        Me.btnEnter.Location = New System.Drawing.Point(188, 26)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(48, 20)
        Me.btnEnter.TabIndex = 2
        Me.btnEnter.Text = "Enter"
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(104, 217)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(55, 20)
        Me.btnUpload.TabIndex = 1
        Me.btnUpload.Text = "Upload"
        '
        'btnProductSearch
        '
        Me.btnProductSearch.Location = New System.Drawing.Point(188, 5)
        Me.btnProductSearch.Name = "btnProductSearch"
        Me.btnProductSearch.Size = New System.Drawing.Size(48, 20)
        Me.btnProductSearch.TabIndex = 0
        Me.btnProductSearch.Text = "Search"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(208, 240)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 20)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "X"
        '
        'chkPromptQTY
        '
        Me.chkPromptQTY.Location = New System.Drawing.Point(165, 217)
        Me.chkPromptQTY.Name = "chkPromptQTY"
        Me.chkPromptQTY.Size = New System.Drawing.Size(71, 20)
        Me.chkPromptQTY.TabIndex = 16
        Me.chkPromptQTY.Text = "Prompt"
        '
        'cmbLocations
        '
        Me.cmbLocations.Location = New System.Drawing.Point(4, 2)
        Me.cmbLocations.Name = "cmbLocations"
        Me.cmbLocations.Size = New System.Drawing.Size(129, 22)
        Me.cmbLocations.TabIndex = 18
        '
        'txtProductQTY
        '
        Me.txtProductQTY.Location = New System.Drawing.Point(139, 2)
        Me.txtProductQTY.Name = "txtProductQTY"
        Me.txtProductQTY.Size = New System.Drawing.Size(45, 21)
        Me.txtProductQTY.TabIndex = 3
        '
        'frmStockTake
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmbLocations)
        Me.Controls.Add(Me.chkPromptQTY)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnProductSearch)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.txtProductQTY)
        Me.Controls.Add(Me.txtProductWeight)
        Me.Controls.Add(Me.txtProductCode)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.dgStock)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lblMsg)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStockTake"
        Me.Text = "Stocktake"
        Me.ResumeLayout(False)

    End Sub
End Class
