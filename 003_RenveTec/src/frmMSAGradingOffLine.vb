' Lets an operator capture MSA carcass grading measurements offline on a device with a barcode
' scanner, check them, store them in the local SQL CE GradeData table and grade the carcass from
' that local record. Scans arrive through the ScannerDevice event and are routed by intControl
' into the kill number or DNA barcode box, and the GotFocus handlers keep intControl in step with
' the focused field. Grade-and-save runs VerifyGradeData first, then SaveGradeDataOffline,
' GradeKillNumberOffline, a boning group web service call and a reload of the stored record, in
' that order. Web service and RDA variants of the save and grading routines sit beside the offline
' ones and read the same form fields.
Option Explicit On 

Imports RenveTec.IXRORIO
Imports System.Web.Services.Protocols
Imports System.Runtime.InteropServices
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmMSAGradingOffLine
    Dim intRowNumber As Integer
    ''' <summary>
    ''' Selects where the next scan goes: 1 writes to the kill number box, 2 to the DNA barcode box,
    ''' and any other value drops the scan. It is set to 1 on load and by the GotFocus handlers
    ''' below.
    ''' </summary>
    Dim intControl As Integer
    ''' <summary>
    ''' WithEvents lets m_sdScanner_ScanData receive scans; the form creates the scanner on load and
    ''' disposes it on closing.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

#Region " Windows Form Designer generated code "

    Private Sub frmMSAGradingOffLine_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The Nothing check and the reset mean that if Closing runs again, Dispose is not called a
        ' second time.
        If m_sdScanner IsNot Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

#End Region

    Private Sub frmMSAGradingOffline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' - This form allows the operator to grade in Off Line Mode
        Me.Text = "MSA Grading Off Line"
        Me.Height = 350
        ' Clearing first also sets the defaults Rib 10 and Grade Code 0, which pass validation
        ' unchanged.
        ClearData()
        txtKillNumber.Focus()
        ' Set explicitly so the first scan lands in the kill number box even before any GotFocus
        ' event has set it.
        intControl = 1
        ' Setup the scanner control for this form
        m_sdScanner = New ScannerDevice(Me)
        m_sdScanner.Enabled = True
    End Sub

    ''' <summary>
    ''' Forwards each scan to ProcessBarcodeRead, which handles its own errors.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        ' Scanner event is fired and pass in the data.
        ProcessBarcodeRead(e.Barcode)
    End Sub

    Private Sub ProcessBarcodeRead(ByVal strData As String)
        Try
            'Clean String
            strData = Replace(strData, Chr(0), "")

            ' Null characters have been stripped above. With intControl 1 the scan becomes the
            ' kill number and focus moves to the DNA box, whose GotFocus switches intControl to 2;
            ' with 2 the scan becomes the DNA barcode and focus moves on to hump height. Hump
            ' height's GotFocus leaves intControl at 2, so later scans keep overwriting the DNA
            ' barcode until the kill number box gets focus again.
            If intControl = 1 Then
                ' The test looks for L or R anywhere in the scan but always drops the last
                ' character: "12345L" gives "12345". A one-character scan "L" leaves an empty kill
                ' number.
                If InStr(strData, "L") > 0 Or InStr(strData, "R") > 0 Then
                    'Side character at end of barcode, remove this if found
                    txtKillNumber.Text = Mid(strData, 1, Len(strData) - 1)
                Else
                    txtKillNumber.Text = strData
                End If
                txtDNABarcode.Focus()

            ElseIf intControl = 2 Then
                txtDNABarcode.Text = strData
                txtHumpHeight.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception")
        End Try
    End Sub
    ''' <summary>
    ''' Any focus on the kill number box, by tapping or through ClearData, points the scanner back
    ''' at it.
    ''' </summary>
    Private Sub txtKillNumber_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKillNumber.GotFocus
        intControl = 1
    End Sub

    Private Sub txtDNABarcode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDNABarcode.GotFocus
        intControl = 2
    End Sub

    ''' <summary>
    ''' Order matters: validate, save locally, grade from the local record, derive and send the
    ''' boning group, reload the stored fields, then show ungrade reasons. The reload clears
    ''' lblMessage in its Finally, so the reasons are written only afterwards and stay on screen.
    ''' Nothing is saved when VerifyGradeData fails, and its message stays in lblMessage.
    ''' </summary>
    Private Sub btnGradeAndSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGradeAndSave.Click
        ' - Attempt to save grades data for this carcass and then grade it.
        Dim strGradeResults As String = ""
        Try
            btnGradeAndSave.Enabled = False
            lblMessage.Text = "Please Wait Saving and Grading Carcass ... "
            ' DoEvents lets the label repaint before the slower work blocks the UI thread.
            Application.DoEvents()

            ' The CLng, CSng and CInt conversions below rely on VerifyGradeData having passed;
            ' weight and loin temp are only checked as numeric, with no range.
            If VerifyGradeData() Then

                'Succesfully saved grading data, Grade it. - Offline
                SaveGradeDataOffline(CLng(txtKillNumber.Text), txtDNABarcode.Text, CSng(txtLoinTemp.Text), CInt(txtOSS.Text), CInt(txtEMA.Text), CInt(txtHumpHeight.Text), cmbMeatColour.Text, CInt(txtFatColour.Text), _
                                        CSng(txtPHU.Text), CSng(txtAUSMB.Text), CInt(txtMB.Text), CSng(txtRibFat.Text), CInt(txtRib.Text), CInt(txtGradeCode.Text), intCurrentOperator, CSng(txtWeight.Text), chkMale.Checked)
                ' Offline grading reads the record just written, so SaveGradeDataOffline has to
                ' run first.
                strGradeResults = GradeKillNumberOffline(CLng(txtKillNumber.Text))

                ' The boning group comes from the first two characters of the grade result, for
                ' example "05..." gives "5".
                txtBoningGroup.Text = Me.GetBoningGroupFromGradingData(strGradeResults)

                'save boning group
                SaveCarcassBoningGroup(CLng(txtKillNumber.Text), txtBoningGroup.Text)

                Me.GetAndPopulateCarcassMSAData()
                ' Characters from the fifth onward are taken as ungrade reasons. A result of four
                ' characters or fewer leaves nothing, and the label then stays empty after the
                ' reload.
                strGradeResults = Mid(strGradeResults, 5)
                If Len(strGradeResults) > 0 Then
                    lblMessage.Text = "Ungrade Reasons: " & strGradeResults
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(Err.Number & " " & ex.Message)
        Finally
            btnGradeAndSave.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Sends the boning group for a kill number to the IXRORIO web service at
    ''' strIXRORIOWebServicesURL. Failures are shown to the operator and not rethrown, so the
    ''' grade-and-save sequence still goes on to the reload. Err.Number 5 is reported as a lost
    ''' wireless or server connection.
    ''' </summary>
    Private Function SaveCarcassBoningGroup(ByVal lngKillNumber As Long, ByVal strBoningGroup As String) As Boolean
        Try
            Dim objWebServices As New IXRORIO.IXRORIOWebServices
            objWebServices.Url = strIXRORIOWebServicesURL
            Dim blnSaved As Boolean = objWebServices.SaveCarcassBoningGroup(lngKillNumber, strBoningGroup)

        Catch exWebClient As Exception
            Dim ErrNumber As Integer = Err.Number

            If ErrNumber = 5 Then
                'Connection Error
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & exWebClient.Message)
            End If

        Finally

        End Try
    End Function
    ''' <summary>
    ''' Counts every row of the local GradeData table, whatever kill number is passed, and returns
    ''' the count as text. On a query error it shows the message and returns an empty string.
    ''' </summary>
    Private Function GetCarcassesGraded(ByVal lngKillNumber As Long) As String

        GetCarcassesGraded = ""

        Try
            ' - Count the carcass records stored locally
            Dim strSQL As String
            Dim dsData As DataSet

            strSQL = "SELECT * FROM GradeData"

            dsData = SQLCEReturnDataSet(strSQL)

            GetCarcassesGraded = CStr(dsData.Tables(0).Rows.Count)

        Catch exWebClient As Exception
            Dim ErrNumber As Integer = Err.Number

            MessageBox.Show("Error " & Err.Number & ": " & exWebClient.Message)

        Finally

        End Try
    End Function

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ClearData()
    End Sub

    ''' <summary>
    ''' Runs every check instead of stopping at the first failure, adding one message per failing
    ''' field so the operator sees all problems at once in lblMessage, with a beep. For each field
    ''' the step check and the range check sit in the Else of its numeric check, so one field
    ''' reports at most one problem. Returns True only when no check set it False; an unexpected
    ''' exception is shown in a message box and leaves whatever value had been set so far.
    ''' </summary>
    Private Function VerifyGradeData() As Boolean

        Try
            VerifyGradeData = True
            Dim strMessage As String = ""
            ' Empty fields are caught here and again by the IsNumeric checks below, since
            ' IsNumeric("") is False, so an empty numeric box adds two messages.
            If txtAUSMB.Text = "" Or txtDNABarcode.Text = "" Or txtFatColour.Text = "" Or txtGradeCode.Text = "" Or txtGradeCode.Text = "" Or _
                txtHumpHeight.Text = "" Or txtKillNumber.Text = "" Or txtLoinTemp.Text = "" Or txtMB.Text = "" Or cmbMeatColour.Text = "" Or _
                txtOSS.Text = "" Or txtEMA.Text = "" Or txtPHU.Text = "" Or txtRib.Text = "" Or txtRibFat.Text = "" Or txtWeight.Text = "" Then
                VerifyGradeData = False

                strMessage &= "Some Fields Are Empty. "
            End If

            If Not IsNumeric(txtKillNumber.Text) Then
                VerifyGradeData = False

                strMessage &= "Kill Number Is Not Numeric. "
            End If

            If Not IsNumeric(txtWeight.Text) Then
                VerifyGradeData = False

                strMessage &= "Weight Is Not Numeric. "
            End If

            If Not IsNumeric(txtLoinTemp.Text) Then
                VerifyGradeData = False

                strMessage &= "Loin Temp Is Not Numeric. "
            End If

            If Not IsNumeric(txtOSS.Text) Then
                VerifyGradeData = False

                strMessage &= "OSS Is Not Numeric. "
            Else
                ' Mod works on the Single value: 250 passes, 255 leaves 5 and fails, and 25.5
                ' leaves 5.5 and fails. Values that are steps of 10 are then limited to 90 to 590.
                If CSng(txtOSS.Text) Mod 10 > 0 Then 'OSS must be multiply of 10
                    VerifyGradeData = False

                    strMessage &= "OSS Is not Multiply Of 10. "
                ElseIf CSng(txtOSS.Text) > 590 Or CSng(txtOSS.Text) < 90 Then 'OSS must be from 90 to 590
                    VerifyGradeData = False

                    strMessage &= "OSS Is Not Between 90 To 590. "
                End If
            End If

            If Not IsNumeric(txtEMA.Text) Then
                VerifyGradeData = False

                strMessage &= "EMA Is Not Numeric. "
            Else

                ' Multiplication binds before Mod, so this is (EMA * 10) Mod 10, non-zero when
                ' there is a fractional part: 65 gives 650 Mod 10 = 0 and passes, while 65.5 gives
                ' 655 Mod 10 = 5 and fails. Fat colour, AUS MB, rib fat, rib and grade code use
                ' the same pattern.
                If CSng(txtEMA.Text) * 10 Mod 10 > 0 Then 'EMA MUST BE MULTIPLY OF 1
                    VerifyGradeData = False

                    strMessage &= "EMA Is not Multiply Of 1. "

                ElseIf CSng(txtEMA.Text) > 150 Or CSng(txtEMA.Text) < 20 Then 'EMA MUST be from 20 to 150
                    VerifyGradeData = False

                    strMessage &= "EMA Is Not Between 20 To 150. "

                End If
            End If

            If Not IsNumeric(txtHumpHeight.Text) Then
                VerifyGradeData = False

                strMessage &= "Hump Height Is Not Numeric. "
            Else
                ' CInt rounds before Mod: 65 passes, while 62 leaves 2 and fails. Hump height has
                ' no range limit.
                If CInt(txtHumpHeight.Text) Mod 5 > 0 Then 'HUMP HEIGHT MUST be multiply of 5 and only one of them
                    VerifyGradeData = False

                    strMessage &= "Hump Height Is Not Multiply Of 5. "
                End If
            End If

            ' UCase makes the match case-insensitive, so "1a" is accepted; anything outside the
            ' listed codes, including blank, falls to Case Else and fails.
            Select Case UCase(cmbMeatColour.Text)
                Case "1A", "1B", "1C", "2", "3", "4", "5", "6", "7"
                Case Else
                    VerifyGradeData = False

                    strMessage &= "Meat Colour Is Not One oF 1a, 1b,1c,2,3,4,5,6,7. "
            End Select

            If Not IsNumeric(txtFatColour.Text) Then
                VerifyGradeData = False

                strMessage &= "Fat Is Not Numeric. "
            Else
                If CSng(txtFatColour.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMessage &= "Fat Colour Is Not Increment Of 1. "
                ElseIf CSng(txtFatColour.Text) > 9 Or CSng(txtFatColour.Text) < 0 Then
                    VerifyGradeData = False

                    strMessage &= "Fat Colour Is Not Between 0 To 9. "
                End If
            End If
            If Not IsNumeric(txtPHU.Text) Then
                VerifyGradeData = False

                strMessage &= "PH Is Not Numeric. "
            Else
                ' pH is compared as Double against inclusive limits: 5.2 and 7.7 pass, and 7.71
                ' fails.
                If CDbl(txtPHU.Text) > 7.7 Or CDbl(txtPHU.Text) < 5.2 Then
                    VerifyGradeData = False

                    strMessage &= "PH Is Not Between 5.20 To 7.70. "
                End If
            End If

            If Not IsNumeric(txtAUSMB.Text) Then
                VerifyGradeData = False

                strMessage &= "AUS MB Is Not Numeric. "
            Else
                If CSng(txtAUSMB.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMessage &= "AUS MB Is Not Increment Of 1. "
                ElseIf CSng(txtAUSMB.Text) > 10 Or CSng(txtAUSMB.Text) < 0 Then
                    VerifyGradeData = False

                    strMessage &= "AUS MB Is Not Between 0 To 10. "
                End If
            End If
            If Not IsNumeric(txtMB.Text) Then
                VerifyGradeData = False

                strMessage &= "MB Is Not Numeric. "
            Else
                ' MB uses the same step-of-10 rule as OSS, with limits 100 to 1100.
                If CSng(txtMB.Text) Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMessage &= "MB Is Not Multiply Of 10. "
                ElseIf CSng(txtMB.Text) > 1100 Or CSng(txtMB.Text) < 100 Then
                    VerifyGradeData = False

                    strMessage &= "MB Is Not Between 100 To 1100. "
                End If
            End If
            If Not IsNumeric(txtRibFat.Text) Then
                VerifyGradeData = False

                strMessage &= "Rib Fat Is Not Numeric. "
            Else
                If CSng(txtRibFat.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMessage &= "Rib Fat Is Not Increment Of 1. "
                ElseIf CSng(txtRibFat.Text) > 40 Or CSng(txtRibFat.Text) < 0 Then
                    VerifyGradeData = False

                    strMessage &= "Rib Fat Is Not Between 0 To 40. "
                End If
            End If

            If Not IsNumeric(txtRib.Text) Then
                VerifyGradeData = False

                strMessage &= "Rib Is Not Numeric. "
            Else
                If CSng(txtRib.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMessage &= "Rib Is Not Increment Of 1. "
                ElseIf CSng(txtRib.Text) > 13 Or CSng(txtRib.Text) < 10 Then
                    VerifyGradeData = False

                    strMessage &= "Rib Is Not Between 10 To 13. "
                End If
            End If
            If Not IsNumeric(txtGradeCode.Text) Then
                VerifyGradeData = False

                strMessage &= "Grade Code Is Not Numeric. "
            Else
                ' Grade code accepts whole numbers from 0 to 9999.
                If CSng(txtGradeCode.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMessage &= "Grade Code Is Not Increment Of 1. "
                ElseIf CSng(txtGradeCode.Text) > 9999 Or CSng(txtGradeCode.Text) < 0 Then
                    VerifyGradeData = False

                    strMessage &= "Grade Code Is Not Between 0 To 9. "
                End If
            End If

            'Show error and unable to save
            If VerifyGradeData = False Then

                ' Problems are shown on the label rather than in a dialog, and the caller then
                ' skips saving.
                lblMessage.Text = "Data Entry Error: " & strMessage
                Beep()

            End If
        Catch Ex As Exception
            Dim ErrNumber As Integer = Err.Number

            MessageBox.Show("Error " & Err.Number & ": " & Ex.Message)
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Online counterpart of SaveGradeDataOffline. It passes the measurements straight to the
    ''' IXRORIO web service's SaveCarcassMSAData instead of writing SQL CE. Errors are shown and
    ''' swallowed in the same way as in SaveCarcassBoningGroup, with Err.Number 5 reported as a
    ''' connection problem.
    ''' </summary>
    Private Function SaveGradeData(ByVal lngKillNumber As Long, ByVal strDNABarcode As String, ByVal sngLoinTemp As Single, ByVal intOSS As Integer, ByVal intEMA As Integer, ByVal intHumpHeight As Integer, ByVal strMeatColour As String, ByVal intFatColour As Integer, ByVal sngPHU As Single, ByVal sngAUSMB As Single, ByVal intMB As Integer, ByVal sngRibFat As Single, ByVal intRib As Integer, ByVal intGradeCode As Integer, _
                                        ByVal intHidePullerDamage As Integer, ByVal intFailMisc As Integer, ByVal blnFatDist As Boolean, ByVal intOperator As Integer) As Boolean

        Try
            ' - Format and send KillData record to Web Service
            Dim objWebServices As New IXRORIO.IXRORIOWebServices

            objWebServices.Url = strIXRORIOWebServicesURL

            Dim blnSaved As Boolean = objWebServices.SaveCarcassMSAData(lngKillNumber, strDNABarcode, sngLoinTemp, intOSS, intEMA, intHumpHeight, strMeatColour, intFatColour, sngPHU, sngAUSMB, intMB, _
                                                     sngRibFat, intRib, intGradeCode, intHidePullerDamage, intFailMisc, blnFatDist, intOperator)

        Catch exWebClient As Exception
            Dim ErrNumber As Integer = Err.Number

            If ErrNumber = 5 Then
                'Connection Error
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & exWebClient.Message)
            End If

        Finally

        End Try
    End Function
    ''' <summary>
    ''' Keeps one local GradeData row per kill number: it runs an INSERT when
    ''' CheckLocalKillDataPresent finds no row, and otherwise an UPDATE of that row. Besides the
    ''' passed measurements it stores lot-level values taken from module-level fields (lot date and
    ''' number, breed percentage, HGP, rinse flush, milk-fed vealer, hung method, saleyard) and the
    ''' grader code looked up from the operator number. Values are concatenated into the SQL text,
    ''' each string going through SqlEscapeString, and IIf turns booleans into 1 or 0. Errors are
    ''' shown, not rethrown.
    ''' </summary>
    Private Function SaveGradeDataOffline(ByVal lngKillNumber As Long, ByVal strDNABarcode As String, ByVal sngLoinTemp As Single, ByVal intOSS As Integer, ByVal intEMA As Integer, ByVal intHumpHeight As Integer, ByVal strMeatColour As String, ByVal intFatColour As Integer, ByVal sngPHU As Single, ByVal sngAUSMB As Single, ByVal intMB As Integer, ByVal sngRibFat As Single, ByVal intRib As Integer, ByVal intGradeCode As Integer, _
                                        ByVal intOperator As Integer, ByVal sngWeight As Single, ByVal blnSexMale As Boolean) As Boolean

        Try
            Dim strSQL As String

            'First check if the carcass record was create or not by detal in IXRORIO
            If Not (CheckLocalKillDataPresent(lngKillNumber)) Then

                ' The INSERT formats the lot date as year-month-day with no time, and CONVERT
                ' style 102 turns it into a DATETIME.
                strSQL = "INSERT INTO GradeData (fldKillNumber, fldMSADNABarcode, fldMSALoinTemp, fldMSAOSS, fldMSAEMA, fldMSAHumpHeight, fldMSAMeatColour, fldMSAFatColour, fldMSAPHU, fldMSAAUSMB, fldMSAMB, fldMSARibFat, fldMSARib, fldMSAGradeCode, fldMSAGrader, fldKillWeight, fldMSASexMale, fldDate, fldLotNumber, fldMSABreedPerc, fldMSAHGPStatus, fldMSARinseFlush, fldMSAMilkFedVealer, fldMSAHungMethod, fldMSASaleyard) " & _
                            "VALUES(" & lngKillNumber & " ,'" & SqlEscapeString(strDNABarcode) & "', " & _
                           sngLoinTemp & ", " & intOSS & ", " & intEMA & ", " & intHumpHeight & ", " & _
                           "'" & SqlEscapeString(strMeatColour) & "', " & intFatColour & ", " & sngPHU & ", " & sngAUSMB & ", " & intMB & ", " & sngRibFat & ", " & intRib & ", " & intGradeCode & ", " & _
                           "'" & SqlEscapeString(GetOperatorMSAGraderCode(intOperator)) & "', " & sngWeight & ", " & IIf(blnSexMale, 1, 0) & ", CONVERT(DATETIME, '" & Format(dteLotDate, "yyyy-MM-dd") & "', 102), " & lngLotNo & ", '" & SqlEscapeString(strBreedPercentage) & "', " & IIf(blnHGPStatus, 1, 0) & ", " & IIf(blnRinseFlush, 1, 0) & ", " & IIf(blnMilkFedVealer, 1, 0) & ", '" & SqlEscapeString(strHungMethode) & "', " & IIf(blnSaleYard, 1, 0) & ")"

                SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)

            Else
                'Carcass data already create on RF, Update
                strSQL = "UPDATE GradeData SET fldMSADNABarcode = '" & SqlEscapeString(strDNABarcode) & "', " & _
                           "fldMSALoinTemp = " & sngLoinTemp & ", " & _
                           "fldMSAOSS = " & intOSS & ", " & _
                           "fldMSAEMA = " & intEMA & ", " & _
                           "fldMSAHumpHeight = " & intHumpHeight & ", " & _
                           "fldMSAMeatColour = '" & SqlEscapeString(strMeatColour) & "', " & _
                           "fldMSAFatColour = " & intFatColour & ", " & _
                           "fldMSAPHU = " & sngPHU & ", " & _
                           "fldMSAAUSMB = " & sngAUSMB & ", " & _
                           "fldMSAMB = " & intMB & ", " & _
                           "fldMSARibFat = " & sngRibFat & ", " & _
                           "fldMSARib = " & intRib & ", " & _
                           "fldMSAGradeCode = " & intGradeCode & ", " & _
                           "fldMSAGrader = '" & SqlEscapeString(GetOperatorMSAGraderCode(intOperator)) & "', " & _
                            "fldKillWeight = " & sngWeight & ", " & _
                            "fldMSASexMale = " & IIf(blnSexMale, 1, 0) & ", " & _
                              "fldDate = CONVERT(DATETIME, '" & Replace(Format(dteLotDate, "yyyy-MM-dd 00:00:00"), ".", ":") & "', 102), " & _
                              "fldLotNumber = " & lngLotNo & ", " & _
                              "fldMSABreedPerc = '" & SqlEscapeString(strBreedPercentage) & "', " & _
                              "fldMSAHGPStatus = " & IIf(blnHGPStatus, 1, 0) & ", " & _
                              "fldMSARinseFlush = " & IIf(blnRinseFlush, 1, 0) & ", " & _
                              "fldMSAMilkFedVealer = " & IIf(blnMilkFedVealer, 1, 0) & ", " & _
                              "fldMSAHungMethod = '" & SqlEscapeString(strHungMethode) & "', " & _
                              "fldMSASaleyard = " & IIf(blnSaleYard, 1, 0) & " " & _
                           "WHERE (GradeData.fldKillNumber = " & lngKillNumber & ")"
                ' The UPDATE date adds a midnight time. Format treats ':' as the locale's time
                ' separator, so the Replace turns any '.' separators back into colons before SQL
                ' CE parses the text.
                SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)

            End If


        Catch exWebClient As Exception
            Dim ErrNumber As Integer = Err.Number

            MessageBox.Show("Error " & Err.Number & ": " & exWebClient.Message)

        Finally

        End Try
    End Function
    ''' <summary>
    ''' Returns True when GradeData already has a row for the kill number. If the query throws, the
    ''' error is shown and the function returns its default of False, so SaveGradeDataOffline would
    ''' then take the INSERT path.
    ''' </summary>
    Private Function CheckLocalKillDataPresent(ByVal lngKillnumber As Long) As Boolean
        Try
            Dim dsData As DataSet
            Dim strSQL As String

            strSQL = "SELECT * FROM GradeData WHERE (fldKillNumber=" & lngKillnumber & ")"
            dsData = SQLCEReturnDataSet(strSQL)
            If dsData.Tables(0).Rows.Count > 0 Then
                CheckLocalKillDataPresent = True
            Else
                CheckLocalKillDataPresent = False
            End If

        Catch exWebClient As Exception
            Dim ErrNumber As Integer = Err.Number

            MessageBox.Show("Error " & Err.Number & ": " & exWebClient.Message)

        Finally

        End Try
    End Function
    ''' <summary>
    ''' Sends an UPDATE built from this form's current field values to the remote SQL Server through
    ''' SQL CE Remote Data Access. SubmitSql runs the statement on the server through the agent at
    ''' strSQLCEAgentURL, using an OLE DB connection string built from the module-level server,
    ''' database and login values. Only DNA barcode, loin temp, OSS, hump height, meat colour, fat
    ''' colour, pH, AUS MB, MB, rib fat and rib are sent. The outcome is reported through the shared
    ''' blnError flag, which is True after any exception.
    ''' </summary>
    Private Sub SaveGradeDataRDA()

        Try
            blnError = False

            Dim strRemoteConnectionString As String = "Provider=sqloledb; Data Source=" & strSQLSRV & _
                                        ";Initial Catalog=" & strSQLDB_IXRORIO & _
                                        " ; User Id=" & strSQLUser & ";Password=" & strSQLSAPWD

            Dim RemoteDBCmd As SqlCeRemoteDataAccess = Nothing
            Dim sSQL As String
            Try
                RemoteDBCmd = New SqlCeRemoteDataAccess
                RemoteDBCmd.InternetUrl = strSQLCEAgentURL
                RemoteDBCmd.LocalConnectionString = "PROVIDER=Microsoft.SQLSERVER.MOBILE.OLEDB.3.0;Data Source=" & strSQLCEDatabase

                sSQL = "UPDATE GradeData SET fldMSADNABarcode = '" & SqlEscapeString(txtDNABarcode.Text) & "', " & _
                           "fldMSALoinTemp = " & CSng(txtLoinTemp.Text) & ", " & _
                           "fldMSAOSS = " & CInt(txtOSS.Text) & ", " & _
                           "fldMSAHumpHeight = " & CInt(txtHumpHeight.Text) & ", " & _
                           "fldMSAMeatColour = '" & SqlEscapeString(cmbMeatColour.Text) & "', " & _
                           "fldMSAFatColour = " & CInt(txtFatColour.Text) & ", " & _
                           "fldMSAPHU = " & CSng(txtPHU.Text) & ", " & _
                           "fldMSAAUSMB = " & CSng(txtAUSMB.Text) & ", " & _
                           "fldMSAMB = " & CInt(txtMB.Text) & ", " & _
                           "fldMSARibFat = " & CSng(txtRibFat.Text) & ", " & _
                           "fldMSARib = " & CInt(txtRib.Text) & " " & _
                           "WHERE (GradeData.fldKillNumber = " & CLng(txtKillNumber.Text) & ")"

                RemoteDBCmd.SubmitSql(sSQL, strRemoteConnectionString)
                blnError = False
            Catch ex As SqlCeException
                blnError = True
                MessageBox.Show(ex.Message)
            Finally
                RemoteDBCmd.Dispose()
            End Try

        Catch Ex As Exception
            blnError = True
            If Ex.Message <> "" Then MessageBox.Show(Ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Online grading: it shows a wait message, lets it paint, disables the grade button and
    ''' returns the result of GetCarcassBoningGroup. Finally re-enables the button and replaces the
    ''' message with the prompt for the next carcass; on error the result is an empty string.
    ''' </summary>
    Private Function GradeKillNumber(ByVal lngKillNumber As Long) As String
        GradeKillNumber = ""

        Try

            lblMessage.Text = "Please Wait MSA Grading ..."
            Application.DoEvents()

            Application.DoEvents()

            btnGradeAndSave.Enabled = False
            Application.DoEvents()
            Application.DoEvents()
            GradeKillNumber = GetCarcassBoningGroup(lngKillNumber)

        Catch Ex As Exception
            MessageBox.Show(Err.Number & " " & Ex.Message)
        Finally
            btnGradeAndSave.Enabled = True
            lblMessage.Text = "Please Enter New Carcass MSA Data To Grade."
        End Try
    End Function
    ''' <summary>
    ''' Works like GradeKillNumber but grades from the local store through
    ''' GetCarcassBoningGroupOffline. Because its Finally re-enables btnGradeAndSave, the button is
    ''' usable again while btnGradeAndSave_Click is still saving the boning group and reloading.
    ''' </summary>
    Private Function GradeKillNumberOffline(ByVal lngKillNumber As Long) As String
        GradeKillNumberOffline = ""

        Try

            lblMessage.Text = "Please Wait MSA Grading ..."
            Application.DoEvents()

            Application.DoEvents()

            btnGradeAndSave.Enabled = False
            Application.DoEvents()
            Application.DoEvents()
            GradeKillNumberOffline = GetCarcassBoningGroupOffline(lngKillNumber)

        Catch Ex As Exception
            MessageBox.Show(Err.Number & " " & Ex.Message)
        Finally
            btnGradeAndSave.Enabled = True
            lblMessage.Text = "Please Enter New Carcass MSA Data To Grade."
        End Try
    End Function


    ''' <summary>
    ''' Resets every entry field for the next carcass. Rib starts at 10 and grade code at 0, both
    ''' inside VerifyGradeData's ranges, so the operator can leave them as they are. Focusing the
    ''' kill number box points the scanner there through its GotFocus handler.
    ''' </summary>
    Private Sub ClearData()
        ' - Clear all grade data from controls
        txtAUSMB.Text = ""
        txtBoningGroup.Text = ""
        txtDNABarcode.Text = ""
        txtFatColour.Text = ""
        txtHumpHeight.Text = ""
        txtKillNumber.Text = ""
        txtLoinTemp.Text = ""
        txtMB.Text = ""
        cmbMeatColour.Text = ""
        txtOSS.Text = ""
        txtEMA.Text = ""
        txtPHU.Text = ""
        txtRib.Text = "10"
        txtRibFat.Text = ""
        txtGradeCode.Text = "0"
        txtWeight.Text = ""
        chkMale.Checked = False

        txtKillNumber.Focus()

        rbtMCA.Enabled = False
        rbtMCA.Enabled = True
        rbtMCB.Enabled = False
        rbtMCB.Enabled = True
        rbtMCC.Enabled = False
        rbtMCC.Enabled = True
        ' The three meat colour shortcut buttons are left unselected for the next carcass.
        rbtMCA.Checked = False
        rbtMCB.Checked = False
        rbtMCC.Checked = False
    End Sub

    ''' <summary>
    ''' Takes the first two characters of the grade result as the boning group. Numeric pairs lose
    ''' leading zeros through CInt, so "05" gives "5" and "12" stays "12". Other pairs are only
    ''' trimmed, so "1A" stays "1A". An empty input gives an empty string.
    ''' </summary>
    Function GetBoningGroupFromGradingData(ByVal strData As String) As String

        GetBoningGroupFromGradingData = ""

        Try
            Dim strBoningGroup As String

            ' -If 01 A or 1b boning group is still 1
            strBoningGroup = Mid(strData, 1, 2)

            If IsNumeric(strBoningGroup) Then
                strBoningGroup = CStr(CInt(strBoningGroup))
            Else
                strBoningGroup = Trim(strBoningGroup)
            End If

            GetBoningGroupFromGradingData = strBoningGroup

        Catch Ex As Exception
            MessageBox.Show(Err.Number & " " & Ex.Message)
        Finally
        End Try

    End Function
    ''' <summary>
    ''' Adds a label prefix to the result text for display.
    ''' </summary>
    Function GetFromatedGradingData(ByVal strData As String) As String

        GetFromatedGradingData = ""

        Try
            GetFromatedGradingData = "MSA Boning Group Result: " & strData

        Catch Ex As Exception
            If Ex.Message <> "" Then MessageBox.Show(Ex.Message)
        Finally
        End Try

    End Function
    ''' <summary>
    ''' Reloads the stored record for the typed kill number. The helper handles its own errors, and
    ''' this handler then resets the button and the label.
    ''' </summary>
    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGet.Click
        ' - Retrieve and popuplate MSA record assocaited with this kill number if possible
        Try

            GetAndPopulateCarcassMSAData()

        Catch Ex As Exception
            If Ex.Message <> "" Then MessageBox.Show(Ex.Message)
        Finally
            btnGet.Enabled = True
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Reads the local record for the kill number through GetCarcassMSADataOffLine, which returns
    ''' one comma-separated string, and fills the controls by position, from index 0 (DNA barcode)
    ''' to 14 (male flag). The code relies on the fields arriving in this order. A non-numeric kill
    ''' number, or a string with fewer than 15 parts, throws; the error is shown, and controls
    ''' filled before that point keep their new values.
    ''' </summary>
    Private Sub GetAndPopulateCarcassMSAData()

        Try
            ' - Retrieve and populate MSA data associated with this kill number if it exists
            ' - Data is read from the local offline store
            Dim arrMSAData() As String

            btnGet.Enabled = False
            lblMessage.Text = "Please Wait Retreiving Carcass Data ... "
            Application.DoEvents()

            arrMSAData = Split(GetCarcassMSADataOffLine(CLng(txtKillNumber.Text)), ",")

            txtDNABarcode.Text = arrMSAData(0) 'fldMSADNABarcode
            ' Loin temp and pH are shown with two decimals, so 12.5 becomes "12.50"; CInt rounds
            ' AUS MB to a whole number.
            txtLoinTemp.Text = Format(CSng(arrMSAData(1)), "0.00")
            txtOSS.Text = arrMSAData(2) 'fldMSAOSS
            txtEMA.Text = arrMSAData(3) 'fldMSAEMA
            txtHumpHeight.Text = arrMSAData(4) 'fldMSAHumpHeight
            cmbMeatColour.Text = arrMSAData(5)
            txtFatColour.Text = arrMSAData(6) 'fldMSAFatColour
            txtPHU.Text = Format(CSng(arrMSAData(7)), "0.00") 'fldMSAPHU
            txtAUSMB.Text = CStr(CInt(arrMSAData(8))) 'fldMSAAUSMB
            txtMB.Text = arrMSAData(9) 'fldMSAMB
            txtRibFat.Text = arrMSAData(10) 'fldMSARibFat
            txtRib.Text = arrMSAData(11) 'fldMSARib
            txtGradeCode.Text = arrMSAData(12)
            txtWeight.Text = arrMSAData(13)
            ' CBool accepts text such as "True" or a number, with "0" giving False.
            chkMale.Checked = CBool(arrMSAData(14))

        Catch Ex As Exception
            If Ex.Message <> "" Then MessageBox.Show(Ex.Message)
        Finally
            btnGet.Enabled = True
            lblMessage.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Show opens the lot form modelessly, so this form stays open underneath and control returns
    ''' here at once.
    ''' </summary>
    Private Sub btnOpenLot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenLot.Click
        Try
            Dim frmMSALot As New frmMSALotOffLine

            frmMSALot.Show()
            Application.DoEvents()
        Catch ex As Exception
            Dim ErrNumber As Integer = Err.Number

            MsgBox("Error " & Err.Number & ": " & ex.Message)
        Finally
            btnOpenLot.Enabled = True
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Puts a decimal point before the last digit when the operator typed digits only: "125"
    ''' becomes "12.5" and "7" becomes "7.0". Text that is empty or already contains a point is left
    ''' alone.
    ''' </summary>
    Private Sub txtLoinTemp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoinTemp.LostFocus
        ' 2006-03-14. Use To format loin temp as numeric xx.xx
        Try

            If txtLoinTemp.Text = "" Then Exit Sub
            If InStr(txtLoinTemp.Text, ".") > 0 Then Exit Sub

            Dim intLength As Integer = Len(txtLoinTemp.Text)

            If intLength > 1 Then
                txtLoinTemp.Text = Mid(txtLoinTemp.Text, 1, intLength - 1) & "." & Mid(txtLoinTemp.Text, intLength)
            ElseIf intLength = 1 Then
                txtLoinTemp.Text = txtLoinTemp.Text & ".0"
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Puts the decimal point before the last two digits: "565" becomes "5.65" and "6" becomes
    ''' "6.00". A two-digit entry such as "56" becomes ".56", which passes IsNumeric but fails the
    ''' 5.2 to 7.7 range check.
    ''' </summary>
    Private Sub txtPHU_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPHU.LostFocus
        ' 2006-03-14. Use To format PHU value as numeric xx.xx

        Try

            If txtPHU.Text = "" Then Exit Sub
            If InStr(txtPHU.Text, ".") > 0 Then Exit Sub

            Dim intLength As Integer = Len(txtPHU.Text)

            If intLength > 1 Then
                txtPHU.Text = Mid(txtPHU.Text, 1, intLength - 2) & "." & Mid(txtPHU.Text, intLength - 1)
            ElseIf intLength = 1 Then
                txtPHU.Text = txtPHU.Text & ".00"
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Shortcut for the 1A subcode. It only replaces text already in the combo, and because the
    ''' combo clears itself on focus, a blank combo stays blank.
    ''' </summary>
    Private Sub rbtMCA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtMCA.Click
        If cmbMeatColour.Text <> "" Then cmbMeatColour.Text = "1A"
    End Sub

    ''' <summary>
    ''' Same rule as the 1A shortcut, for 1B.
    ''' </summary>
    Private Sub rbtMCB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtMCB.Click
        If cmbMeatColour.Text <> "" Then cmbMeatColour.Text = "1B"
    End Sub

    ''' <summary>
    ''' Same rule as the 1A shortcut, for 1C.
    ''' </summary>
    Private Sub rbtMCC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtMCC.Click
        If cmbMeatColour.Text <> "" Then cmbMeatColour.Text = "1C"
    End Sub

    ''' <summary>
    ''' CLng of an empty or non-numeric kill number throws and is shown by the Catch, even though
    ''' the count itself does not depend on the kill number.
    ''' </summary>
    Private Sub btnCount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCount.Click
        ' - Show the number of carcasses graded so far.

        Try
            lblMessage.Text = "Current Carcasses Graded is : " & GetCarcassesGraded(CLng(txtKillNumber.Text))

        Catch Ex As Exception
            If Ex.Message <> "" Then MessageBox.Show(Ex.Message)
        Finally
            btnCount.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the combo always moves focus on to fat colour, whichever control the operator
    ''' tapped.
    ''' </summary>
    Private Sub cmbMeatColour_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMeatColour.LostFocus
        ' - User has entered the meat colour. Move on to fat colour
        txtFatColour.Focus()
    End Sub

    ''' <summary>
    ''' Entering the combo wipes the previous value so that a new colour can be typed or picked.
    ''' </summary>
    Private Sub cmbMeatColour_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMeatColour.GotFocus
        cmbMeatColour.Text = ""
    End Sub

    ''' <summary>
    ''' Closing the form raises Closing, which releases the scanner.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
