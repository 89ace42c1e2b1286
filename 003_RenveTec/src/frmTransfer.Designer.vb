Partial Class frmTransfer
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents txtProductWeight As System.Windows.Forms.TextBox
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents dgSubOperation As System.Windows.Forms.DataGrid
    Friend WithEvents txtProductCode As System.Windows.Forms.TextBox
    Friend WithEvents cmbProductType As System.Windows.Forms.ComboBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnProductSearch As System.Windows.Forms.Button
    Friend WithEvents txtProductQTY As System.Windows.Forms.TextBox
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btndelete As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnStart = New System.Windows.Forms.Button
        Me.dgSubOperation = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.btnEnd = New System.Windows.Forms.Button
        Me.txtProductCode = New System.Windows.Forms.TextBox
        Me.txtProductWeight = New System.Windows.Forms.TextBox
        Me.btnEnter = New System.Windows.Forms.Button
        Me.btnUpload = New System.Windows.Forms.Button
        Me.cmbProductType = New System.Windows.Forms.ComboBox
        Me.txtProductQTY = New System.Windows.Forms.TextBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnProductSearch = New System.Windows.Forms.Button
        Me.btndelete = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(8, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(176, 20)
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(4, 244)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(48, 20)
        Me.btnStart.TabIndex = 9
        Me.btnStart.Text = "Start"
        '
        'dgSubOperation
        '
        Me.dgSubOperation.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgSubOperation.Location = New System.Drawing.Point(4, 76)
        Me.dgSubOperation.Name = "dgSubOperation"
        Me.dgSubOperation.Size = New System.Drawing.Size(232, 164)
        Me.dgSubOperation.TabIndex = 8
        Me.dgSubOperation.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn4)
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
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.Format = ""
        Me.DataGridTextBoxColumn4.FormatInfo = Nothing
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(58, 244)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(48, 20)
        Me.btnEnd.TabIndex = 7
        Me.btnEnd.Text = "End"
        '
        'txtProductCode
        '
        Me.txtProductCode.Location = New System.Drawing.Point(4, 28)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(124, 23)
        Me.txtProductCode.TabIndex = 6
        '
        'txtProductWeight
        '
        Me.txtProductWeight.Location = New System.Drawing.Point(132, 28)
        Me.txtProductWeight.Name = "txtProductWeight"
        Me.txtProductWeight.Size = New System.Drawing.Size(52, 23)
        Me.txtProductWeight.TabIndex = 5
        '
        'btnEnter
        '
        Me.btnEnter.Location = New System.Drawing.Point(188, 28)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(48, 20)
        Me.btnEnter.TabIndex = 4
        Me.btnEnter.Text = "Enter"
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(132, 244)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(52, 20)
        Me.btnUpload.TabIndex = 3
        Me.btnUpload.Text = "Upload"
        '
        'cmbProductType
        '
        Me.cmbProductType.Location = New System.Drawing.Point(4, 52)
        Me.cmbProductType.Name = "cmbProductType"
        Me.cmbProductType.Size = New System.Drawing.Size(124, 23)
        Me.cmbProductType.TabIndex = 2
        '
        'txtProductQTY
        '
        Me.txtProductQTY.Location = New System.Drawing.Point(132, 52)
        Me.txtProductQTY.Name = "txtProductQTY"
        Me.txtProductQTY.Size = New System.Drawing.Size(52, 23)
        Me.txtProductQTY.TabIndex = 1
        '
        'btnProductSearch
        '
        Me.btnProductSearch.Location = New System.Drawing.Point(188, 4)
        Me.btnProductSearch.Name = "btnProductSearch"
        Me.btnProductSearch.Size = New System.Drawing.Size(48, 20)
        Me.btnProductSearch.TabIndex = 0
        Me.btnProductSearch.Text = "Search"
        '
        'btndelete
        '
        Me.btndelete.Location = New System.Drawing.Point(188, 52)
        Me.btndelete.Name = "btndelete"
        Me.btndelete.Size = New System.Drawing.Size(48, 20)
        Me.btndelete.TabIndex = 11
        Me.btndelete.Text = "Delete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(208, 244)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 20)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "X"
        '
        'frmTransfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnProductSearch)
        Me.Controls.Add(Me.txtProductQTY)
        Me.Controls.Add(Me.cmbProductType)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.txtProductWeight)
        Me.Controls.Add(Me.txtProductCode)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.dgSubOperation)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btndelete)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTransfer"
        Me.Text = "Transfer"
        Me.ResumeLayout(False)

    End Sub

End Class
