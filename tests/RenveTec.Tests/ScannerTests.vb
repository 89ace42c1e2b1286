' The scanner: every ScannerType builds its driver when a scanning screen opens, and a barcode read
' by the device reaches the screen's ProcessBarcodeRead (here the offline MSA grading screen, whose
' first scan fills the kill number without its side letter).
Imports RenveTec

Public Class ScannerTests

    <Theory>
    <InlineData("DATALOGIC", True)>
    <InlineData("CIPHERLAB", True)>
    <InlineData("HONEYWELL", True)>
    <InlineData("INTERMEC", True)>
    <InlineData("MOTOROLA", True)>
    <InlineData("POINTMOBILE", False)>
    Public Sub ScanningScreenOpensAndReceivesScans(scannerType As String, fedByScanInput As Boolean)
        TestSupport.LoadProgramConfig()
        mdlRenveTec.strScannerType = scannerType
        TestSupport.ResetScanner()
        Dim f As frmMSAGradingOffLine = Nothing
        Using d As New DialogAnswerer()
            Try
                f = TestSupport.ShowForm(New frmMSAGradingOffLine())
                Assert.True(f.Visible)
                Assert.Equal(scannerType, GetScannerTypeName())
                If fedByScanInput Then
                    StandInScanInput.Submit("123456L")
                    Assert.True(TestSupport.PumpUntil(Function() f.txtKillNumber.Text = "123456"), "kill number: " & f.txtKillNumber.Text)
                End If
                Assert.Empty(d.Texts)
            Finally
                TestSupport.CloseForm(f)
            End Try
        End Using
    End Sub

    Private Shared Function GetScannerTypeName() As String
        Dim o As Object = GetType(ScannerDevice).GetField("m_sbScanner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return If(o Is Nothing, "", o.GetType().Name.Replace("Scanner", "").ToUpperInvariant())
    End Function
End Class
