' Jobs: Order Pickup, Order Customer, Shop Transfer, Goods Despatch, Sub Operations and Orders, each
' through the screens the main menu opens, checked on the local and server rows. Server rows these
' tests add use ids 93xxx (orders, transactions) and order numbers J3-..., and are removed afterwards.
Imports System.Linq
Imports System.Reflection
Imports RenveTec

Public Class OrderDespatchJobTests

    ''' <summary>
    ''' Submitted on their own, without a label around them, these barcodes count one of the product
    ''' with no weight, as "1001 1 0" in PickedProducts shows.
    ''' </summary>
    Private Const RumpEan As String = "9312345000104"       ' 1001
    Private Const StriploinEan As String = "9312345000272"  ' 1002

    ''' <summary>A 44-digit label as the plant prints it: product barcode, weight in 1/100 kg, serial (transaction).</summary>
    Private Shared Function Label(barcode As String, hundredths As Integer, serial As Integer) As String
        ' Example: Label("931234500027", 520, 93501) gives "019" + "931234500027" + "0" + "3102" +
        ' "000520" + "13240603" + "21" + "00093501", which is 3+12+1+4+6+8+2+8 = 44 characters.
        ' 520 hundredths is the 5.2 kg later found on the server for serial 93501.
        Return "019" & barcode & "0" & "3102" & hundredths.ToString("000000") & "13240603" & "21" & serial.ToString("00000000")
    End Function

    <Fact>
    Public Sub OrderPickupTotalsScansEntriesAndSearchedProducts()
        UseLocalDbWithLookups()
        Dim f As frmOrderPick = Nothing
        ' Answers the Product Search dialog: it searches "Strip" and selects the result, so
        ' txtProductCode ends as 1002.
        Dim search As Action(Of Form) = Sub(s)
                                            Dim ps = DirectCast(s, frmProductSearch)
                                            ps.txtSearch.Text = "Strip"
                                            ps.btnSearch.PerformClick()
                                            ps.btnSelect.PerformClick()
                                        End Sub
        ' One answer per dialog, in the order the final d.Texts check lists them: Yes to the
        ' new-pick prompt, OK to "Invalid Weight!", and the search action for Product Search.
        Using d As New DialogAnswerer(DialogResult.Yes, DialogResult.OK, search)
            Try
                f = TestSupport.ShowForm(New frmOrderPick())
                TestSupport.Click(f.btnStart)
                For Each scan As String In {RumpEan, StriploinEan, StriploinEan}
                    StandInScanInput.Submit(scan)
                Next
                ' If the wait times out, the dialog texts collected so far are used as the failure
                ' message.
                Assert.True(TestSupport.PumpUntil(Function() TotalPicked() = 3), d.ToString())
                Enter(f.txtProductCode, "1003", f.txtProductWeight, "2.5", f.btnEnter)
                Enter(f.txtProductCode, "1003", f.txtProductWeight, "1.2345", f.btnEnter)   ' four decimals: refused
                TestSupport.Click(f.btnProductSearch)
                Assert.Equal("1002", f.txtProductCode.Text)
                Enter(f.txtProductCode, "1002", f.txtProductWeight, "1.25", f.btnEnter)
                ' Scans add quantity but no weight, while an entry adds one and its weight. 1002
                ' has 2 scans plus 1 entry = 3 at 1.25 kg. 1003 shows a count of 1 because the
                ' second entry, with four decimals, was refused.
                Assert.Equal({"1001 1 0", "1002 3 1.25", "1003 1 2.5"}, PickedProducts())
                Assert.Equal({"Do you want to do new Order Pick?", "Invalid Weight!", "Product Search"}, d.Texts.ToArray())
            Finally
                TestSupport.CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OrderCustomerUploadsTheCountedProductsAsAnOrderForTheChosenDate()
        UseLocalDbWithLookups()
        ' This checkout date is set in Select Date by chooseDate. The server order is found and
        ' deleted by it.
        Dim checkout As New Date(2031, 2, 3)
        Dim chooseDate As Action(Of Form) = Sub(s)
                                                DirectCast(s, frmSelectDate).dtpDate.Value = checkout
                                                DirectCast(s, frmSelectDate).btnOK.PerformClick()
                                            End Sub
        Dim f As frmOrderPickCustomer = Nothing
        Try
            ' Answers in order: Yes to the new-pick prompt, OK to "1004 is not valid!", OK to the
            ' upload question, then chooseDate fills Select Date.
            Using d As New DialogAnswerer(DialogResult.Yes, DialogResult.OK, DialogResult.OK, chooseDate)
                f = TestSupport.ShowForm(New frmOrderPickCustomer())
                TestSupport.Click(f.btnStart)
                StandInScanInput.Submit(RumpEan)
                StandInScanInput.Submit(RumpEan)
                Assert.True(TestSupport.PumpUntil(Function() TotalPicked() = 2), d.ToString())
                Enter(f.txtProductCode, "1004", f.txtProductCount, "Qty", f.btnEnter)      ' no quantity: refused
                Enter(f.txtProductCode, "1004", f.txtProductCount, "3", f.btnEnter)
                ' Two rump scans give 1001 a count of 2, and the entered count gives 1004 a count
                ' of 3; neither has weight.
                Assert.Equal({"1001 2 0", "1004 3 0"}, PickedProducts())
                TestSupport.Click(f.btnUploadOrder)
                ' The upload closes the form; the wait is allowed up to 10000 ms.
                Assert.True(TestSupport.PumpUntil(Function() f.IsDisposed, 10000), d.ToString())
                Assert.Equal({"Do you want to do new Order Customer Pick?", "1004 is not valid!", "Are you sure you want to Upload Mobile Order?", "Select Date"}, d.Texts.ToArray())
            End Using
            ' Codes 1001 and 1004 arrive on the server as ProductID 1 and 4, with quantities 2 and
            ' 3. TotalPicked is 0 afterwards, so the local counts were reset.
            Dim lines = TestSupport.ServerRows("SMS", "SELECT d.ProductID, d.ItemQuantity FROM Orders o INNER JOIN OrdersDetails d ON d.OrderID = o.OrderID " &
                                               "WHERE o.OrderCheckoutDate = @p0 ORDER BY d.ProductID", checkout)
            Assert.Equal({"1 2", "4 3"}, lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & " " & CDec(r(1)).ToString("0.##")).ToArray())
            Assert.Equal(0, TotalPicked())
        Finally
            TestSupport.CloseForm(f)
            ServerExec("SMS", "DELETE FROM OrdersDetails WHERE OrderID IN (SELECT OrderID FROM Orders WHERE OrderCheckoutDate = @p0)", checkout)
            ServerExec("SMS", "DELETE FROM Orders WHERE OrderCheckoutDate = @p0", checkout)
        End Try
    End Sub

    <Fact>
    Public Sub ShopTransferUploadsTheScannedLabelsLeftAfterADelete()
        UseLocalDbWithLookups()
        Dim f As frmTransfer = Nothing
        Try
            Using d As New DialogAnswerer(DialogResult.Yes, DialogResult.OK, DialogResult.OK, DialogResult.OK)
                f = TestSupport.ShowForm(New frmTransfer())
                TestSupport.Click(f.btnStart)
                ' Serials 93501 (5.2 kg), 93502 (12.5 kg) and 93503 (8.0 kg), then 93501 once
                ' more. The repeat raises "Barcode has been scanned!" and adds no row.
                For Each scan As String In {Label("931234500027", 520, 93501), Label("931234500010", 1250, 93502), Label("931234500034", 800, 93503), Label("931234500027", 520, 93501)}
                    StandInScanInput.Submit(scan)
                Next
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 2), d.ToString())      ' the repeat label
                Assert.Equal(3, TestSupport.LocalRows("SELECT * FROM SubOperations").Rows.Count)
                ' Delete the rump line, as the user taps it in the grid.
                Dim rows = CType(f.dgSubOperation.DataSource, DataTable)
                ' The row is found by fldProductEANBarcode in the grid's DataTable, and that index
                ' becomes the current cell.
                f.dgSubOperation.CurrentCell = New DataGridCell(Enumerable.Range(0, rows.Rows.Count).First(Function(i) CLng(rows.Rows(i)("fldProductEANBarcode")) = 931234500010L), 0)
                TestSupport.Click(f.btndelete)
                TestSupport.Click(f.btnEnd)
                TestSupport.Click(f.btnUpload)
                Assert.Equal({"Do you want to do new Sub Operation?", "Barcode has been scanned!", "You Are About To Delete Product: Beef Rump A" & vbCrLf & vbCrLf & "Press OK To Proceed.", "Are you sure you want to Upload Sub Operation?"}, d.Texts.ToArray())
            End Using
            ' Only 93501 and 93503 reach SUBOPERATION. Both have product type 4, weights 5.2 and 8
            ' kg, and are marked processed. The local table is empty afterwards.
            Assert.Equal({"93501 4 5.2 True", "93503 4 8 True"}, ServerSubOperations(93501, 93503))
            Assert.Equal(0, TestSupport.LocalRows("SELECT * FROM SubOperations").Rows.Count)
        Finally
            TestSupport.CloseForm(f)
            ServerExec("IXRORIO", "DELETE FROM SUBOPERATION WHERE fldSubOperationTransactionID BETWEEN 93501 AND 93503")
        End Try
    End Sub

    <Fact>
    Public Sub SubOperationsUploadsLabelsWithTheChosenProductType()
        UseLocalDbWithLookups()
        Dim f As frmSubOperations = Nothing
        Try
            Using d As New DialogAnswerer(DialogResult.Yes, DialogResult.OK, DialogResult.OK)
                f = TestSupport.ShowForm(New frmSubOperations())
                ' Selects the combo index of the DataTable row described "Trim". Both uploaded
                ' rows then carry product type 2.
                f.cmbProductType.SelectedIndex = CType(f.cmbProductType.DataSource, DataTable).Rows.Cast(Of DataRow)().ToList().FindIndex(Function(r) CStr(r("fldProductTypeDescription")) = "Trim")
                TestSupport.Click(f.btnStart)
                ' "9999" between the two labels is refused as not a valid EAN, and the labels
                ' either side are kept: 330 and 440 hundredths become 3.3 and 4.4 kg.
                For Each scan As String In {Label("931234500041", 330, 93601), "9999", Label("931234500058", 440, 93602)}
                    StandInScanInput.Submit(scan)
                Next
                Assert.True(TestSupport.PumpUntil(Function() TestSupport.LocalRows("SELECT * FROM SubOperations").Rows.Count = 2), d.ToString())
                TestSupport.Click(f.btnEnd)
                TestSupport.Click(f.btnUpload)
                Assert.Equal({"Do you want to do new Sub Operation?", "Not a valid EAN Barcode!", "Are you sure you want to Upload Sub Operation?"}, d.Texts.ToArray())
            End Using
            Assert.Equal({"93601 2 3.3 True", "93602 2 4.4 True"}, ServerSubOperations(93601, 93602))
        Finally
            TestSupport.CloseForm(f)
            ServerExec("IXRORIO", "DELETE FROM SUBOPERATION WHERE fldSubOperationTransactionID BETWEEN 93601 AND 93602")
        End Try
    End Sub

    ''' <summary>
    ''' Search pending orders by date, run and location; Pick refuses a locked order; Close with the service down keeps the screen; then labels,
    ''' a carton, a weight-only label, a replacement, a product not available and the carton count
    ''' go up to the SMS order lines, GoodsDespatched(Details) and the order, which ends unlocked.
    ''' </summary>
    <Fact>
    Public Sub GoodsDespatchPicksAnSmsOrderAndUploadsIt()
        UseLocalDbWithLookups()
        ' Kept FALSE here; the expected run includes the Despatch Count dialog that the counts
        ' action answers.
        mdlRenveTec.strDisableCartonCount = "FALSE"
        ' Snapshot of every product's level and level weight. Finally writes these back after the
        ' run.
        Dim levels = TestSupport.ServerRows("IXRORIO", "SELECT fldProductCode, fldProductLevel, fldProductLevelWeight FROM PRODUCT")
        ' Order 93701 for company 2 is locked with a lock time in 2099, so the first Pick is
        ' refused. It starts with note 'CARTONS: 1 HOOKS: 0'.
        ServerExec("SMS", "INSERT INTO Orders (OrderID, CompanyID, OrderNo, OrderedDate, OrderCheckoutDate, OrderInstructions, OrderNote, OrderInactive, OrderHalfPackaged, " &
                   "OrderLocked, OrderLockDateTime, OrderPickup, OrderCartonCount, OrderHookCount) VALUES (93701, 2, 'J3-SO', '2031-03-01', '2031-03-04', 'Side door', " &
                   "'CARTONS: 1 HOOKS: 0', 0, 0, 1, '2099-01-01', 0, 1, 0)")
        ' Three lines: products 1 and 3 as SINGLE with quantity 2, and product 4 as HOOK with
        ' quantity 1.
        ServerExec("SMS", "INSERT INTO OrdersDetails (OrderID, ProductID, OrderItemType, ItemQuantity, OrderItemWeight, OrderItemQuantity, OrderItemNote, ProductPick) VALUES " &
                   "(93701, 1, 'SINGLE', 2, 0, 0, '', 0), (93701, 3, 'SINGLE', 2, 0, 0, '', 0), (93701, 4, 'HOOK', 1, 0, 0, '', 0)")
        Dim sel As frmGoodsDespatchSelectOrder = Nothing
        Dim f As frmGoodsDespatched = Nothing
        Dim counts As Action(Of Form) = Sub(c)
                                            DirectCast(c, frmGoodsDespatchedCounts).txtCartonCount.Text = "3"
                                            DirectCast(c, frmGoodsDespatchedCounts).btnOK.PerformClick()
                                        End Sub
        Try
            ' Answers in the order the final check lists them: OK to the lock refusal, OK to the
            ' service message, OK to the not-available question, OK to the upload question, counts
            ' for Despatch Count (3 cartons), then Yes to the picking-completed question.
            Using d As New DialogAnswerer(DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, counts, DialogResult.Yes)
                sel = TestSupport.ShowForm(New frmGoodsDespatchSelectOrder())
                ' Search by checkout date 2031-03-04, run 2 and location Chiller; the first grid
                ' cell must hold 93701.
                sel.dtpDate.Value = New Date(2031, 3, 4)
                sel.cmbRun.Text = "2"
                sel.cmbProductLocation.SelectedIndex = sel.cmbProductLocation.FindStringExact("Chiller")
                TestSupport.Click(sel.btnSearch)
                Assert.Equal(93701L, CLng(sel.dgStock(0, 0)))
                TestSupport.Click(sel.btnPick)
                Assert.Equal({"Order locked by another user, Please try again later."}, d.Texts.ToArray())
                ServerExec("SMS", "UPDATE Orders SET OrderLockDateTime = '2001-01-01' WHERE OrderID = 93701")   ' the lock has run out
                TestSupport.Click(sel.btnPick)
                ' Pick opens the despatch screen, with one local line per order line.
                f = Application.OpenForms.OfType(Of frmGoodsDespatched)().Single()
                Assert.Equal(3, LocalDespatchLines().Count)
                ' Close while the web service is unreachable: told, and the screen stays to close again.
                Dim url As String = mdlRenveTec.strIXRORIOWebServicesURL
                mdlRenveTec.strIXRORIOWebServicesURL = "http://127.0.0.1:1/IXRORIOWebServices.asmx"
                ' The Finally puts the real URL back even if Close throws, so the later steps and
                ' the upload use the real service.
                Try
                    TestSupport.Click(f.btnClose)
                Finally
                    mdlRenveTec.strIXRORIOWebServicesURL = url
                End Try
                ' The second text is the service message; the final check takes it from d.Texts(1)
                ' rather than spelling it out.
                Assert.Equal(2, d.Texts.Count)
                Assert.False(f.IsDisposed)

                ' Two labels of 931234500010 make 12.5 + 13.1 = 25.6 kg over two cartons. The bare
                ' barcode 931234500034 shows as picked 1 with weight 1.
                For Each scan As String In {Label("931234500010", 1250, 93701), Label("931234500010", 1310, 93702), "931234500034"}
                    StandInScanInput.Submit(scan)
                Next
                Assert.True(TestSupport.PumpUntil(Function() LocalDespatchLines().Contains("931234500034 1 1")), String.Join(", ", LocalDespatchLines()))
                TestSupport.Pump(1100)   ' entered lines get serials from the clock (HHmmss): not two in one second
                TapRow(f.dgStock, 931234500034L, False)     ' moved to by keys: the code box keeps "Product Code"
                ' With Weight Only on and the 034 line current, the next label's 105 hundredths
                ' (1.05 kg) goes onto that line, not onto its own product. Picked becomes 1 + 1 =
                ' 2 and weight 1 + 1.05 = 2.05.
                f.chkWeightOnly.Checked = True
                StandInScanInput.Submit(Label("931234500027", 105, 99999))   ' a serial no HHmmss-made carton serial holds
                Assert.True(TestSupport.PumpUntil(Function() LocalDespatchLines().Contains("931234500034 2 2.05")), String.Join(", ", LocalDespatchLines()) & " | " & d.ToString())
                f.chkWeightOnly.Checked = False
                ' Replace on the 010 line with 1002, count 2, makes the server line ProductID 2
                ' (it was 1), keeps 25.6 kg, and adds a note naming the old barcode.
                TapRow(f.dgStock, 931234500010L)
                f.txtProductCode.Text = "1002"
                f.txtProductCount.Text = "2"
                TestSupport.Click(f.btnReplace)
                ' N/A on the 041 line uploads ProductID 4 with quantity 1 but weight and picked
                ' quantity 0. Its note ends "(Product UnAvailable)", and its despatch detail row
                ' has quantity 0.
                TapRow(f.dgStock, 931234500041L)
                TestSupport.Click(f.btnNA)
                TestSupport.Click(f.btnUploadOrder)
                Assert.True(TestSupport.PumpUntil(Function() f.IsDisposed, 10000), d.ToString())
                Assert.Equal({"Order locked by another user, Please try again later.", d.Texts(1), "Are you sure you want to advise current product not available?",
                              "Are you sure you want to Upload Goods Despatched?", "Despatch Count", "Is the Order Picking Completed ?"}, d.Texts.ToArray())
            End Using
            Dim lines = TestSupport.ServerRows("SMS", "SELECT ProductID, ItemQuantity, OrderItemWeight, OrderItemQuantity, ProductPick, OrderItemNote FROM OrdersDetails WHERE OrderID = 93701 ORDER BY ProductID")
            Assert.Equal({"2 2 25.6 2 True", "3 2 2.05 2 True", "4 1 0 0 True"}, lines.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", {r(0), CDec(r(1)).ToString("0.##"), CDec(r(2)).ToString("0.##"), CDec(r(3)).ToString("0.##"), CBool(r(4))})).ToArray())
            Assert.Contains("replaced from 931234500010", CStr(lines.Rows(0)("OrderItemNote")))
            Assert.EndsWith("(Product UnAvailable)", CStr(lines.Rows(2)("OrderItemNote")))
            ' Read back after the upload: the order is inactive and unlocked, with carton count 4
            ' and note 'CARTONS: 4 HOOKS: 1'.
            Dim order As DataRow = TestSupport.ServerRows("SMS", "SELECT OrderInactive, OrderLocked, OrderCartonCount, OrderNote FROM Orders WHERE OrderID = 93701").Rows(0)
            Assert.Equal("True False 4 CARTONS: 4 HOOKS: 1", String.Join(" ", {CBool(order(0)), CBool(order(1)), CInt(order(2)), order(3)}))
            ' GoodsDespatched is linked to the order by the order number as text, '93701', and
            ' every detail row is marked processed.
            Dim sent = TestSupport.ServerRows("IXRORIO", "SELECT d.fldProductCode, d.fldGoodsDespatchedQty, d.fldGoodsDespatchedWeight, d.fldGoodsDespatchedDetailsProcessed FROM GoodsDespatched g " &
                                              "INNER JOIN GoodsDespatchedDetails d ON d.fldGoodsDespatchedID = g.fldGoodsDespatchedID WHERE g.fldGoodsDespatchedOrderNo = '93701' ORDER BY d.fldProductCode")
            Assert.Equal({"1002 2 25.6 True", "1003 2 2.05 True", "1004 0 0 True"}, sent.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", {r(0), CDec(r(1)).ToString("0.##"), CDec(r(2)).ToString("0.##"), CBool(r(3))})).ToArray())
            Assert.Equal(0, LocalDespatchLines().Count)
        Finally
            TestSupport.CloseForm(f)
            TestSupport.CloseForm(sel)
            ' Cleanup removes details before their headers on both servers, then restores product
            ' levels from the snapshot: @p0 is the code, @p1 the level and @p2 the level weight.
            ServerExec("IXRORIO", "DELETE FROM GoodsDespatchedDetails WHERE fldGoodsDespatchedID IN (SELECT fldGoodsDespatchedID FROM GoodsDespatched WHERE fldGoodsDespatchedOrderNo = '93701')")
            ServerExec("IXRORIO", "DELETE FROM GoodsDespatched WHERE fldGoodsDespatchedOrderNo = '93701'")
            ServerExec("SMS", "DELETE FROM OrdersDetails WHERE OrderID = 93701")
            ServerExec("SMS", "DELETE FROM Orders WHERE OrderID = 93701")
            For Each r As DataRow In levels.Rows
                ServerExec("IXRORIO", "UPDATE PRODUCT SET fldProductLevel = @p1, fldProductLevelWeight = @p2 WHERE fldProductCode = @p0", r(0), r(1), r(2))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub OrdersAddsOrdersWithProductsDeletesOneAndUploadsTheOther()
        UseLocalDbWithLookups()
        Try
            ' Two OKs answer the two "Invalid Weight!" messages checked next. Yes and OK answer
            ' the later delete and upload, for four texts in all.
            Using d As New DialogAnswerer(DialogResult.OK, DialogResult.OK, DialogResult.Yes, DialogResult.OK)
                Dim view = TestSupport.ShowForm(New frmOrdersView())
                ' J3-ORD-1 gets a rump scan and a 5.2 kg label. J3-ORD-2 gets only a striploin
                ' scan, so NewOrder gives it no brisket line.
                NewOrder(view, "J3-ORD-1", "Corner", RumpEan, Label("931234500027", 520, 93801))
                NewOrder(view, "J3-ORD-2", "City", StriploinEan)
                Assert.Equal({"Invalid Weight!", "Invalid Weight!"}, d.Texts.ToArray())
                TestSupport.CloseForm(view)
                view = TestSupport.ShowForm(New frmOrdersView())     ' opened again from the menu
                Dim ids = CType(view.dgData.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("fldOrderID"))).ToList()
                Assert.Equal(2, ids.Count)
                ' Deletes grid row 1, the second order; only ids(0) is then left in local Orders.
                view.dgData.CurrentCell = New DataGridCell(1, 0)
                TestSupport.Click(view.btnDeleteCurrent)
                Assert.Equal({ids(0)}, TestSupport.LocalRows("SELECT fldOrderID FROM Orders").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray())
                TestSupport.Click(view.btnUploadOrder)
                Assert.True(view.IsDisposed)
                Assert.Equal(4, d.Texts.Count)
            End Using
            ' Only J3-ORD-1 reaches the server, as company 1: product 1 with quantity 1 and no
            ' weight from the scan, product 2 at 5.2 kg from the label, and product 4 at 2.4 kg
            ' entered. Local OrdersDetails is empty afterwards.
            Dim lines = TestSupport.ServerRows("SMS", "SELECT o.OrderNo, o.CompanyID, d.ProductID, d.ItemQuantity, d.OrderItemWeight FROM Orders o INNER JOIN OrdersDetails d ON d.OrderID = o.OrderID " &
                                               "WHERE o.OrderNo LIKE 'J3-ORD-%' ORDER BY d.ProductID")
            Assert.Equal({"J3-ORD-1 1 1 1 0", "J3-ORD-1 1 2 1 5.2", "J3-ORD-1 1 4 1 2.4"}, lines.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", {r(0), r(1), r(2), CDec(r(3)).ToString("0.##"), CDec(r(4)).ToString("0.##")})).ToArray())
            Assert.Equal(0, TestSupport.LocalRows("SELECT * FROM OrdersDetails").Rows.Count)
        Finally
            ServerExec("SMS", "DELETE FROM OrdersDetails WHERE OrderID IN (SELECT OrderID FROM Orders WHERE OrderNo LIKE 'J3-ORD-%')")
            ServerExec("SMS", "DELETE FROM Orders WHERE OrderNo LIKE 'J3-ORD-%'")
        End Try
    End Sub

    ''' <summary>Add, Clear, the customer searched twice, Save, then Products: scans, a refused weight, and brisket entered at 2.4 kg.</summary>
    Private Shared Sub NewOrder(view As frmOrdersView, orderNo As String, customer As String, ParamArray scans() As String)
        ' Save stores the order so txtID holds its local ID, which the row count below uses.
        TestSupport.Click(view.btnAddNew)
        Dim o As frmOrder = Application.OpenForms.OfType(Of frmOrder)().Single()
        TestSupport.Click(o.btnClear)
        o.txtOrderNo.Text = orderNo
        o.txtSearch.Text = customer
        TestSupport.Click(o.btnSearch)
        TestSupport.Click(o.btnSearch)
        TestSupport.Click(o.btnSave)
        TestSupport.Click(o.btnProducts)
        Dim od As frmOrderDetails = Application.OpenForms.OfType(Of frmOrderDetails)().Single()
        For Each scan As String In scans
            StandInScanInput.Submit(scan)
        Next
        ' Waits for one local detail row per scan submitted.
        Assert.True(TestSupport.PumpUntil(Function() TestSupport.LocalRows("SELECT * FROM OrdersDetails WHERE fldOrderID = @p0", CLng(o.txtID.Text)).Rows.Count = scans.Length))
        ' The five-decimal weight is refused on every call. Brisket 1004 at 2.4 kg is entered only
        ' when more than one scan was given.
        Enter(od.txtProductCode, "1004", od.txtProductWeight, "1.23456", od.btnEnter)
        If scans.Length > 1 Then Enter(od.txtProductCode, "1004", od.txtProductWeight, "2.4", od.btnEnter)
        TestSupport.CloseForm(od)
        TestSupport.CloseForm(o)
    End Sub

    Private Shared Sub UseLocalDbWithLookups()
        ' Fresh local database, scanner reset and operator 2. Then products, barcodes, product
        ' types, locations and companies are downloaded inside a DialogAnswerer given no answers.
        TestSupport.UseFreshLocalDb()
        TestSupport.ResetScanner()
        mdlRenveTec.intCurrentOperator = 2
        Using New DialogAnswerer()
            clsSQLServer.DownloadProducts_SQL()
            clsSQLServer.DownloadProductBarcodes()
            clsSQLServer.DownloadProductTypes_SQL()
            clsSQLServer.DownloadProductLocations_SQL()
            clsSQLServer.DownloadCompanies_SQL()
        End Using
    End Sub

    Private Shared Sub Enter(code As TextBox, codeText As String, second As TextBox, secondText As String, enterButton As Button)
        code.Text = codeText
        second.Text = secondText
        TestSupport.Click(enterButton)
    End Sub

    ''' <summary>Taps the grid line of a product barcode (column 6), as the user does before Replace, N/A or Weight Only, or only moves to it.</summary>
    Private Shared Sub TapRow(grid As DataGrid, barcode As Long, Optional tap As Boolean = True)
        Dim rows = CType(grid.DataSource, DataTable)
        grid.CurrentCell = New DataGridCell(Enumerable.Range(0, rows.Rows.Count).First(Function(i) CLng(grid(i, 6)) = barcode), 0)
        ' Control.OnClick is protected, so it is called through reflection to raise the grid's
        ' Click handlers. Pump lets them run before the caller checks the result.
        If tap Then GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
        TestSupport.Pump()
    End Sub

    Private Shared Function TotalPicked() As Integer
        ' COALESCE turns an empty table's NULL sum into 0; CInt would throw on DBNull.
        Return CInt(TestSupport.LocalRows("SELECT COALESCE(SUM(Quantity), 0) FROM Products").Rows(0)(0))
    End Function

    Private Shared Function PickedProducts() As String()
        ' Codes are trimmed, and "0.##" prints 2.50 as 2.5 and 0 as 0. Only products with a count
        ' above zero are listed.
        Return TestSupport.LocalRows("SELECT ProductCode, Quantity, Weight FROM Products WHERE Quantity > 0 ORDER BY ProductCode").Rows.Cast(Of DataRow)().
            Select(Function(r) CStr(r(0)).Trim() & " " & CInt(r(1)) & " " & CDec(r(2)).ToString("0.##")).ToArray()
    End Function

    Private Shared Function LocalDespatchLines() As List(Of String)
        ' Lines are listed in fldID order as "barcode picked weight", with picked and weight
        ' formatted "0.##".
        Return TestSupport.LocalRows("SELECT fldProductEANBarcode, fldPicked, fldWeight FROM GoodsDespatched ORDER BY fldID").Rows.Cast(Of DataRow)().
            Select(Function(r) r(0).ToString() & " " & CDec(r(1)).ToString("0.##") & " " & CDec(r(2)).ToString("0.##")).ToList()
    End Function

    Private Shared Function ServerSubOperations(first As Integer, last As Integer) As String()
        ' Lists the rows from first to last serial inclusive as "serial type weight processed",
        ' for direct array comparison.
        Return TestSupport.ServerRows("IXRORIO", "SELECT fldSubOperationTransactionID, fldProductTypeID, fldSubOperationWeight, fldSubOperationProcessed FROM SUBOPERATION " &
                                      "WHERE fldSubOperationTransactionID BETWEEN @p0 AND @p1 ORDER BY fldSubOperationTransactionID", first, last).Rows.Cast(Of DataRow)().
            Select(Function(r) String.Join(" ", {r(0), r(1), CDec(r(2)).ToString("0.##"), CBool(r(3))})).ToArray()
    End Function
End Class
