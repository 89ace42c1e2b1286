Partial Public Class frmReceiving_SelectSupplier
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbSupplier As System.Windows.Forms.ComboBox
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnDownloadProduct As System.Windows.Forms.Button
    Friend WithEvents chkOrderCheck As System.Windows.Forms.CheckBox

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
    Friend WithEvents dg As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lblMSG As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.dg = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.lblMSG = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.cmbSupplier = New System.Windows.Forms.ComboBox
        Me.btnDownload = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnDownloadProduct = New System.Windows.Forms.Button
        Me.chkOrderCheck = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dg.Location = New System.Drawing.Point(4, 78)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(237, 184)
        Me.dg.TabIndex = 18
        Me.dg.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        '
        'lblMSG
        '
        Me.lblMSG.Location = New System.Drawing.Point(8, 4)
        Me.lblMSG.Name = "lblMSG"
        Me.lblMSG.Size = New System.Drawing.Size(232, 20)
        Me.lblMSG.Text = "Info"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(212, 267)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 19
        Me.btnClose.Text = "X"
        '
        'cmbSupplier
        '
        Me.cmbSupplier.Items.Add("FULL BODY")
        Me.cmbSupplier.Items.Add("HALF BODY")
        Me.cmbSupplier.Items.Add("FORE QUARTER")
        Me.cmbSupplier.Items.Add("HIND QUARTER")
        Me.cmbSupplier.Items.Add("RFQR+LFQR")
        Me.cmbSupplier.Items.Add("RHQR+LHQR")
        Me.cmbSupplier.Location = New System.Drawing.Point(8, 50)
        Me.cmbSupplier.Name = "cmbSupplier"
        Me.cmbSupplier.Size = New System.Drawing.Size(232, 22)
        Me.cmbSupplier.TabIndex = 52
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(161, 23)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(79, 24)
        Me.btnDownload.TabIndex = 51
        Me.btnDownload.Text = "Download"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 20)
        Me.Label9.Text = "Supplier:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(184, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(52, 20)
        Me.Button2.TabIndex = 51
        Me.Button2.Text = "13213"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(3, 267)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(61, 24)
        Me.btnSelect.TabIndex = 55
        Me.btnSelect.Text = "Select"
        '
        'btnDownloadProduct
        '
        Me.btnDownloadProduct.Location = New System.Drawing.Point(113, 23)
        Me.btnDownloadProduct.Name = "btnDownloadProduct"
        Me.btnDownloadProduct.Size = New System.Drawing.Size(42, 24)
        Me.btnDownloadProduct.TabIndex = 58
        Me.btnDownloadProduct.Text = "Prod"
        '
        'chkOrderCheck
        '
        Me.chkOrderCheck.Location = New System.Drawing.Point(71, 269)
        Me.chkOrderCheck.Name = "chkOrderCheck"
        Me.chkOrderCheck.Size = New System.Drawing.Size(135, 20)
        Me.chkOrderCheck.TabIndex = 61
        Me.chkOrderCheck.Text = "Order Check"
        '
        'frmReceiving_SelectSupplier
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkOrderCheck)
        Me.Controls.Add(Me.btnDownloadProduct)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.cmbSupplier)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblMSG)
        Me.Controls.Add(Me.dg)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReceiving_SelectSupplier"
        Me.Text = "Receiving"
        Me.ResumeLayout(False)

    End Sub

End Class
