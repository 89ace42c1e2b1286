Partial Class frmPallet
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
    Friend WithEvents lblPalletCount As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents dgPallet As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents txtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnPrintPallet As System.Windows.Forms.Button
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents txtPalletNo As System.Windows.Forms.TextBox
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnStart = New System.Windows.Forms.Button
        Me.dgPallet = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.btnEnd = New System.Windows.Forms.Button
        Me.txtSerialNo = New System.Windows.Forms.TextBox
        Me.btnGet = New System.Windows.Forms.Button
        Me.btnUpload = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnPrintPallet = New System.Windows.Forms.Button
        Me.txtPalletNo = New System.Windows.Forms.TextBox
        Me.btnSet = New System.Windows.Forms.Button
        Me.lblPalletCount = New System.Windows.Forms.Label
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(8, 4)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(168, 20)
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(4, 247)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(56, 20)
        Me.btnStart.TabIndex = 8
        Me.btnStart.Text = "Start"
        '
        'dgPallet
        '
        Me.dgPallet.BackgroundColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(128, Byte), CType(128, Byte))
        Me.dgPallet.Location = New System.Drawing.Point(4, 76)
        Me.dgPallet.Name = "dgPallet"
        Me.dgPallet.Size = New System.Drawing.Size(232, 147)
        Me.dgPallet.TabIndex = 7
        Me.dgPallet.TableStyles.Add(Me.DataGridTableStyle1)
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
        Me.btnEnd.Location = New System.Drawing.Point(63, 247)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(56, 20)
        Me.btnEnd.TabIndex = 6
        Me.btnEnd.Text = "End"
        '
        'txtSerialNo
        '
        Me.txtSerialNo.Location = New System.Drawing.Point(4, 28)
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Size = New System.Drawing.Size(172, 23)
        Me.txtSerialNo.TabIndex = 5
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(180, 28)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(56, 20)
        Me.btnGet.TabIndex = 4
        Me.btnGet.Text = "Get"
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(121, 247)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(56, 20)
        Me.btnUpload.TabIndex = 3
        Me.btnUpload.Text = "Upload"
        '
        'btnPrintPallet
        '
        Me.btnPrintPallet.Location = New System.Drawing.Point(180, 4)
        Me.btnPrintPallet.Name = "btnPrintPallet"
        Me.btnPrintPallet.Size = New System.Drawing.Size(56, 20)
        Me.btnPrintPallet.TabIndex = 2
        Me.btnPrintPallet.Text = "Print"
        Me.btnPrintPallet.Visible = False
        '
        'txtPalletNo
        '
        Me.txtPalletNo.Location = New System.Drawing.Point(4, 52)
        Me.txtPalletNo.Name = "txtPalletNo"
        Me.txtPalletNo.Size = New System.Drawing.Size(172, 23)
        Me.txtPalletNo.TabIndex = 1
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(180, 52)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(56, 20)
        Me.btnSet.TabIndex = 0
        Me.btnSet.Text = "Set"
        '
        'lblPalletCount
        '
        Me.lblPalletCount.Location = New System.Drawing.Point(4, 224)
        Me.lblPalletCount.Name = "lblPalletCount"
        Me.lblPalletCount.Size = New System.Drawing.Size(200, 20)
        Me.lblPalletCount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(180, 247)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 20)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "Delete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(208, 222)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "X"
        '
        'frmPallet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.lblPalletCount)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.txtPalletNo)
        Me.Controls.Add(Me.btnPrintPallet)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.dgPallet)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lblMsg)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPallet"
        Me.Text = "Pallet"
        Me.ResumeLayout(False)

    End Sub
End Class
