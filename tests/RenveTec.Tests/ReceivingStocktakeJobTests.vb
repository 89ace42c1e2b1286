' Jobs: Goods Received (plain and batch receiving screens), Delivery Check, Stocktake and Product
' Level Check, each through the screens the main menu opens, checked on the local and server rows.
' Purchase orders these tests add have ids ending 0000000952xx and are removed afterwards.
Imports System.Linq
Imports RenveTec

Public Class ReceivingStocktakeJobTests

    Private Const RumpLabel As String = "0199312345000104" & "3102001250" & "17240710"     ' 1001, 12.50 kg
    Private Const RumpLabel2 As String = "0199312345000104" & "3102000980" & "17240710"    ' 1001, 9.80 kg
    Private Const StriploinLabel As String = "0199312345000272" & "3102002110" & "17240710" ' 1002, 21.10 kg
    Private Const UnknownEan As String = "9399999999999"

    ''' <summary>
    ''' Select supplier, Download, Select the order, then the receiving screen the menu picks by
    ''' EnableReceiveBatch: labels are counted (a repeat label and an unknown barcode are refused),
    ''' and X uploads what was received to the server's order lines.
    ''' </summary>
    <Theory>
    <InlineData("FALSE", 1)>
    <InlineData("TRUE", 2)>
    Public Sub GoodsReceivedScansAnOrderAndUploadsWhatWasReceived(enableBatch As String, n As Integer)
        UseLocalDbWithProducts()
        mdlRenveTec.strEnableReceiveBatch = enableBatch
        Dim po As Guid = AddOrder(n, 4, "SUP02", True, "1001", "1002")
        Dim sel As frmReceiving_SelectSupplier = Nothing
        Dim f As Form = Nothing
        Try
            sel = TestSupport.ShowForm(New frmReceiving_SelectSupplier())
            sel.cmbSupplier.SelectedValue = "SUP02"
            TestSupport.Click(sel.btnDownload)
            SelectOrder(sel.dg, po)
            TestSupport.Click(sel.btnSelect)
            Assert.True(sel.IsDisposed)
            Assert.Equal(po, mdlRenveTec.g_guidPurchaseOrderID)
            Assert.Equal(2, TestSupport.LocalRows("SELECT * FROM OrderDetail WHERE OrderID = @p0", po).Rows.Count)

            ' As the menu does: the batch screen when EnableReceiveBatch is true.
            If CBool(mdlRenveTec.strEnableReceiveBatch) Then f = New frmReceivingByPO_Batch() Else f = New frmReceivingByPO()
            TestSupport.ShowForm(f)
            Using d As New DialogAnswerer()
                For Each code As String In {RumpLabel, RumpLabel, RumpLabel2, UnknownEan, StriploinLabel}
                    StandInScanInput.Submit(code)
                    TestSupport.Pump(300)
                Next
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 2))
                Assert.Contains("Barcode already scanned.", d.Texts(0))
                Assert.Contains("not in database", d.Texts(1))
            End Using
            Using d As New DialogAnswerer(DialogResult.Yes)
                TestSupport.Click(CType(f.Controls.Find("btnClose", True).Single(), Button))
                Assert.Equal("Do you want to upload data now?", d.ToString())
            End Using
            Assert.True(f.IsDisposed)

            Dim lines As DataTable = TestSupport.ServerRows("SMS", "SELECT ProductCode, OrderDetailsQTYReceived, OrderDetailsQTYWeightReceived FROM OrderDetail WHERE OrderID = @p0 ORDER BY ProductCode", po)
            Assert.Equal({"1001:2:22.3", "1002:1:21.1"}, lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & ":" & CDec(r(1)).ToString("0.##") & ":" & CDec(r(2)).ToString("0.##")).ToArray())
            Assert.Equal(2, TestSupport.ServerRows("SMS", "SELECT * FROM ReceiveOrder WHERE OrderID = @p0", po).Rows.Count)
            Assert.False(IsDBNull(TestSupport.ServerRows("SMS", "SELECT ReplenishmentReceived FROM Replenishment WHERE ReplenishmentID = @p0", po).Rows(0)(0)))
            Assert.Empty(TestSupport.LocalRows("SELECT * FROM ReceiveOrder").Rows)
            ' Only the batch screen books each label into stock, dated by its AI 17 date.
            Dim stock As DataTable = TestSupport.ServerRows("SMS", "SELECT StockBatch FROM xStock WHERE StockPurchaseOrderNumber = @p0", "PO-J2-" & n)
            Assert.Equal(If(n = 2, 3, 0), stock.Rows.Count)
            Assert.All(stock.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal("20240710", r(0)))
        Finally
            TestSupport.CloseForm(f)
            TestSupport.CloseForm(sel)
            mdlRenveTec.strEnableReceiveBatch = "FALSE"
            RemoveOrder(po, "PO-J2-" & n)
        End Try
    End Sub

    ''' <summary>
    ''' Supplier list from the server's received orders, Download, Select, then scans: products on
    ''' the order are counted, one not on it becomes a "New Item" line, an unknown barcode is refused;
    ''' Complete writes the counts back and closes the replenishment.
    ''' </summary>
    <Fact>
    Public Sub DeliveryCheckCountsTheDeliveryAndCompletesTheReplenishment()
        UseLocalDbWithProducts()
        Dim po As Guid = AddOrder(3, 3, "SUP01", False, "1003", "1005")
        Dim sel As frmCheckDelivery = Nothing
        Dim f As frmCheckDeliveryDetail = Nothing
        Try
            sel = TestSupport.ShowForm(New frmCheckDelivery())
            sel.cmbSupplier.SelectedValue = 3L
            Assert.Equal("Valley Packaging", sel.cmbSupplier.Text)
            TestSupport.Click(sel.btnDownload)
            SelectOrder(sel.dg, po)
            TestSupport.Click(sel.btnSelect)
            Assert.True(sel.IsDisposed)

            f = TestSupport.ShowForm(New frmCheckDeliveryDetail())
            Using d As New DialogAnswerer()
                For Each code As String In {"9312345000340", "9312345000340", UnknownEan, "9312345000586", "9312345000104"}
                    StandInScanInput.Submit(code)
                    TestSupport.Pump(300)
                Next
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 1))
                Assert.Contains("not in database", d.Texts(0))
            End Using
            Assert.Equal("Item scanned not in order..", f.lblMsg.Text)
            TestSupport.Click(f.btnComplete)
            Assert.True(f.IsDisposed)

            Dim lines As DataTable = TestSupport.ServerRows("SMS", "SELECT ProductCode, OrderDetailsQTYReceived, OrderDetailsItemNote FROM OrderDetail WHERE OrderID = @p0 ORDER BY ProductCode", po)
            Assert.Equal({"1001:1:New Item", "1003:2:", "1005:1:"}, lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & ":" & CDec(r(1)).ToString("0") & ":" & r(2).ToString()).ToArray())
            Dim rep As DataRow = TestSupport.ServerRows("SMS", "SELECT ReplenishmentScanned, ReplenishmentIsCompleted, ReplenishmentIsActive FROM Replenishment WHERE ReplenishmentID = @p0", po).Rows(0)
            Assert.Equal({True, True, False}, {CBool(rep(0)), CBool(rep(1)), CBool(rep(2))})
            Assert.Empty(TestSupport.LocalRows("SELECT * FROM OrderDetail WHERE OrderID = @p0", po).Rows)
        Finally
            TestSupport.CloseForm(f)
            TestSupport.CloseForm(sel)
            RemoveOrder(po, "")
        End Try
    End Sub

    ''' <summary>
    ''' Start, scans (one counted through the keypad with Prompt ticked, a label so counted once and
    ''' one not at all when the keypad is closed, one unknown), a pallet label
    ''' that brings in the pallet's items, End, Start (refused, then No to count on), an upload the
    ''' server never gets, Upload: the scans reach the server's StockTake.
    ''' </summary>
    <Fact>
    Public Sub StocktakeCountsScansAndPalletsAndUploadsThem()
        UseLocalDbWithProducts()
        clsSQLServer.DownloadStoktakeLocations_SQL()
        Dim lastId As Long = CLng(TestSupport.ServerRows("IXRORIO", "SELECT COALESCE(MAX(fldStockTakeID), 0) FROM STOCKTAKE").Rows(0)(0))
        Dim f As frmStockTake = Nothing
        Try
            f = TestSupport.ShowForm(New frmStockTake())
            f.cmbLocations.SelectedValue = CType(f.cmbLocations.DataSource, DataTable).Select("fldStockTakeLocationID = 1")(0)(0)
            Using New DialogAnswerer(DialogResult.Yes)
                TestSupport.Click(f.btnStart)
            End Using
            Using d As New DialogAnswerer(CType(Sub(k As Form)
                                                    Dim kb As frmKeyboardNumeric = CType(k, frmKeyboardNumeric)
                                                    kb.btn2.PerformClick()
                                                    kb.btn5.PerformClick()
                                                    kb.btnOK.PerformClick()
                                                End Sub, Action(Of Form)),
                                          CType(Sub(k As Form)
                                                    CType(k, frmKeyboardNumeric).btn3.PerformClick()
                                                    CType(k, frmKeyboardNumeric).btnOK.PerformClick()
                                                End Sub, Action(Of Form)))
                StandInScanInput.Submit("9312345000104")
                StandInScanInput.Submit("9312345000104")
                TestSupport.Pump(500)
                f.chkPromptQTY.Checked = True
                StandInScanInput.Submit("9312345000272")
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 1))
                StandInScanInput.Submit("0199312345000340" & "3102001250" & "13240603" & "21123456")   ' 42 characters, no AI 30: 3 typed
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 2))
                StandInScanInput.Submit("0199312345000580" & "3102001250" & "13240603" & "21123457")   ' the keypad is closed
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 3))
                f.chkPromptQTY.Checked = False
                StandInScanInput.Submit(UnknownEan)
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 4))
                Assert.Contains("does not exists", d.Texts(3))
                StandInScanInput.Submit("00093123450000000013")
                Assert.True(TestSupport.PumpUntil(Function() f.lblMsg.Text = "Processing Pallet 1..."))
                TestSupport.Pump(300)
            End Using
            ' Pallet 1 holds two more Beef Rump (1001), of 12.40 and 11.80 kg.
            Dim counted As DataTable = TestSupport.LocalRows("SELECT ProductCode, Quantity FROM Products WHERE Quantity > 0 ORDER BY ProductCode")
            Assert.Equal({"1001:4", "1002:25", "1003:3"}, counted.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & ":" & CInt(r(1))).ToArray())
            TestSupport.Click(f.btnEnd)
            ' A new count with scans not uploaded is refused, and the screen stays idle with Upload on;
            ' No carries on counting, with the scanner on.
            Using d As New DialogAnswerer(DialogResult.Yes, DialogResult.OK, DialogResult.No)
                TestSupport.Click(f.btnStart)
                Assert.Equal("You must upload data before you can start stock take", d.Texts.Last())
                Assert.True(f.btnUpload.Enabled AndAlso f.btnStart.Enabled)
                TestSupport.Click(f.btnStart)
            End Using
            StandInScanInput.Submit("9312345000104")
            Assert.True(TestSupport.PumpUntil(Function() CInt(TestSupport.LocalRows("SELECT Quantity FROM Products WHERE ProductCode = '1001'").Rows(0)(0)) = 5))
            TestSupport.Click(f.btnEnd)
            ' An upload that cannot reach the server keeps the counts and the scans.
            Dim server As String = mdlRenveTec.strConnectionStringSQL_IXRORIO
            mdlRenveTec.strConnectionStringSQL_IXRORIO = "Data Source=127.0.0.1,1; User ID=sa; Password=x; Connection Timeout=5;"
            Using d As New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnUpload)
                Assert.Equal(2, d.Texts.Count)
            End Using
            mdlRenveTec.strConnectionStringSQL_IXRORIO = server
            Assert.True(f.btnUpload.Enabled AndAlso f.btnStart.Enabled)
            Assert.Equal("", f.lblMsg.Text)
            Assert.Equal(6, TestSupport.LocalRows("SELECT * FROM ScannedRecords").Rows.Count)
            Assert.Equal(5, CInt(TestSupport.LocalRows("SELECT Quantity FROM Products WHERE ProductCode = '1001'").Rows(0)(0)))
            Using d As New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnUpload)
                Assert.Equal("Uploading Completed", f.lblMsg.Text)
            End Using

            Dim rows As DataTable = TestSupport.ServerRows("IXRORIO", "SELECT fldStockTakeProductBarCode, fldStockTakeProductQty, fldStockTakeLocationID FROM STOCKTAKE WHERE fldStockTakeID > @p0 ORDER BY fldStockTakeID", lastId)
            Assert.Equal(6, rows.Rows.Count)
            Assert.All(rows.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(1, CInt(r(2))))
            Assert.Equal(32, rows.Rows.Cast(Of DataRow)().Sum(Function(r) CInt(r(1))))
            Assert.Equal("931234500027", rows.Rows(2)(0))
            Assert.Equal("00093123450000000013", rows.Rows(4)(0))
            Assert.Empty(TestSupport.LocalRows("SELECT * FROM ScannedRecords").Rows)
        Finally
            TestSupport.CloseForm(f)
            TestSupport.ServerRows("IXRORIO", "DELETE FROM STOCKTAKE WHERE fldStockTakeID > @p0", lastId)
        End Try
    End Sub

    ''' <summary>
    ''' Check with nothing scanned is refused; scans, Check (level from the server), Copy (the
    ''' scanned count) and Update change the server's PRODUCT and write a LOG row.
    ''' </summary>
    <Fact>
    Public Sub ProductLevelCheckCopiesTheCountAndUpdatesTheProduct()
        UseLocalDbWithProducts()
        mdlRenveTec.intCurrentOperator = 2
        Dim f As frmProductLevel = Nothing
        Try
            f = TestSupport.ShowForm(New frmProductLevel())
            Using d As New DialogAnswerer()
                TestSupport.Click(f.btnCheck)
                Assert.Equal("Product was not entered !", d.ToString())
            End Using
            For i As Integer = 1 To 3
                StandInScanInput.Submit("9312345000586")
                TestSupport.Pump(300)
            Next
            TestSupport.Click(f.btnCheck)
            Assert.Equal({"1005", "24", "140"}, {f.txtProductCode.Text, f.txtProductLevel.Text, f.txtProductWeight.Text})
            TestSupport.Click(f.btnCopy)
            Assert.Equal({"3", "1.5"}, {f.txtProductLevelNew.Text, f.txtProductWeightNew.Text})
            Using d As New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnUpdate)
                Assert.Contains("Update Product 1005", d.ToString())
            End Using

            Dim p As DataRow = TestSupport.ServerRows("IXRORIO", "SELECT fldProductLevel, fldProductLevelWeight FROM PRODUCT WHERE fldProductCode = '1005'").Rows(0)
            Assert.Equal({3D, 1.5D}, {CDec(p(0)), CDec(p(1))})
            Dim log As DataTable = TestSupport.ServerRows("IXRORIO", "SELECT fldOperatorCode FROM [LOG] WHERE fldLogDescription = @p0", "Update Product 1005 Pork Sausages 500g FROM 24 LVL (140 KG) TO 3 LVL (1.5 KG)")
            Assert.Equal(2, CInt(log.Rows.Cast(Of DataRow)().Single()(0)))
            Assert.Equal("", f.txtProductCode.Text)
        Finally
            TestSupport.CloseForm(f)
            TestSupport.ServerRows("IXRORIO", "UPDATE PRODUCT SET fldProductLevel = 24, fldProductLevelWeight = 140 WHERE fldProductCode = '1005'")
            TestSupport.ServerRows("IXRORIO", "DELETE FROM [LOG] WHERE fldLogDescription LIKE 'Update Product 1005 %'")
        End Try
    End Sub

    ' ---- helpers ----

    ''' <summary>A fresh local database with products, barcodes and suppliers, as the logon download leaves it.</summary>
    Private Shared Sub UseLocalDbWithProducts()
        TestSupport.UseFreshLocalDb()
        TestSupport.ResetScanner()
        Using New DialogAnswerer()
            clsSQLServer.DownloadProducts_SQL()
            clsSQLServer.DownloadProductBarcodes()
            clsSQLServer.DownloadSuppliers_SQL()
        End Using
    End Sub

    ''' <summary>Adds server purchase order n (company, supplier) with a line per product; received ones are ready for a delivery check.</summary>
    Private Shared Function AddOrder(n As Integer, company As Integer, supplier As String, notReceived As Boolean, ParamArray products() As String) As Guid
        Dim po As New Guid("00000000-0000-0000-0000-0000000952" & n.ToString("00"))
        TestSupport.ServerRows("SMS", "INSERT INTO Replenishment (ReplenishmentID, ReplenishmentNumber, ReplenishmentCompanyID, ReplenishmentSupplierCode, ReplenishmentDate, " &
            "ReplenishmentReceived, ReplenishmentIsActive, ReplenishmentIsCompleted, ReplenishmentIsExported, ReplenishmentIsLocked) VALUES (@p0, @p1, @p2, @p3, '2024-07-01', @p4, 1, 0, 0, 0)",
            po, "PO-J2-" & n, company, supplier, If(notReceived, CObj(DBNull.Value), #7/2/2024#))
        For i As Integer = 0 To products.Length - 1
            TestSupport.ServerRows("SMS", "INSERT INTO OrderDetail (OrderDetailID, OrderID, ProductCode, OrderDetailsUnitPrice, OrderDetailsQTY, OrderDetailsQTYReceived, " &
                "OrderDetailsQTYWeightReceived, OrderDetailsItemNote, OrderDetailsItemType, OrderDetailsItemWeightBase, OrderDetailsItemPicked, OrderDetailsItemTax, OrderDetailDate, OrderDetailComplete) " &
                "VALUES (@p0, @p1, @p2, 10, 20, 0, 0, '', 'SINGLE', 1, 0, 1, '2024-07-01', 0)", Guid.NewGuid(), po, products(i))
        Next
        Return po
    End Function

    Private Shared Sub RemoveOrder(po As Guid, number As String)
        For Each t As String In {"OrderDetail", "ReceiveOrder"}
            TestSupport.ServerRows("SMS", "DELETE FROM " & t & " WHERE OrderID = @p0", po)
        Next
        TestSupport.ServerRows("SMS", "DELETE FROM xStock WHERE StockPurchaseOrderNumber = @p0", number)
        TestSupport.ServerRows("SMS", "DELETE FROM Replenishment WHERE ReplenishmentID = @p0", po)
    End Sub

    ''' <summary>Puts the order list's current row on order po, as a tap on it does.</summary>
    Private Shared Sub SelectOrder(dg As DataGrid, po As Guid)
        Dim t As DataTable = CType(dg.DataSource, DataTable)
        Dim row As Integer = t.Rows.IndexOf(t.Rows.Cast(Of DataRow)().Single(Function(r) New Guid(r("PurchaseOrderID").ToString()) = po))
        dg.CurrentRowIndex = row
        TestSupport.Pump()
    End Sub
End Class
