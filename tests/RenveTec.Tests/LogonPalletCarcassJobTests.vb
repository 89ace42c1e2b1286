' Jobs: Logon, Maintenance download, Carcass Stock, Make Pallets, Receive Carcasses and Update
' Pallets, each through the screen the main menu opens, checked on the local and server rows.
' Server rows these tests add use ids 94xxx and are removed afterwards.
Imports System.Linq
Imports RenveTec

Public Class LogonPalletCarcassJobTests

    ''' <summary>
    ''' Starts from a database file under a new GUID folder in the temp path, which the test creates
    ''' but does not fill. So the logon screen reached through Logout shows Download Local Data and
    ''' keeps OK disabled.
    ''' </summary>
    <Fact>
    Public Sub LogonDownloadsLocalDataAndRefusesAWrongPassword()
        TestSupport.LoadProgramConfig()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "renvetec-tests", Guid.NewGuid().ToString("N"), "IXRORIO.sdf")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        ' Both the file path and the connection string are pointed at the new file; the test sets
        ' the two separately.
        mdlRenveTec.strSQLCEDatabase = path
        mdlRenveTec.strConnectionStringCE = "data source=" & path
        Dim menu As frmMainMenu = Nothing
        Dim logon As frmLogon = Nothing
        Try
            ' The menu's own logon dialog is cancelled; Logout opens the logon screen again.
            Using New DialogAnswerer()
                menu = TestSupport.ShowForm(New frmMainMenu())
            End Using
            ' Logout opens a new logon screen. Single() fails the test if none or more than one is
            ' open.
            TestSupport.Click(menu.btnLogout)
            logon = Application.OpenForms.OfType(Of frmLogon)().Single()
            Assert.True(logon.btnDownloadLocalData.Visible)
            Assert.False(logon.btnOK.Enabled)

            ' The answerer gathers the dialog texts, so the completion message can be checked.
            ' Once the download has run, the button is hidden.
            Using d As New DialogAnswerer()
                TestSupport.Click(logon.btnDownloadLocalData)
                Assert.Contains("Download Local Data Completed Successfully", d.ToString())
            End Using
            Assert.False(logon.btnDownloadLocalData.Visible)
            ' The download brings operators 1, 2 and 3 but not operator 4, and five products.
            Assert.Equal(3, TestSupport.LocalRows("SELECT * FROM Operator WHERE fldOperatorCode IN (1, 2, 3)").Rows.Count)
            Assert.Equal(0, TestSupport.LocalRows("SELECT * FROM Operator WHERE fldOperatorCode = 4").Rows.Count)
            Assert.Equal(5, TestSupport.LocalRows("SELECT * FROM Products").Rows.Count)

            ' Operator 2 with password 9999 is refused: the prompt label shows the message and the
            ' form stays open.
            logon.txtOperatorCode.Text = "2"
            logon.txtOperatorPassword.Text = "9999"
            TestSupport.Click(logon.btnOK)
            Assert.Equal("Invalid Password, Please Try again.", logon.lblPrompt.Text)
            Assert.False(logon.IsDisposed)

            ' With 2222 the form closes, which PumpUntil waits for, and intCurrentOperator becomes
            ' 2.
            logon.txtOperatorPassword.Text = "2222"
            TestSupport.Click(logon.btnOK)
            Assert.True(TestSupport.PumpUntil(Function() logon.IsDisposed))
            Assert.Equal(2, mdlRenveTec.intCurrentOperator)
        Finally
            TestSupport.CloseForm(logon)
            TestSupport.CloseForm(menu)
        End Try
    End Sub

    ''' <summary>
    ''' Before the download, a local operator 94001 that the server does not return is inserted.
    ''' After the download it is gone, so the download rebuilds the Operator table rather than
    ''' adding to it. Operator 2's password comes back as 2222, alongside five products and two
    ''' suppliers.
    ''' </summary>
    <Fact>
    Public Sub MaintenanceDownloadRebuildsTheLocalTablesFromTheServer()
        TestSupport.UseFreshLocalDb()
        TestSupport.LocalExec("INSERT INTO Operator (fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorMaster) VALUES (94001, 'Stale', 'x', 0)")
        Dim f As frmMaintenance = Nothing
        Try
            f = TestSupport.ShowForm(New frmMaintenance())
            Using d As New DialogAnswerer()
                TestSupport.Click(f.btnDownloadLocalData)
                Assert.Equal("Download Local Data Completed Successfully", d.ToString())
            End Using
            Assert.False(f.btnDownloadLocalData.Visible)
            Assert.Empty(TestSupport.LocalRows("SELECT * FROM Operator WHERE fldOperatorCode = 94001").Rows)
            Assert.Equal("2222", TestSupport.LocalRows("SELECT fldOperatorPassword FROM Operator WHERE fldOperatorCode = 2").Rows(0)(0))
            Assert.Equal(5, TestSupport.LocalRows("SELECT * FROM Products").Rows.Count)
            Assert.Equal(2, TestSupport.LocalRows("SELECT * FROM Suppliers").Rows.Count)
        Finally
            TestSupport.CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' Three kills, 94101 to 94103, are set up. 94102 gets a boning entry under body number '94102'
    ''' (a string) and 94103 gets a delivery item. Only 94101 may appear in the grid, and opening
    ''' the screen must raise no dialog.
    ''' </summary>
    <Fact>
    Public Sub CarcassStockListsKillsNeitherDeliveredNorInBoning()
        TestSupport.LoadProgramConfig()
        Dim f As frmCarcassStock = Nothing
        Try
            For Each k As Integer In {94101, 94102, 94103}
                TestSupport.ServerExec("IXRORIO", "INSERT INTO [KILL] (fldKillNumber, fldKillDate, fldKillWeight) VALUES (@p0, @p1, @p2)", k, New DateTime(2024, 6, 4), 250.5)
            Next
            TestSupport.ServerExec("IXRORIO", "INSERT INTO BONINGENTRY (fldOperatorCode, fldBoningEntryBodyNumber, fldBoningEntryWeight, fldBoningEntrySize) VALUES (2, '94102', 250.5, 1)")
            TestSupport.ServerExec("IXRORIO", "INSERT INTO DELIVERYITEMS (fldDeliveryID, fldKillNumber) VALUES (94103, 94103)")
            Using d As New DialogAnswerer()
                f = TestSupport.ShowForm(New frmCarcassStock())
                Assert.Empty(d.Texts)
            End Using
            ' Kill numbers are read from the grid's DataTable as Long, so the checks use Long
            ' literals such as 94101L.
            Dim kills = CType(f.dgData.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("fldKillNumber"))).ToList()
            Assert.Contains(94101L, kills)
            Assert.DoesNotContain(94102L, kills)
            Assert.DoesNotContain(94103L, kills)
        Finally
            TestSupport.CloseForm(f)
            TestSupport.ServerExec("IXRORIO", "DELETE FROM DELIVERYITEMS WHERE fldKillNumber = 94103")
            TestSupport.ServerExec("IXRORIO", "DELETE FROM BONINGENTRY WHERE fldBoningEntryBodyNumber = '94102'")
            TestSupport.ServerExec("IXRORIO", "DELETE FROM [KILL] WHERE fldKillNumber BETWEEN 94101 AND 94103")
        End Try
    End Sub

    ''' <summary>
    ''' A carton scanned and two got by serial (a serial typed again is refused), one deleted, uploaded as a new pallet with its
    ''' totals; then a further carton set onto that existing pallet.
    ''' </summary>
    <Fact>
    Public Sub MakePalletsUploadsANewPalletThenAddsToAnExistingOne()
        TestSupport.UseFreshLocalDb()
        mdlRenveTec.intCurrentOperator = 2
        TestSupport.ResetScanner()
        Dim f As frmPallet = Nothing
        Dim pallet As Long = 0
        Try
            ' Three transactions: 94201 (1002, 9.60 kg, 3 pieces), 94202 (1004, 15.25 kg, 2
            ' pieces) and 94203 (1001, 12.40 kg, 4 pieces). The pallet totals checked later are
            ' sums of these pieces and net weights.
            TestSupport.ServerExec("IXRORIO", "INSERT INTO [TRANSACTION] (fldTransactionID, fldProductCode, fldTransactionNetWeight, fldTransactionPieces) VALUES (94201, '1002', 9.60, 3), (94202, '1004', 15.25, 2), (94203, '1001', 12.40, 4)")
            clsSQLServer.DownloadProducts_SQL()
            f = TestSupport.ShowForm(New frmPallet())
            ' Yes answers the Start prompt for a new pallet.
            Using New DialogAnswerer(DialogResult.Yes)
                TestSupport.Click(f.btnStart)
            End Using
            ' The label's last eight digits, 00094201, are the serial, which matches transaction
            ' 94201. PumpUntil waits for the scan to add one local Pallet row.
            StandInScanInput.Submit("019" & "931234500027" & "03102" & "000960" & "1301010021" & "00094201")
            Assert.True(TestSupport.PumpUntil(Function() LocalPalletSerials().Count = 1))
            ' The other two cartons are fetched by typing their serial and pressing Get.
            For Each serial As String In {"94202", "94203"}
                f.txtSerialNo.Text = serial
                TestSupport.Click(f.btnGet)
            Next
            Assert.Equal({94201L, 94202L, 94203L}, LocalPalletSerials())
            ' Getting 94202 a second time is refused with "Barcode has been scanned!", and the
            ' local list stays the same.
            f.txtSerialNo.Text = "94202"
            Using d As New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnGet)
                Assert.Equal({"Barcode has been scanned!"}, d.Texts.ToArray())
            End Using
            Assert.Equal({94201L, 94202L, 94203L}, LocalPalletSerials())
            ' Finds the grid row whose column 0 holds 94203 and makes it current. Delete, answered
            ' OK, then removes that carton.
            Dim row As Integer = Enumerable.Range(0, 3).First(Function(i) CLng(f.dgPallet.Item(i, 0)) = 94203)
            f.dgPallet.CurrentCell = New DataGridCell(row, 0)
            Using New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnDelete)
            End Using
            Assert.Equal({94201L, 94202L}, LocalPalletSerials())

            ' The upload message reports the two cartons that remain.
            TestSupport.Click(f.btnEnd)
            Using d As New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnUpload)
                Assert.Contains("Cartons: 2", d.ToString())
            End Using
            ' Both detail rows must carry the same newly made pallet ID, which is also shown in
            ' lblMsg.
            Dim details As DataTable = TestSupport.ServerRows("IXRORIO", "SELECT fldPalletID FROM PalletDetails WHERE fldTransactionID IN (94201, 94202)")
            Assert.Equal(2, details.Rows.Count)
            pallet = CLng(details.Rows(0)(0))
            Assert.Equal(pallet, CLng(details.Rows(1)(0)))
            Assert.Equal("New Pallet ID : " & pallet, f.lblMsg.Text)
            ' Quantity 3 + 2 = 5 pieces; weight 9.60 + 15.25 = 24.85 kg. With cartons of 1002 and
            ' 1004 on it, the pallet's product code reads PALLET-MIX.
            AssertPallet(pallet, 5, 24.85)
            Assert.Equal("PALLET-MIX", TestSupport.ServerRows("IXRORIO", "SELECT fldProductCode FROM PALLET WHERE fldPalletID = @p0", pallet).Rows(0)(0))
            ' A successful upload empties the local Pallet table.
            Assert.Empty(LocalPalletSerials())

            ' The next carton goes onto that pallet: Set checks it on the server, and no new pallet is made.
            Using New DialogAnswerer(DialogResult.Yes)
                TestSupport.Click(f.btnStart)
            End Using
            ' Typing the pallet number and pressing Set attaches the session to that pallet, and
            ' the Set button then reads Clear.
            f.txtSerialNo.Text = "94203"
            TestSupport.Click(f.btnGet)
            f.txtPalletNo.Text = pallet.ToString()
            TestSupport.Click(f.btnSet)
            Assert.Equal("Clear", f.btnSet.Text)
            TestSupport.Click(f.btnEnd)
            Using New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnUpload)
            End Using
            ' The 94203 detail points at the same pallet, and MAX(fldPalletID) is still that
            ' pallet, so no newer pallet row was made.
            Assert.Equal(pallet, CLng(TestSupport.ServerRows("IXRORIO", "SELECT fldPalletID FROM PalletDetails WHERE fldTransactionID = 94203").Rows(0)(0)))
            Assert.Equal(pallet, CLng(TestSupport.ServerRows("IXRORIO", "SELECT MAX(fldPalletID) FROM PALLET").Rows(0)(0)))
            ' Totals grow by the added carton: 5 + 4 = 9 pieces and 24.85 + 12.40 = 37.25 kg.
            AssertPallet(pallet, 9, 37.25)
            Assert.Empty(LocalPalletSerials())
        Finally
            ' Cleanup deletes the pallet details before the pallet and the transactions they refer
            ' to.
            TestSupport.CloseForm(f)
            TestSupport.ServerExec("IXRORIO", "DELETE FROM PalletDetails WHERE fldTransactionID BETWEEN 94201 AND 94203")
            TestSupport.ServerExec("IXRORIO", "DELETE FROM PALLET WHERE fldPalletID = @p0", pallet)
            TestSupport.ServerExec("IXRORIO", "DELETE FROM [TRANSACTION] WHERE fldTransactionID BETWEEN 94201 AND 94203")
        End Try
    End Sub

    ''' <summary>
    ''' Two scanned body numbers take their weight from the server, a third is entered by hand as a
    ''' half carcass, an unknown body number is refused; Upload sends them to BONINGENTRY.
    ''' </summary>
    <Fact>
    Public Sub ReceiveCarcassesUploadsScannedAndEnteredBodiesToBoningEntry()
        TestSupport.UseFreshLocalDb()
        mdlRenveTec.intCurrentOperator = 2
        TestSupport.ResetScanner()
        Dim f As frmCarcassEntry = Nothing
        Try
            ' Kills 94301 (250.5 kg) and 94302 (262 kg) exist on the server. Body 94303 has no
            ' kill row, yet it is accepted when entered by hand further down.
            TestSupport.ServerExec("IXRORIO", "INSERT INTO [KILL] (fldKillNumber, fldKillDate, fldKillWeight) VALUES (94301, @p0, 250.5), (94302, @p0, 262)", New DateTime(2024, 6, 4))
            f = TestSupport.ShowForm(New frmCarcassEntry())
            Using New DialogAnswerer(DialogResult.Yes)
                TestSupport.Click(f.btnStart)
            End Using
            ' Scanned body numbers carry a trailing side letter, L or R. The body numbers uploaded
            ' to BONINGENTRY are '94301' and '94302', without it.
            StandInScanInput.Submit("94301L")
            Assert.True(TestSupport.PumpUntil(Function() TestSupport.LocalRows("SELECT * FROM CarcassEntry").Rows.Count = 1))
            StandInScanInput.Submit("94302R")
            Assert.True(TestSupport.PumpUntil(Function() TestSupport.LocalRows("SELECT * FROM CarcassEntry").Rows.Count = 2))
            ' 94399 has no kill row, so the scan raises a "Kill No Does Not Exists" message and
            ' adds no row; the count after the hand entry is 3.
            Using d As New DialogAnswerer()
                StandInScanInput.Submit("94399L")
                Assert.True(TestSupport.PumpUntil(Function() d.Texts.Count = 1))
                Assert.StartsWith("Kill No Does Not Exists", d.Texts(0))
            End Using
            f.txtBodyNo.Text = "94303"
            f.txtProductWeight.Text = "120.5"
            f.cmbSize.Text = "HALF"
            TestSupport.Click(f.btnEnter)
            Assert.Equal(3, TestSupport.LocalRows("SELECT * FROM CarcassEntry").Rows.Count)

            TestSupport.Click(f.btnEnd)
            Using New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnUpload)
            End Using
            ' Rows come back ordered by body number. Weights 250.5 and 262 come from KILL and
            ' 120.5 from the typed entry. Sizes are 1, 1 and 0.5 for HALF. Every row carries
            ' operator 2 from intCurrentOperator.
            Dim rows As DataTable = TestSupport.ServerRows("IXRORIO", "SELECT fldBoningEntryBodyNumber, fldBoningEntryWeight, fldBoningEntrySize, fldOperatorCode FROM BONINGENTRY WHERE fldBoningEntryBodyNumber IN ('94301', '94302', '94303') ORDER BY fldBoningEntryBodyNumber")
            Assert.Equal({"94301", "94302", "94303"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
            Assert.Equal({250.5D, 262D, 120.5D}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(1))).ToArray())
            Assert.Equal({1D, 1D, 0.5D}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(2))).ToArray())
            Assert.All(rows.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal(2, CInt(r(3))))
            ' A successful upload empties the local CarcassEntry table.
            Assert.Empty(TestSupport.LocalRows("SELECT * FROM CarcassEntry").Rows)
        Finally
            TestSupport.CloseForm(f)
            TestSupport.ServerExec("IXRORIO", "DELETE FROM BONINGENTRY WHERE fldBoningEntryBodyNumber IN ('94301', '94302', '94303')")
            TestSupport.ServerExec("IXRORIO", "DELETE FROM [KILL] WHERE fldKillNumber IN (94301, 94302)")
        End Try
    End Sub

    ''' <summary>
    ''' An unknown pallet, 94499, is refused and leaves Update disabled. The existing pallet 94401
    ''' enables Update, and a bay code containing a quote mark, B'7, is stored exactly as typed.
    ''' </summary>
    <Fact>
    Public Sub UpdatePalletsSetsTheBayOfAnExistingPallet()
        TestSupport.LoadProgramConfig()
        Dim f As frmPalletUpdate = Nothing
        Try
            TestSupport.ServerExec("IXRORIO", "INSERT INTO PALLET (fldPalletID, fldProductCode, fldPalletBayCode) VALUES (94401, '1001', 'A1')")
            f = TestSupport.ShowForm(New frmPalletUpdate())
            f.txtPalletNo.Text = "94499"
            Using d As New DialogAnswerer()
                TestSupport.Click(f.btnSet)
                Assert.Equal("Invalid Pallet No!, Pallet No Does Not Exists.", d.ToString())
            End Using
            Assert.False(f.btnUpdate.Enabled)
            f.txtPalletNo.Text = "94401"
            TestSupport.Click(f.btnSet)
            Assert.True(f.btnUpdate.Enabled)
            f.txtPalletBay.Text = "B'7"
            TestSupport.Click(f.btnUpdate)
            Assert.Equal("B'7", TestSupport.ServerRows("IXRORIO", "SELECT fldPalletBayCode FROM PALLET WHERE fldPalletID = 94401").Rows(0)(0))
        Finally
            TestSupport.CloseForm(f)
            TestSupport.ServerExec("IXRORIO", "DELETE FROM PALLET WHERE fldPalletID = 94401")
        End Try
    End Sub

    ''' <summary>
    ''' Serials are sorted, so array comparisons do not depend on the order in which cartons were
    ''' added.
    ''' </summary>
    Private Shared Function LocalPalletSerials() As Long()
        Return TestSupport.LocalRows("SELECT fldTransactionID FROM Pallet ORDER BY fldTransactionID").Rows.Cast(Of DataRow)().Select(Function(r) CLng(r(0))).ToArray()
    End Function

    ''' <summary>
    ''' Rows(0) throws when the pallet is missing, which also fails the test. The values are
    ''' compared as Decimal so 24.85 matches exactly.
    ''' </summary>
    Private Shared Sub AssertPallet(pallet As Long, quantity As Decimal, weight As Decimal)
        Dim r As DataRow = TestSupport.ServerRows("IXRORIO", "SELECT fldPalletQuantity, fldPalletWeight FROM PALLET WHERE fldPalletID = @p0", pallet).Rows(0)
        Assert.Equal(quantity, CDec(r(0)))
        Assert.Equal(weight, CDec(r(1)))
    End Sub
End Class
