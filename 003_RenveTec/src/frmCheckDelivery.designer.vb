<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckDelivery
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
        Me.btnDownloadProduct = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        Me.cmbSupplier = New System.Windows.Forms.ComboBox
        Me.btnDownload = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblMSG = New System.Windows.Forms.Label
        Me.dg = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.SuspendLayout()
        '
        'btnDownloadProduct
        '
        Me.btnDownloadProduct.Location = New System.Drawing.Point(110, 22)
        Me.btnDownloadProduct.Name = "btnDownloadProduct"
        Me.btnDownloadProduct.Size = New System.Drawing.Size(42, 24)
        Me.btnDownloadProduct.TabIndex = 66
        Me.btnDownloadProduct.Text = "Prod"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(3, 266)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(61, 24)
        Me.btnSelect.TabIndex = 65
        Me.btnSelect.Text = "Select"
        '
        'cmbSupplier
        '
        Me.cmbSupplier.Items.Add("FULL BODY")
        Me.cmbSupplier.Items.Add("HALF BODY")
        Me.cmbSupplier.Items.Add("FORE QUARTER")
        Me.cmbSupplier.Items.Add("HIND QUARTER")
        Me.cmbSupplier.Items.Add("RFQR+LFQR")
        Me.cmbSupplier.Items.Add("RHQR+LHQR")
        Me.cmbSupplier.Location = New System.Drawing.Point(5, 49)
        Me.cmbSupplier.Name = "cmbSupplier"
        Me.cmbSupplier.Size = New System.Drawing.Size(232, 22)
        Me.cmbSupplier.TabIndex = 64
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(158, 22)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(79, 24)
        Me.btnDownload.TabIndex = 63
        Me.btnDownload.Text = "Download"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 20)
        Me.Label9.Text = "Supplier:"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(209, 266)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(28, 24)
        Me.btnClose.TabIndex = 62
        Me.btnClose.Text = "X"
        '
        'lblMSG
        '
        Me.lblMSG.Location = New System.Drawing.Point(5, 3)
        Me.lblMSG.Name = "lblMSG"
        Me.lblMSG.Size = New System.Drawing.Size(232, 20)
        Me.lblMSG.Text = "Info"
        '
        'dg
        '
        Me.dg.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dg.Location = New System.Drawing.Point(1, 77)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(237, 184)
        Me.dg.TabIndex = 61
        Me.dg.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'frmCheckDelivery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.btnDownloadProduct)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.cmbSupplier)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblMSG)
        Me.Controls.Add(Me.dg)
        Me.Name = "frmCheckDelivery"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDownloadProduct As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents cmbSupplier As System.Windows.Forms.ComboBox
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblMSG As System.Windows.Forms.Label
    Friend WithEvents dg As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
End Class
