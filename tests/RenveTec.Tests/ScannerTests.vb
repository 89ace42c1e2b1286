' The scanner: every ScannerType builds its driver when a scanning screen opens, and a barcode read
' by the device reaches the screen (here Order Pickup, which counts the scanned product).
Imports RenveTec

Public Class ScannerTests

    <Theory>
    <InlineData("DATALOGIC")>
    <InlineData("CIPHERLAB")>
    <InlineData("HONEYWELL")>
    <InlineData("INTERMEC")>
    <InlineData("MOTOROLA")>
    <InlineData("POINTMOBILE")>
    Public Sub OrderPickupCountsAProductScannedWithEachScannerType(scannerType As String)
        TestSupport.UseFreshLocalDb()
        mdlRenveTec.strScannerType = scannerType
        ' ResetScanner clears the per-process scanner, so the form opened below builds a new
        ' driver of the type set just above instead of reusing one from an earlier case.
        TestSupport.ResetScanner()
        Using New DialogAnswerer()
            ' The download runs under an answerer with no answers, so any message box it raises
            ' gets its first button rather than blocking the test.
            clsSQLServer.DownloadProducts_SQL()
        End Using
        Dim f As frmOrderPick = Nothing
        Using d As New DialogAnswerer(DialogResult.Yes)
            Try
                f = TestSupport.ShowForm(New frmOrderPick())
                ' The form's Load must already have built the driver, and its class name must
                ' match the InlineData value.
                Assert.Equal(scannerType, GetScannerTypeName())
                TestSupport.Click(f.btnStart)
                StandInScanInput.Submit("9312345000104")
                ' This passes once exactly one product has a positive quantity; on timeout the
                ' failure shows every dialog text seen.
                Assert.True(TestSupport.PumpUntil(Function() TestSupport.LocalRows("SELECT Quantity FROM Products WHERE Quantity > 0").Rows.Count = 1), d.ToString())
                Assert.Equal({"Do you want to do new Order Pick?"}, d.Texts.ToArray())
            Finally
                TestSupport.CloseForm(f)
            End Try
        End Using
    End Sub

    Private Shared Function GetScannerTypeName() As String
        Dim o As Object = GetType(ScannerDevice).GetField("m_sbScanner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        ' A driver class named HoneywellScanner gives "HONEYWELL", while no driver gives "", which
        ' fails the assertion.
        Return If(o Is Nothing, "", o.GetType().Name.Replace("Scanner", "").ToUpperInvariant())
    End Function
End Class
