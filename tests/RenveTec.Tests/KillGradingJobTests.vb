' Kill-floor jobs: Batch Bone, Grading On Line, Carcass Delivery, Grading Off Line and Upload Grading,
' each through the screen the main menu opens, against the stand-in servers.
Imports System.Linq
Imports RenveTec

Public Class KillGradingJobTests

    ''' <summary>A row's values joined by "|", money without trailing zeros.</summary>
    Private Shared Function Joined(r As DataRow) As String
        Return String.Join("|", r.ItemArray.Select(Function(o) If(TypeOf o Is Decimal, CDec(o).ToString("0.##"), If(IsDBNull(o), "null", CStr(o)))))
    End Function

    Private Shared Function OpenForm(Of T As Form)() As T
        TestSupport.PumpUntil(Function() Application.OpenForms.OfType(Of T)().Any(Function(x) x.Visible))
        Return Application.OpenForms.OfType(Of T)().First()
    End Function

    ''' <summary>Types the MSA measurements of one carcass into a grading screen (the online one has two more boxes).</summary>
    Private Shared Sub FillGrade(f As Form, dna As String)
        Dim values() As String = {"txtDNABarcode", dna, "txtLoinTemp", "6.5", "txtOSS", "150", "txtEMA", "72", "txtHumpHeight", "60",
            "cmbMeatColour", "2", "txtFatColour", "1", "txtPHU", "5.55", "txtAUSMB", "2", "txtMB", "380", "txtRibFat", "8", "txtRib", "12", "txtGradeCode", "1", "txtHidePullerDamage", "0", "txtFailMisc", "0", "txtWeight", "265"}
        For i As Integer = 0 To values.Length - 1 Step 2
            For Each c As Control In f.Controls.Find(values(i), True)
                c.Text = values(i + 1)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Batch Bone: the batches of 2024-06-03 are listed, batch 1 is selected, two Sastek labels are
    ''' scanned (kill number from the label, weight less 2.7% for a 41 prefix) and a known kill number
    ''' is added by hand with its weight from the server; a partial label is refused. View lists the
    ''' carcasses; Upload writes BatchDetails, adds the label carcasses to KILL and empties Batch.
    ''' </summary>
    <Fact>
    Public Sub BatchBoneScansLabelsAndUploadsBatchDetailsAndKills()
        TestSupport.UseFreshLocalDb()
        TestSupport.ResetScanner()
        clsSQLServer.DownloadSizes_SQL()
        mdlRenveTec.intCurrentOperator = 2
        Dim f As frmBatchBoneAdd = Nothing
        Try
            Using d As New DialogAnswerer()
                f = TestSupport.ShowForm(New frmBatchBoneAdd())
                f.dtpDate.Value = #6/3/2024#
                TestSupport.Pump()
                Assert.True(f.btnSelectBatch.Enabled, d.ToString())
                TestSupport.Click(f.btnSelectBatch)
                Assert.Equal("1", f.txtBatchtID.Text)

                StandInScanInput.Submit("4100042" & "00" & "777" & "2000")
                Assert.True(TestSupport.PumpUntil(Function() f.lblPrompt.Text = "KILL: 7774100042 WGT: 194.6"), f.lblPrompt.Text)
                StandInScanInput.Submit("1100043" & "00" & "777" & "1855")
                Assert.True(TestSupport.PumpUntil(Function() f.lblPrompt.Text = "KILL: 7771100043 WGT: 185.5"), f.lblPrompt.Text)
                StandInScanInput.Submit("41000440")
                Assert.True(TestSupport.PumpUntil(Function() d.ToString().EndsWith("Partial Barcode Scan Occurred, Please Scan again.")), d.ToString())
                Dim shown As Integer = d.Texts.Count

                f.txtKillNo.Text = "1003"
                TestSupport.Click(f.btnGetWeight)
                Assert.Equal("240", f.txtWeight.Text)
                TestSupport.Click(f.btnAdd)
                Assert.Equal(shown, d.Texts.Count)
            End Using
            Assert.Equal(3, TestSupport.LocalRows("SELECT * FROM Batch WHERE fldBatchID = 1").Rows.Count)

            TestSupport.Click(f.btnView)
            Dim v As frmBatchBoneAddView = OpenForm(Of frmBatchBoneAddView)()
            Assert.Equal("3 Carcasses", v.lblMsg.Text)
            Assert.Equal("FULL", v.dgData(2, 3))
            TestSupport.CloseForm(v)

            Using d As New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(f.btnUpload)
                Assert.Equal("Uploading Batch Completed", f.lblPrompt.Text)
                Assert.Single(d.Texts)
            End Using
        Finally
            TestSupport.CloseForm(f)
        End Try
        Dim details = TestSupport.ServerRows("IXRORIO", "SELECT fldKillNumber, fldBatchDetailsWeight, fldSizeID FROM BatchDetails WHERE fldBatchID = 1 AND fldKillNumber IN (7774100042, 7771100043, 1003) ORDER BY fldBatchDetailsWeight")
        Assert.Equal({185.5D, 194.6D, 240D}, details.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r(1))).ToArray())
        Dim kills = TestSupport.ServerRows("IXRORIO", "SELECT fldKillNumber, fldKillWeight, fldOperatorCode FROM [KILL] WHERE fldKillNumber IN (7774100042, 7771100043) ORDER BY fldKillNumber")
        Assert.Equal(2, kills.Rows.Count)
        Assert.Equal(194.6D, CDec(kills.Rows(1)("fldKillWeight")))
        Assert.Empty(TestSupport.LocalRows("SELECT * FROM Batch").Rows)
    End Sub

    ''' <summary>
    ''' Grading On Line: kill 1002 (lot 501) is scanned with its DNA label and graded, which saves its
    ''' MSA data, grader and boning group on the server; kill 1004 has no lot, so it gets group 0 and
    ''' the missing lot values as ungrade reasons, and its pH of 5.2, the lowest allowed, is taken; an
    ''' OSS that is no multiple of 10 is refused. Get
    ''' reads the saved data back, Count counts the graded carcasses of the kill date, and the lot is
    ''' read and updated from frmMSALot.
    ''' </summary>
    <Fact>
    Public Sub GradingOnLineSavesMSADataBoningGroupAndLot()
        TestSupport.LoadProgramConfig()
        TestSupport.ResetScanner()
        mdlRenveTec.intCurrentOperator = 3
        Dim f As frmMSAGrading = Nothing
        Try
            Using d As New DialogAnswerer()
                f = TestSupport.ShowForm(New frmMSAGrading())
                StandInScanInput.Submit("1002L")
                Assert.True(TestSupport.PumpUntil(Function() f.txtKillNumber.Text = "1002"), f.txtKillNumber.Text)
                StandInScanInput.Submit("DNA1002")
                Assert.True(TestSupport.PumpUntil(Function() f.txtDNABarcode.Text = "DNA1002"), f.txtDNABarcode.Text)
                FillGrade(f, "DNA1002")
                f.txtOSS.Text = "155"
                TestSupport.Click(f.btnGradeAndSave)
                Assert.Contains("OSS Is not Multiply Of 10", f.lblMessage.Text)
                Assert.True(IsDBNull(TestSupport.ServerRows("IXRORIO", "SELECT fldMSAOSS FROM [KILL] WHERE fldKillNumber = 1002").Rows(0)(0)))
                f.txtOSS.Text = "150"
                TestSupport.Click(f.btnGradeAndSave)
                Dim group As String = f.txtBoningGroup.Text
                Assert.True(group <> "", f.lblMessage.Text & " | " & d.ToString())

                f.txtKillNumber.Text = "1004"
                FillGrade(f, "DNA1004")
                f.txtPHU.Text = "5.2"
                TestSupport.Click(f.btnGradeAndSave)
                Assert.Equal("0", f.txtBoningGroup.Text)
                Assert.Equal("Ungrade Reasons: Missing MSABreedPerc MSAHungMethod", f.lblMessage.Text)

                Dim k = TestSupport.ServerRows("IXRORIO", "SELECT fldKillNumber, fldMSADNABarcode, fldMSAOSS, fldMSAPHU, fldMSAGrader, fldMSABoningGroup FROM [KILL] WHERE fldKillNumber IN (1002, 1004) ORDER BY fldKillNumber")
                Assert.Equal({"1002|DNA1002|150|5.55|G07|" & group, "1004|DNA1004|150|5.2|G07|0"},
                             k.Rows.Cast(Of DataRow)().Select(Function(r) Joined(r)).ToArray())

                f.txtKillNumber.Text = "1002"
                f.txtDNABarcode.Text = ""
                f.txtOSS.Text = ""
                TestSupport.Click(f.btnGet)
                Assert.Equal("DNA1002", f.txtDNABarcode.Text)
                Assert.Equal("150", f.txtOSS.Text)
                TestSupport.Click(f.btnCount)
                Dim graded = TestSupport.ServerRows("IXRORIO", "SELECT COUNT(*) FROM [KILL] WHERE fldKillDate = @p0 AND fldMSAGrader IS NOT NULL", #6/3/2024#).Rows(0)(0)
                Assert.Equal("Current Carcasses Graded is : " & CStr(graded), f.lblMessage.Text)
                Assert.Empty(d.Texts)

                TestSupport.Click(f.btnOpenLot)
                Dim lot As frmMSALot = OpenForm(Of frmMSALot)()
                Assert.Equal("25", lot.txtBreedPercentage.Text)
                Assert.Equal("AT", lot.txtHungStyle.Text)
                lot.txtBreedPercentage.Text = "50"
                lot.chkSaleYard.Checked = True
                TestSupport.Click(lot.btnUpdate)
                Assert.Equal("Lot Data updated Successfully.", lot.lblPrompt.Text)
                TestSupport.CloseForm(lot)
                Assert.Empty(d.Texts)
            End Using
        Finally
            TestSupport.CloseForm(f)
        End Try
        Dim l = TestSupport.ServerRows("IXRORIO", "SELECT fldMSABreedPerc, fldMSASaleyard, fldMSAHungMethod FROM [LOT] WHERE fldLotID = 1").Rows(0)
        Assert.Equal(50, CInt(l(0)))
        Assert.True(CBool(l(1)))
        Assert.Equal("AT", CStr(l(2)))
    End Sub

    ''' <summary>
    ''' Carcass Delivery: the list opens frmDeliveryAdd, where a customer is found by name, two kill
    ''' numbers are scanned with their side letter and weighed from the server; an Add without a
    ''' weight is refused. Once Add is closed the list shows one delivery of two hooks, and Upload
    ''' makes the server DELIVERY with its DELIVERYITEMS and empties the local Delivery table.
    ''' </summary>
    <Fact>
    Public Sub CarcassDeliveryAddsScannedKillsAndUploadsThem()
        TestSupport.UseFreshLocalDb()
        TestSupport.ResetScanner()
        mdlRenveTec.intCurrentOperator = 2
        ' Add is modal: its steps are posted, so the answerer's timer is free to answer its message box.
        Dim add As Action(Of Form) = Sub(f) f.BeginInvoke(New MethodInvoker(
            Sub()
                Dim a As frmDeliveryAdd = DirectCast(f, frmDeliveryAdd)
                a.txtRego.Text = "XYZ-123"
                a.txtNote.Text = "J4 delivery"
                a.txtSearch.Text = "Corner"
                TestSupport.Click(a.btnSearch)
                a.cmbCustomer.SelectedIndex = 0
                For Each kill As String In {"1001L", "1003R"}
                    StandInScanInput.Submit(kill)
                    TestSupport.PumpUntil(Function() a.txtKillNo.Text = kill.Substring(0, 4))
                    If kill = "1001L" Then TestSupport.Click(a.btnAdd)   ' no weight yet: refused
                    TestSupport.Click(a.btnGetWeight)
                    TestSupport.Click(a.btnAdd)
                Next
                TestSupport.Click(a.btnClear)     ' a second delivery: another truck and customer
                a.txtRego.Text = "XYZ-124"
                a.txtSearch.Text = "City"
                TestSupport.Click(a.btnSearch)
                a.cmbCustomer.SelectedIndex = 0
                StandInScanInput.Submit("1004L")
                TestSupport.PumpUntil(Function() a.txtKillNo.Text = "1004")
                TestSupport.Click(a.btnGetWeight)
                TestSupport.Click(a.btnAdd)
                TestSupport.Click(a.btnClose)
            End Sub))
        Dim v As frmDeliveryView = Nothing
        Try
            Using d As New DialogAnswerer(add)
                v = TestSupport.ShowForm(New frmDeliveryView())
                TestSupport.Click(v.btnAddNew)
                Assert.Equal({"Delivery", "Weight Empty Or Not Numeric."}, d.Texts.Select(Function(t) t.Trim()).ToArray())
                Assert.Equal("XYZ-123", CStr(v.dgData(0, 1)))
                Assert.Equal("2", CStr(v.dgData(0, 3)))
                Assert.NotEqual(CStr(v.dgData(0, 0)), CStr(v.dgData(1, 0)))
            End Using
            Using d As New DialogAnswerer(DialogResult.OK)
                TestSupport.Click(v.btnUpload)
                Assert.Equal("Uploading Deliveries Completed", v.lblMsg.Text)
                Assert.Single(d.Texts)
            End Using
        Finally
            TestSupport.CloseForm(v)
        End Try
        Dim del = TestSupport.ServerRows("IXRORIO", "SELECT fldDeliveryID, fldCustomerID, fldOperatorCode, fldDeliveryNote FROM DELIVERY WHERE fldDeliveryTruckRegNo = 'XYZ-123'")
        Assert.Equal(1, del.Rows.Count)
        Assert.Equal("1|2|J4 delivery", String.Join("|", del.Rows(0)(1), del.Rows(0)(2), del.Rows(0)(3)))
        Dim items = TestSupport.ServerRows("IXRORIO", "SELECT ID, fldKillNumber, fldDeliveryWeight, fldProductDeliveryQty FROM DELIVERYITEMS WHERE fldDeliveryID = @p0 ORDER BY ID", del.Rows(0)(0))
        Assert.Equal({"1|1001|281.5|1", "2|1003|240|1"},
                     items.Rows.Cast(Of DataRow)().Select(Function(r) Joined(r)).ToArray())
        Assert.Empty(TestSupport.LocalRows("SELECT * FROM Delivery").Rows)
    End Sub

    ''' <summary>
    ''' Grading Off Line: the lot (509: no HGP, sale yard, hung AT) is typed on the Lot screen and
    ''' saved; two carcasses are graded into the local GradeData with that lot and get the boning
    ''' group of the program's own MSA rules for those lot values; a grade with an empty field is
    ''' refused; Count counts the local grades.
    ''' </summary>
    <Fact>
    Public Sub GradingOffLineGradesIntoGradeDataWithTheSavedLot()
        TestSupport.UseFreshLocalDb()
        TestSupport.ResetScanner()
        clsSQLServer.DownloadOperators_SQL()
        clsSQLServer.DownloadMSAGradingData_SQL()
        mdlRenveTec.intCurrentOperator = 3
        Dim expected As String = CStr(mdlMSA.MSAGradeBasedOnValues(0, "F", "N", "N", "Y", "N", 265, "AT", 60, 150, 380, 8, 5.55, 6.5, 5)("BoningGroup"))
        Dim f As frmMSAGradingOffLine = Nothing
        Try
            Using d As New DialogAnswerer()
                f = TestSupport.ShowForm(New frmMSAGradingOffLine())
                TestSupport.Click(f.btnOpenLot)
                Dim lot As frmMSALotOffLine = OpenForm(Of frmMSALotOffLine)()
                lot.txtLotNo.Text = "509"
                lot.txtBreedPercentage.Text = "0"
                lot.txtHungStyle.Text = "AT"
                lot.chkSaleYard.Checked = True
                TestSupport.Click(lot.btnSave)
                Assert.Equal("Lot Data updated Successfully.", lot.lblPrompt.Text)
                TestSupport.CloseForm(lot)

                For Each kill As String In {"9102", "9103"}
                    TestSupport.Click(f.btnClear)
                    StandInScanInput.Submit(kill & "R")
                    Assert.True(TestSupport.PumpUntil(Function() f.txtKillNumber.Text = kill), f.txtKillNumber.Text)
                    StandInScanInput.Submit("DNA" & kill)
                    Assert.True(TestSupport.PumpUntil(Function() f.txtDNABarcode.Text = "DNA" & kill), f.txtDNABarcode.Text)
                    FillGrade(f, "DNA" & kill)
                    If kill = "9102" Then
                        f.cmbMeatColour.Text = ""
                        TestSupport.Click(f.btnGradeAndSave)
                        Assert.StartsWith("Data Entry Error: Some Fields Are Empty.", f.lblMessage.Text)
                        f.cmbMeatColour.Text = "2"
                    End If
                    TestSupport.Click(f.btnGradeAndSave)
                    Assert.Equal(expected, f.txtBoningGroup.Text)
                Next
                TestSupport.Click(f.btnCount)
                Assert.Equal("Current Carcasses Graded is : 2", f.lblMessage.Text)
                Assert.Empty(d.Texts)
            End Using
        Finally
            TestSupport.CloseForm(f)
        End Try
        Dim rows = TestSupport.LocalRows("SELECT fldKillNumber, fldMSADNABarcode, fldMSAGrader, fldLotNumber, fldMSAHungMethod, fldMSAHGPStatus, fldMSASaleyard FROM GradeData ORDER BY fldKillNumber")
        Assert.Equal({"9102|DNA9102|G07|509|AT|False|True", "9103|DNA9103|G07|509|AT|False|True"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) Joined(r)).ToArray())
    End Sub

    ''' <summary>
    ''' Upload Grading (main-menu button, after logging on): the local grades of kill 1003, which the
    ''' server holds, update its KILL row and leave GradeData; the grade of kill 9201, unknown to the
    ''' server, is not sent and stays. A cancelled confirmation uploads nothing.
    ''' </summary>
    <Fact>
    Public Sub UploadGradingUpdatesTheKillRowsOfKnownCarcasses()
        TestSupport.UseFreshLocalDb()
        clsSQLServer.DownloadOperators_SQL()
        clsSQLServer.DownloadProducts_SQL()
        clsSQLServer.DownloadProductTypes_SQL()
        For Each kill As Long In {1003L, 9201L}
            TestSupport.LocalExec("INSERT INTO GradeData (fldKillNumber, fldKillWeight, fldMSAOSS, fldMSAHumpHeight, fldMSADNABarcode, fldMSAMeatColour, fldMSAPHU, fldMSAAUSMB, fldMSAMB, fldMSAGradeCode, fldMSARib, fldMSARibFat, fldMSAEMA, fldMSAFatColour, fldMSALoinTemp, fldMSASexMale, fldMSAGrader, fldDate, fldLotNumber, fldMSABreedPerc, fldMSAHGPStatus, fldMSARinseFlush, fldMSAMilkFedVealer, fldMSAHungMethod, fldMSASaleyard) " &
                "VALUES (@p0, 240, 170, 55, @p1, '1B', 5.62, 3, 410, 2, 11, 7, 68, 2, 5.5, 0, 'G07', @p2, 502, 0, 1, 0, 0, 'TS', 1)", kill, "DNA" & kill, #6/3/2024#)
        Next
        Dim logon As Action(Of Form) = Sub(l As Form)
                                           l.Controls.Find("txtOperatorCode", True)(0).Text = "3"
                                           l.Controls.Find("txtOperatorPassword", True)(0).Text = "3333"
                                           CType(l.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                       End Sub
        Dim m As frmMainMenu = Nothing
        Try
            Using d As New DialogAnswerer(logon, DialogResult.Cancel, DialogResult.OK)
                m = TestSupport.ShowForm(New frmMainMenu())
                Assert.Equal(3, mdlRenveTec.intCurrentOperator)
                m.tbcMain.SelectedTab = m.tbKill
                TestSupport.Pump()
                TestSupport.Click(m.btnUploadMSAGradingOffline)
                Assert.Equal(2, TestSupport.LocalRows("SELECT * FROM GradeData").Rows.Count)
                TestSupport.Click(m.btnUploadMSAGradingOffline)
                Assert.Equal("Uploading Completed.", m.lblMsg.Text)
                Assert.Equal(3, d.Texts.Count)
            End Using
        Finally
            TestSupport.CloseForm(m)
        End Try
        Dim k = TestSupport.ServerRows("IXRORIO", "SELECT fldMSADNABarcode, fldMSAOSS, fldMSAMeatColour, fldMSAPHU, fldMSAMB, fldMSARib, fldMSAGrader FROM [KILL] WHERE fldKillNumber = 1003")
        Assert.Equal("DNA1003|170|1B|5.62|410|11|G07", Joined(k.Rows(0)))
        Assert.Empty(TestSupport.ServerRows("IXRORIO", "SELECT * FROM [KILL] WHERE fldKillNumber = 9201").Rows)
        Assert.Equal(9201L, CLng(TestSupport.LocalRows("SELECT fldKillNumber FROM GradeData").Rows.Cast(Of DataRow)().Single()(0)))
    End Sub

    ''' <summary>
    ''' Batch Bone scan rules: a long Sastek label gives its kill number from characters 29-34 and
    ''' 37 on and its weight from 21-26 less the weight loss; with Sastek labels off a kill number's
    ''' side letter is dropped and its weight read from the server, and a kill number the server does
    ''' not know is refused.
    ''' </summary>
    <Fact>
    Public Sub BatchBoneScanRules()
        TestSupport.UseFreshLocalDb()
        TestSupport.ResetScanner()
        Dim f As frmBatchBoneAdd = Nothing
        Try
            Using d As New DialogAnswerer()
                f = TestSupport.ShowForm(New frmBatchBoneAdd())
                StandInScanInput.Submit("01234567890123456789" & "002000" & "00" & "777123" & "00" & "4567")
                Assert.True(TestSupport.PumpUntil(Function() f.lblPrompt.Text = "KILL: 7771234567 WGT: 194.6"), f.lblPrompt.Text)
                mdlRenveTec.strBatchEnableSastekBarcode = "FALSE"
                StandInScanInput.Submit("1004R")
                Assert.True(TestSupport.PumpUntil(Function() f.lblPrompt.Text = "KILL: 1004 WGT: 302.4"), f.lblPrompt.Text)
                StandInScanInput.Submit("99999")
                Assert.True(TestSupport.PumpUntil(Function() d.ToString().EndsWith("Kill No Does Not Exists, Please Make Sure Kill Lot File Imported Prior To Scanning To Batch.")), d.ToString())
            End Using
        Finally
            mdlRenveTec.strBatchEnableSastekBarcode = "TRUE"
            TestSupport.CloseForm(f)
        End Try
        Assert.Equal({"1004|302.4", "7771234567|194.6"}, TestSupport.LocalRows("SELECT fldKillNumber, fldBatchWeight FROM Batch ORDER BY fldKillNumber").Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "|" & CDbl(r(1))).ToArray())
    End Sub

End Class
