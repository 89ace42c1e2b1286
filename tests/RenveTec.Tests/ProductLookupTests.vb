' Unknown products and product codes on the scanning screens, the EAN-13 on Shop Transfer and the
' price-embedded codes with the shipped config and sample data. Part of OrderDespatchJobTests, whose
' helpers (Label, UseLocalDbWithLookups, Enter, PickedProducts, LocalDespatchLines) these use.
Imports System.Linq
Imports RenveTec

Partial Public Class OrderDespatchJobTests

    <Fact>
    Public Sub OrderPickupRefusesAnUnknownScanOrCodeAndReadsAPriceCode()
        UseLocalDbWithLookups()
        Dim f As frmOrderPick = Nothing
        ' Yes answers the Start prompt, whose text is the first of the three asserted at the end;
        ' the two refusals follow in scan order.
        Using d As New DialogAnswerer(DialogResult.Yes)
            Try
                f = TestSupport.ShowForm(New frmOrderPick())
                TestSupport.Click(f.btnStart)
                ' A 13-digit scan that is not in the lookups; the refusal asserted at the end
                ' names it by its first 12 digits.
                StandInScanInput.Submit("9399999999992")
                StandInScanInput.Submit("020004102900")     ' 0004 + EANCompany is brisket (1004): $29.00 at $14.50/kg
                ' Waits for the price code alone, since the unknown scan adds no line;
                ' d.ToString() shows the dialogs seen if the wait times out.
                Assert.True(TestSupport.PumpUntil(Function() PickedProducts().Length = 1), d.ToString())
                Enter(f.txtProductCode, "9999", f.txtProductWeight, "1.5", f.btnEnter)
                ' The weight 2 is 29.00 ÷ 14.50, and the keyed code 9999 left no second line.
                Assert.Equal({"1004 1 2"}, PickedProducts())
                Assert.Equal({"Do you want to do new Order Pick?", "939999999999 does not exist!", "9999 is not valid!"}, d.Texts.ToArray())
            Finally
                TestSupport.CloseForm(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Each screen is paired with the local table its scans write to.
    ''' </summary>
    <Theory>
    <InlineData(GetType(frmTransfer), "SubOperations")>
    <InlineData(GetType(frmSubOperations), "SubOperations")>
    <InlineData(GetType(frmPallet), "Pallet")>
    Public Sub AnUnknownProductLabelIsRefused(screen As Type, table As String)
        UseLocalDbWithLookups()
        Dim f As Form = Nothing
        Using d As New DialogAnswerer(DialogResult.Yes)
            Try
                f = TestSupport.ShowForm(CType(Activator.CreateInstance(screen), Form))
                ' The screen type is known only at run time, so its Start button is found by name,
                ' searching nested controls too.
                TestSupport.Click(CType(f.Controls.Find("btnStart", True)(0), Button))
                StandInScanInput.Submit(Label("931234599999", 1250, 93901))
                ' The first text is the Start prompt, so the refusal is the second.
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 2), d.ToString())
                Assert.Equal("931234599999 does not exist!", d.Texts(1))
                ' A refused label leaves the screen's table empty.
                Assert.Equal(0, TestSupport.LocalRows("SELECT * FROM " & table).Rows.Count)
            Finally
                TestSupport.CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ShopTransferTakesAnEan13ByItsFirst12Digits()
        UseLocalDbWithLookups()
        Dim f As frmTransfer = Nothing
        Using New DialogAnswerer(DialogResult.Yes)
            Try
                f = TestSupport.ShowForm(New frmTransfer())
                TestSupport.Click(f.btnStart)
                StandInScanInput.Submit("9312345000586")
                Assert.True(TestSupport.PumpUntil(Function() TestSupport.LocalRows("SELECT * FROM SubOperations").Rows.Count = 1))
                ' The stored barcode is the scan without its final digit.
                Assert.Equal(931234500058L, CLng(TestSupport.LocalRows("SELECT fldProductEANBarcode FROM SubOperations").Rows(0)(0)))
            Finally
                TestSupport.CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GoodsDespatchReadsA22To29PriceCodeByCustomerCode()
        UseLocalDbWithLookups()
        Dim sel As frmGoodsDespatchSelectOrder = Nothing
        Using d As New DialogAnswerer()
            Try
                sel = TestSupport.ShowForm(New frmGoodsDespatchSelectOrder())
                ' Date, run and location together pick the sample order that the search lists.
                sel.dtpDate.Value = New Date(2024, 6, 3)     ' sample order SO-1, Corner Butcher (retail level 2)
                sel.cmbRun.Text = "1"
                sel.cmbProductLocation.SelectedIndex = sel.cmbProductLocation.FindStringExact("Chiller")
                TestSupport.Click(sel.btnSearch)
                TestSupport.Click(sel.btnPick)
                StandInScanInput.Submit("220040002030")     ' customer code 220040 is brisket: $20.30 at $17.40/kg
                ' 20.30 ÷ 17.40 is 1.1667, shown as 1.17 on the despatch line.
                Assert.True(TestSupport.PumpUntil(Function() LocalDespatchLines().Contains("931234500041 1 1.17")), String.Join(", ", LocalDespatchLines()) & " | " & d.ToString())
            Finally
                ' Pick opens the despatch screen; SingleOrDefault gives Nothing if it never
                ' opened.
                TestSupport.CloseForm(Application.OpenForms.OfType(Of frmGoodsDespatched)().SingleOrDefault())
                TestSupport.CloseForm(sel)
            End Try
        End Using
    End Sub
End Class
