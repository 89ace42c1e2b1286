<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnReceiveCarcasses As System.Windows.Forms.Button
	Friend WithEvents btnLogout As System.Windows.Forms.Button
	Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnSubOperations As System.Windows.Forms.Button
    Friend WithEvents btnPallets As System.Windows.Forms.Button
    Friend WithEvents tbcMain As System.Windows.Forms.TabControl
    Friend WithEvents tbProduction As System.Windows.Forms.TabPage
    Friend WithEvents tbKill As System.Windows.Forms.TabPage
    Friend WithEvents tbOther As System.Windows.Forms.TabPage
    Friend WithEvents btnMaintenance As System.Windows.Forms.Button
    Friend WithEvents btnDryGoods As System.Windows.Forms.Button
    Friend WithEvents btnCarcassDelivery As System.Windows.Forms.Button
    Friend WithEvents btnMSAGradingOnLine As System.Windows.Forms.Button
    Friend WithEvents btnMSAGradingOffLine As System.Windows.Forms.Button
    Friend WithEvents btnUploadMSAGradingOffline As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnProductLevelcheck As System.Windows.Forms.Button
    Friend WithEvents btnUpdatePallet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnReceiveCarcasses = New System.Windows.Forms.Button
        Me.btnSubOperations = New System.Windows.Forms.Button
        Me.btnLogout = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnPallets = New System.Windows.Forms.Button
        Me.tbcMain = New System.Windows.Forms.TabControl
        Me.tbStock = New System.Windows.Forms.TabPage
        Me.btnCarcassRecieve = New System.Windows.Forms.Button
        Me.btnCarcassStock = New System.Windows.Forms.Button
        Me.btnReceivingByPO = New System.Windows.Forms.Button
        Me.btnOrders = New System.Windows.Forms.Button
        Me.btnStockTake = New System.Windows.Forms.Button
        Me.btnGoodsDespatch = New System.Windows.Forms.Button
        Me.btnStockTransfer = New System.Windows.Forms.Button
        Me.btnOrderCustomer = New System.Windows.Forms.Button
        Me.btnOrderPickup = New System.Windows.Forms.Button
        Me.btnGoodsReceived = New System.Windows.Forms.Button
        Me.tbProduction = New System.Windows.Forms.TabPage
        Me.btnUpdatePallet = New System.Windows.Forms.Button
        Me.btnBatchBone = New System.Windows.Forms.Button
        Me.tbKill = New System.Windows.Forms.TabPage
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnUploadMSAGradingOffline = New System.Windows.Forms.Button
        Me.btnMSAGradingOnLine = New System.Windows.Forms.Button
        Me.btnCarcassDelivery = New System.Windows.Forms.Button
        Me.btnMSAGradingOffLine = New System.Windows.Forms.Button
        Me.tbOther = New System.Windows.Forms.TabPage
        Me.btnProductLevelcheck = New System.Windows.Forms.Button
        Me.btnDryGoods = New System.Windows.Forms.Button
        Me.btnMaintenance = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.btnDeliveryCheck = New System.Windows.Forms.Button
        Me.tbcMain.SuspendLayout()
        Me.tbStock.SuspendLayout()
        Me.tbProduction.SuspendLayout()
        Me.tbKill.SuspendLayout()
        Me.tbOther.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReceiveCarcasses
        '
        Me.btnReceiveCarcasses.Location = New System.Drawing.Point(7, 43)
        Me.btnReceiveCarcasses.Name = "btnReceiveCarcasses"
        Me.btnReceiveCarcasses.Size = New System.Drawing.Size(112, 33)
        Me.btnReceiveCarcasses.TabIndex = 8
        Me.btnReceiveCarcasses.Text = "Receive Carcasses"
        '
        'btnSubOperations
        '
        Me.btnSubOperations.Location = New System.Drawing.Point(7, 4)
        Me.btnSubOperations.Name = "btnSubOperations"
        Me.btnSubOperations.Size = New System.Drawing.Size(112, 33)
        Me.btnSubOperations.TabIndex = 6
        Me.btnSubOperations.Text = "Sub Operations"
        '
        'btnLogout
        '
        Me.btnLogout.Location = New System.Drawing.Point(8, 240)
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Size = New System.Drawing.Size(112, 24)
        Me.btnLogout.TabIndex = 2
        Me.btnLogout.Text = "Logout"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(125, 240)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(112, 24)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Exit"
        '
        'btnPallets
        '
        Me.btnPallets.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPallets.Location = New System.Drawing.Point(121, 4)
        Me.btnPallets.Name = "btnPallets"
        Me.btnPallets.Size = New System.Drawing.Size(112, 33)
        Me.btnPallets.TabIndex = 4
        Me.btnPallets.Text = "Make Pallets"
        '
        'tbcMain
        '
        Me.tbcMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcMain.Controls.Add(Me.tbStock)
        Me.tbcMain.Controls.Add(Me.tbProduction)
        Me.tbcMain.Controls.Add(Me.tbKill)
        Me.tbcMain.Controls.Add(Me.tbOther)
        Me.tbcMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tbcMain.Location = New System.Drawing.Point(0, 0)
        Me.tbcMain.Name = "tbcMain"
        Me.tbcMain.SelectedIndex = 0
        Me.tbcMain.Size = New System.Drawing.Size(244, 236)
        Me.tbcMain.TabIndex = 0
        '
        'tbStock
        '
        Me.tbStock.Controls.Add(Me.btnDeliveryCheck)
        Me.tbStock.Controls.Add(Me.btnCarcassRecieve)
        Me.tbStock.Controls.Add(Me.btnCarcassStock)
        Me.tbStock.Controls.Add(Me.btnReceivingByPO)
        Me.tbStock.Controls.Add(Me.btnOrders)
        Me.tbStock.Controls.Add(Me.btnStockTake)
        Me.tbStock.Controls.Add(Me.btnGoodsDespatch)
        Me.tbStock.Controls.Add(Me.btnStockTransfer)
        Me.tbStock.Controls.Add(Me.btnOrderCustomer)
        Me.tbStock.Controls.Add(Me.btnOrderPickup)
        Me.tbStock.Controls.Add(Me.btnGoodsReceived)
        Me.tbStock.Location = New System.Drawing.Point(0, 0)
        Me.tbStock.Name = "tbStock"
        Me.tbStock.Size = New System.Drawing.Size(244, 213)
        Me.tbStock.Text = "Stock"
        '
        'btnCarcassRecieve
        '
        Me.btnCarcassRecieve.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCarcassRecieve.Location = New System.Drawing.Point(125, 163)
        Me.btnCarcassRecieve.Name = "btnCarcassRecieve"
        Me.btnCarcassRecieve.Size = New System.Drawing.Size(112, 21)
        Me.btnCarcassRecieve.TabIndex = 16
        Me.btnCarcassRecieve.Text = "Carcass Recieve"
        Me.btnCarcassRecieve.Visible = False
        '
        'btnCarcassStock
        '
        Me.btnCarcassStock.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCarcassStock.Location = New System.Drawing.Point(125, 124)
        Me.btnCarcassStock.Name = "btnCarcassStock"
        Me.btnCarcassStock.Size = New System.Drawing.Size(112, 33)
        Me.btnCarcassStock.TabIndex = 15
        Me.btnCarcassStock.Text = "Carcass Stock"
        '
        'btnReceivingByPO
        '
        Me.btnReceivingByPO.Location = New System.Drawing.Point(126, 189)
        Me.btnReceivingByPO.Name = "btnReceivingByPO"
        Me.btnReceivingByPO.Size = New System.Drawing.Size(111, 21)
        Me.btnReceivingByPO.TabIndex = 14
        Me.btnReceivingByPO.Text = "Receiving By PO"
        Me.btnReceivingByPO.Visible = False
        '
        'btnOrders
        '
        Me.btnOrders.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOrders.Location = New System.Drawing.Point(125, 85)
        Me.btnOrders.Name = "btnOrders"
        Me.btnOrders.Size = New System.Drawing.Size(112, 33)
        Me.btnOrders.TabIndex = 13
        Me.btnOrders.Text = "Orders"
        '
        'btnStockTake
        '
        Me.btnStockTake.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStockTake.Location = New System.Drawing.Point(125, 46)
        Me.btnStockTake.Name = "btnStockTake"
        Me.btnStockTake.Size = New System.Drawing.Size(112, 33)
        Me.btnStockTake.TabIndex = 12
        Me.btnStockTake.Text = "Stocktake"
        '
        'btnGoodsDespatch
        '
        Me.btnGoodsDespatch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGoodsDespatch.Location = New System.Drawing.Point(126, 7)
        Me.btnGoodsDespatch.Name = "btnGoodsDespatch"
        Me.btnGoodsDespatch.Size = New System.Drawing.Size(112, 33)
        Me.btnGoodsDespatch.TabIndex = 11
        Me.btnGoodsDespatch.Text = "Goods Despatch"
        '
        'btnStockTransfer
        '
        Me.btnStockTransfer.Location = New System.Drawing.Point(8, 124)
        Me.btnStockTransfer.Name = "btnStockTransfer"
        Me.btnStockTransfer.Size = New System.Drawing.Size(112, 33)
        Me.btnStockTransfer.TabIndex = 10
        Me.btnStockTransfer.Text = "Shop Transfer"
        '
        'btnOrderCustomer
        '
        Me.btnOrderCustomer.Location = New System.Drawing.Point(8, 85)
        Me.btnOrderCustomer.Name = "btnOrderCustomer"
        Me.btnOrderCustomer.Size = New System.Drawing.Size(112, 33)
        Me.btnOrderCustomer.TabIndex = 9
        Me.btnOrderCustomer.Text = "Order Customer"
        '
        'btnOrderPickup
        '
        Me.btnOrderPickup.Location = New System.Drawing.Point(8, 46)
        Me.btnOrderPickup.Name = "btnOrderPickup"
        Me.btnOrderPickup.Size = New System.Drawing.Size(112, 33)
        Me.btnOrderPickup.TabIndex = 8
        Me.btnOrderPickup.Text = "Order Pickup"
        '
        'btnGoodsReceived
        '
        Me.btnGoodsReceived.Location = New System.Drawing.Point(8, 7)
        Me.btnGoodsReceived.Name = "btnGoodsReceived"
        Me.btnGoodsReceived.Size = New System.Drawing.Size(112, 33)
        Me.btnGoodsReceived.TabIndex = 6
        Me.btnGoodsReceived.Text = "Goods Received"
        '
        'tbProduction
        '
        Me.tbProduction.Controls.Add(Me.btnUpdatePallet)
        Me.tbProduction.Controls.Add(Me.btnBatchBone)
        Me.tbProduction.Controls.Add(Me.btnPallets)
        Me.tbProduction.Controls.Add(Me.btnSubOperations)
        Me.tbProduction.Controls.Add(Me.btnReceiveCarcasses)
        Me.tbProduction.Location = New System.Drawing.Point(0, 0)
        Me.tbProduction.Name = "tbProduction"
        Me.tbProduction.Size = New System.Drawing.Size(244, 213)
        Me.tbProduction.Text = "Production"
        '
        'btnUpdatePallet
        '
        Me.btnUpdatePallet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpdatePallet.Location = New System.Drawing.Point(121, 43)
        Me.btnUpdatePallet.Name = "btnUpdatePallet"
        Me.btnUpdatePallet.Size = New System.Drawing.Size(112, 33)
        Me.btnUpdatePallet.TabIndex = 9
        Me.btnUpdatePallet.Text = "Update Pallets"
        '
        'btnBatchBone
        '
        Me.btnBatchBone.Location = New System.Drawing.Point(7, 82)
        Me.btnBatchBone.Name = "btnBatchBone"
        Me.btnBatchBone.Size = New System.Drawing.Size(112, 33)
        Me.btnBatchBone.TabIndex = 0
        Me.btnBatchBone.Text = "Batch Bone"
        '
        'tbKill
        '
        Me.tbKill.Controls.Add(Me.Label1)
        Me.tbKill.Controls.Add(Me.lblMsg)
        Me.tbKill.Controls.Add(Me.btnUploadMSAGradingOffline)
        Me.tbKill.Controls.Add(Me.btnMSAGradingOnLine)
        Me.tbKill.Controls.Add(Me.btnCarcassDelivery)
        Me.tbKill.Controls.Add(Me.btnMSAGradingOffLine)
        Me.tbKill.Location = New System.Drawing.Point(0, 0)
        Me.tbKill.Name = "tbKill"
        Me.tbKill.Size = New System.Drawing.Size(244, 213)
        Me.tbKill.Text = "Kill"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(4, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(229, 20)
        Me.Label1.Text = "Off Line Grading Section"
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(4, 188)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(232, 20)
        '
        'btnUploadMSAGradingOffline
        '
        Me.btnUploadMSAGradingOffline.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUploadMSAGradingOffline.Location = New System.Drawing.Point(121, 94)
        Me.btnUploadMSAGradingOffline.Name = "btnUploadMSAGradingOffline"
        Me.btnUploadMSAGradingOffline.Size = New System.Drawing.Size(112, 33)
        Me.btnUploadMSAGradingOffline.TabIndex = 1
        Me.btnUploadMSAGradingOffline.Text = "Upload Grading"
        '
        'btnMSAGradingOnLine
        '
        Me.btnMSAGradingOnLine.Location = New System.Drawing.Point(4, 4)
        Me.btnMSAGradingOnLine.Name = "btnMSAGradingOnLine"
        Me.btnMSAGradingOnLine.Size = New System.Drawing.Size(112, 33)
        Me.btnMSAGradingOnLine.TabIndex = 2
        Me.btnMSAGradingOnLine.Text = "Grading On Line"
        '
        'btnCarcassDelivery
        '
        Me.btnCarcassDelivery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCarcassDelivery.Location = New System.Drawing.Point(121, 4)
        Me.btnCarcassDelivery.Name = "btnCarcassDelivery"
        Me.btnCarcassDelivery.Size = New System.Drawing.Size(112, 33)
        Me.btnCarcassDelivery.TabIndex = 3
        Me.btnCarcassDelivery.Text = "Carcass Delivery"
        '
        'btnMSAGradingOffLine
        '
        Me.btnMSAGradingOffLine.Location = New System.Drawing.Point(4, 94)
        Me.btnMSAGradingOffLine.Name = "btnMSAGradingOffLine"
        Me.btnMSAGradingOffLine.Size = New System.Drawing.Size(112, 33)
        Me.btnMSAGradingOffLine.TabIndex = 4
        Me.btnMSAGradingOffLine.Text = "Grading Off Line"
        '
        'tbOther
        '
        Me.tbOther.Controls.Add(Me.btnProductLevelcheck)
        Me.tbOther.Controls.Add(Me.btnDryGoods)
        Me.tbOther.Controls.Add(Me.btnMaintenance)
        Me.tbOther.Location = New System.Drawing.Point(0, 0)
        Me.tbOther.Name = "tbOther"
        Me.tbOther.Size = New System.Drawing.Size(244, 213)
        Me.tbOther.Text = "Other"
        '
        'btnProductLevelcheck
        '
        Me.btnProductLevelcheck.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProductLevelcheck.Location = New System.Drawing.Point(8, 90)
        Me.btnProductLevelcheck.Name = "btnProductLevelcheck"
        Me.btnProductLevelcheck.Size = New System.Drawing.Size(229, 33)
        Me.btnProductLevelcheck.TabIndex = 0
        Me.btnProductLevelcheck.Text = "Product Level Check"
        '
        'btnDryGoods
        '
        Me.btnDryGoods.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDryGoods.Enabled = False
        Me.btnDryGoods.Location = New System.Drawing.Point(8, 4)
        Me.btnDryGoods.Name = "btnDryGoods"
        Me.btnDryGoods.Size = New System.Drawing.Size(229, 33)
        Me.btnDryGoods.TabIndex = 1
        Me.btnDryGoods.Text = "Dry Goods"
        '
        'btnMaintenance
        '
        Me.btnMaintenance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMaintenance.Location = New System.Drawing.Point(8, 47)
        Me.btnMaintenance.Name = "btnMaintenance"
        Me.btnMaintenance.Size = New System.Drawing.Size(229, 33)
        Me.btnMaintenance.TabIndex = 2
        Me.btnMaintenance.Text = "Maintenance"
        '
        'btnDeliveryCheck
        '
        Me.btnDeliveryCheck.Location = New System.Drawing.Point(8, 163)
        Me.btnDeliveryCheck.Name = "btnDeliveryCheck"
        Me.btnDeliveryCheck.Size = New System.Drawing.Size(112, 33)
        Me.btnDeliveryCheck.TabIndex = 17
        Me.btnDeliveryCheck.Text = "Delivery Check"
        '
        'frmMainMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(244, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.tbcMain)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnLogout)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMainMenu"
        Me.Text = "Plant Control System"
        Me.tbcMain.ResumeLayout(False)
        Me.tbStock.ResumeLayout(False)
        Me.tbProduction.ResumeLayout(False)
        Me.tbKill.ResumeLayout(False)
        Me.tbOther.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbStock As System.Windows.Forms.TabPage
    Friend WithEvents btnGoodsReceived As System.Windows.Forms.Button
    Friend WithEvents btnOrderPickup As System.Windows.Forms.Button
    Friend WithEvents btnOrderCustomer As System.Windows.Forms.Button
    Friend WithEvents btnStockTransfer As System.Windows.Forms.Button
    Friend WithEvents btnGoodsDespatch As System.Windows.Forms.Button
    Friend WithEvents btnStockTake As System.Windows.Forms.Button
    Friend WithEvents btnOrders As System.Windows.Forms.Button
    Friend WithEvents btnReceivingByPO As System.Windows.Forms.Button
    Friend WithEvents btnCarcassStock As System.Windows.Forms.Button
    Friend WithEvents btnCarcassRecieve As System.Windows.Forms.Button
    Friend WithEvents btnDeliveryCheck As System.Windows.Forms.Button
    Friend WithEvents btnBatchBone As System.Windows.Forms.Button

End Class
