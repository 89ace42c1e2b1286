' Upload rules: statements go to the web service's ExecuteSQLStatement in batches of
' intSubmitSQLRecordCount (50), and an upload that fails (web service unreachable, or a SOAP fault
' from the server) keeps the local rows for the next try. Server rows use ids 95xxx and are removed.
Imports System.Linq
Imports RenveTec

Public Class UploadErrorPathTests

    Private Const Unreachable As String = "http://127.0.0.1:1/IXRORIOWebServices.asmx"

    <Fact>
    Public Sub CarcassEntryUploadSendsMoreThanOneBatchInFull()
        TestSupport.UseFreshLocalDb()
        mdlRenveTec.intCurrentOperator = 2
        Try
            For i As Integer = 1 To 2 * mdlRenveTec.intSubmitSQLRecordCount + 1
                TestSupport.LocalExec("INSERT INTO CarcassEntry (fldBodyNo, fldWeight, fldSize) VALUES (@p0, @p1, 1)", (95000 + i).ToString(), 200 + i)
            Next
            Using d As New DialogAnswerer()
                mdlRenveTec.UploadCarcassEntryWS()
                Assert.Empty(d.Texts)
            End Using
            Dim t As DataTable = TestSupport.ServerRows("IXRORIO", "SELECT fldBoningEntryBodyNumber, fldBoningEntryWeight FROM BONINGENTRY WHERE fldBoningEntryBodyNumber BETWEEN '95001' AND '95101'")
            Assert.Equal(101, t.Rows.Count)
            Assert.All(t.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(CDec(r(0)) - 94800D, CDec(r(1))))
            Assert.Empty(TestSupport.LocalRows("SELECT * FROM CarcassEntry").Rows)
        Finally
            TestSupport.ServerExec("IXRORIO", "DELETE FROM BONINGENTRY WHERE fldBoningEntryBodyNumber BETWEEN '95001' AND '95101'")
        End Try
    End Sub

    ''' <summary>
    ''' Carcass entry, pallet and sub operation uploads with the web service unreachable, and carcass
    ''' entry and pallet uploads whose statement the server rejects (a SOAP fault): the error is shown
    ''' and every local row stays.
    ''' </summary>
    <Theory>
    <InlineData("CarcassEntry", True)>
    <InlineData("Pallet", True)>
    <InlineData("SubOperations", True)>
    <InlineData("CarcassEntry", False)>
    <InlineData("Pallet", False)>
    Public Sub FailedUploadKeepsTheLocalRows(table As String, unreachableService As Boolean)
        TestSupport.UseFreshLocalDb()
        mdlRenveTec.intCurrentOperator = 2
        ' Without the server table the upload fills (renamed for the test), the web method faults.
        Dim serverTable As String = If(table = "Pallet", "PalletDetails", If(table = "CarcassEntry", "BONINGENTRY", "SUBOPERATION"))
        Dim lastPallet As Long = CLng(TestSupport.ServerRows("IXRORIO", "SELECT MAX(fldPalletID) FROM PALLET").Rows(0)(0))
        Try
            Select Case table
                Case "CarcassEntry"
                    TestSupport.LocalExec("INSERT INTO CarcassEntry (fldBodyNo, fldWeight, fldSize) VALUES ('95201', 250, 1), ('95202', 250, 1)")
                Case "Pallet"
                    TestSupport.LocalExec("INSERT INTO Pallet (fldBarcodeScanned, fldProductEANBarcode, fldTransactionID, fldOperatorCode) VALUES ('a', 931234500027, 95201, 2), ('b', 931234500027, 95202, 2)")
                Case "SubOperations"
                    mdlRenveTec.InsertSubOperationRecord("a", 931234500027L, 9.6, 1, 3, 95201, 2)
                    mdlRenveTec.InsertSubOperationRecord("b", 931234500027L, 9.6, 1, 3, 95202, 2)
            End Select
            If unreachableService Then
                mdlRenveTec.strIXRORIOWebServicesURL = Unreachable
            Else
                TestSupport.ServerExec("IXRORIO", "ALTER TABLE " & serverTable & " RENAME TO " & serverTable & "_away")
            End If
            Using d As New DialogAnswerer()
                Select Case table
                    Case "CarcassEntry" : mdlRenveTec.UploadCarcassEntryWS()
                    Case "Pallet" : mdlRenveTec.UploadPalletWS(0)
                    Case "SubOperations" : mdlRenveTec.UploadSubOperationWS()
                End Select
                Assert.Contains(If(unreachableService, "ConnectFailure", "SoapException"), d.ToString())
            End Using
            Assert.True(mdlRenveTec.blnError)
            Assert.Equal(2, TestSupport.LocalRows("SELECT * FROM " & table).Rows.Count)
        Finally
            TestSupport.LoadProgramConfig()
            If Not unreachableService Then TestSupport.ServerExec("IXRORIO", "ALTER TABLE " & serverTable & "_away RENAME TO " & serverTable)
            TestSupport.ServerExec("IXRORIO", "DELETE FROM BONINGENTRY WHERE fldBoningEntryBodyNumber IN ('95201', '95202')")
            TestSupport.ServerExec("IXRORIO", "DELETE FROM PalletDetails WHERE fldPalletID > @p0", lastPallet)
            TestSupport.ServerExec("IXRORIO", "DELETE FROM PALLET WHERE fldPalletID > @p0", lastPallet)
        End Try
    End Sub
End Class
