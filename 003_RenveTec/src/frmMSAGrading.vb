' Drives a handheld screen for entering, checking, saving and grading one carcass's MSA
' measurements by kill number. Barcode scans arrive through the scanner's ScanData event and are
' routed by intControl, which the focus handlers set, into the kill number or DNA field. Pressing
' grade runs VerifyGradeData, sends the fields through the web service, requests grading, stores
' the derived boning group, and then reloads the carcass record so the screen shows what the
' server holds. Other buttons fetch a record, count graded carcasses, or open the lot form for the
' kill number's lot. Option Strict Off lets the text fields pass straight into typed Long, Single
' and Integer parameters, converting at the call.
Option Strict Off
Option Explicit On 
Imports System.Data.SqlServerCe

''' <summary>
''' Handles one carcass at a time. Scans are routed by intControl, values are checked by
''' VerifyGradeData, and data is saved through the IXRORIO web service.
''' </summary>
Public Class frmMSAGrading

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Global Vars "

    ''' <summary>
    ''' Selects where the next scan goes: 1 writes the kill number, 2 writes the DNA barcode, and
    ''' any other value drops the scan. It is set to 1 on load and by each of those two fields'
    ''' GotFocus handlers. Focusing other fields does not change it, so after the DNA scan moves
    ''' focus to hump height, a further scan still lands in the DNA field.
    ''' </summary>
    Dim intControl As Integer

#End Region

#Region " Barcode Functions "

    'Added for Datalogic support - 2010-09-22 BEGIN
    Private WithEvents m_sdScanner As ScannerDevice
    'Added for Datalogic support - 2010-09-22 END

    Private Sub frmMSAGrading_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "MSA Grading"

        Me.Height = 350

        ' Fields are cleared before the scanner is enabled, so the first scan always starts from a
        ' blank form.
        Call ClearData()

        txtKillNumber.Focus()

        ' Sets the target directly so the first scan goes to the kill number field even if no
        ' GotFocus event has fired yet.
        intControl = 1


        'Added for Datalogic support - 2010-09-22 BEGIN
        m_sdScanner = New ScannerDevice(Me)
        ' Enabling the scanner lets ScanData start firing; the Closing handler disposes it again.
        m_sdScanner.Enabled = True
        'Added for Datalogic support - 2010-09-22 END

    End Sub

    'Added for Datalogic support - 2010-09-22 BEGIN
    Private Sub frmMSAGrading_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Disposes the scanner and clears the reference; the Nothing check lets this run even if
        ' Load never created it.
        If m_sdScanner IsNot Nothing Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each decoded scan is handed to ProcessBarcodeRead, which does the cleaning and routing.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        Call ProcessBarcodeRead(e.Barcode)
    End Sub

    Private Sub ProcessBarcodeRead(ByVal strData As String)
        'Changed for Datalogic support - 2010-09-22 BEGIN
        Try

            ' NUL characters are removed before the length is used below, so they don't shift
            ' which character gets dropped.
            strData = Replace(strData, Chr(0), "")

            If intControl = 1 Then
                ' A kill-number scan containing L or R anywhere has its last character dropped,
                ' e.g. 12345L becomes 12345; any other scan is taken whole.
                If InStr(strData, "L") > 0 Or InStr(strData, "R") > 0 Then
                    txtKillNumber.Text = Mid(strData, 1, Len(strData) - 1)
                Else
                    txtKillNumber.Text = strData
                End If
                ' Focus moves to the DNA field, whose GotFocus handler sets intControl to 2, so
                ' the next scan fills the DNA barcode.
                txtDNABarcode.Focus()
            ElseIf intControl = 2 Then
                txtDNABarcode.Text = strData
                txtHumpHeight.Focus()
            End If

        Catch ex As Exception
            ' Any failure while routing a scan is shown in a message box and that scan is lost;
            ' the form stays usable.
            MessageBox.Show(ex.Message, "Exception")
        End Try
        'Changed for Datalogic support - 2010-09-22 END
    End Sub

    Private Sub txtKillNumber_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKillNumber.GotFocus
        intControl = 1
    End Sub

    Private Sub txtDNABarcode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDNABarcode.GotFocus
        intControl = 2
    End Sub

    ''' <summary>
    ''' Runs the full cycle: verify, save measurements, grade, save the boning group, reload. The
    ''' button is disabled for the duration and re-enabled by the Finally block on every path,
    ''' including the early Exit Sub when the save returns False.
    ''' </summary>
    Private Sub btnGradeAndSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGradeAndSave.Click
        Dim strGradingData As String

        Try
            btnGradeAndSave.Enabled = False

            lblMessage.Text = "Please Wait Saving and Grading Carcass ... "
            ' DoEvents lets the label repaint before the blocking web service calls below.
            System.Windows.Forms.Application.DoEvents()

            strGradingData = ""

            ' On failed verification nothing is sent; VerifyGradeData has already written the
            ' reasons to lblMessage.
            If VerifyGradeData() Then
                ' Text values are converted to the Long, Single, Integer and Boolean parameters at
                ' the call, most of them fields VerifyGradeData has just confirmed numeric;
                ' chkFatDist.CheckState converts to True when checked and False when unchecked. A
                ' False return, including after a caught communication error, stops before
                ' grading.
                If Not SaveGradeData(txtKillNumber.Text, txtDNABarcode.Text, txtLoinTemp.Text, txtOSS.Text, txtEMA.Text, txtHumpHeight.Text, cmbMeatColour.Text, _
                    txtFatColour.Text, txtPHU.Text, txtAUSMB.Text, txtMB.Text, txtRibFat.Text, txtRib.Text, txtGradeCode.Text, txtHidePullerDamage.Text, _
                    txtFailMisc.Text, chkFatDist.CheckState, intCurrentOperator) Then Exit Sub

                '---- MSA Grading -----
                strGradingData = GradeKillNumber(txtKillNumber.Text)
                ' GradeKillNumber re-enables the button in its own Finally block, so it is
                ' disabled again here until this handler's Finally.
                btnGradeAndSave.Enabled = False
                ' The boning group is taken from the first two characters of the grading result;
                ' an empty result gives an empty boning group.
                txtBoningGroup.Text = GetBoningGroupFromGradingData(strGradingData)
                '---- End MSA Grading -----

                '--- Save carcass boning group to carcass data via LAN part 2 :( ---
                SaveCarcassBoningGroup(txtKillNumber.Text, txtBoningGroup.Text)

                '--- Get refreshed carcass MSA data from DB ---
                GetAndPopulateCarcassMSAData()

                ' Drops the first four characters, which include the two-character boning group
                ' read above, leaving any ungrade reasons. This runs after
                ' GetAndPopulateCarcassMSAData, whose Finally clears lblMessage, so the reasons
                ' written below are what stays on screen.
                strGradingData = Mid(strGradingData, 5)

                ' A result of four characters or fewer leaves the label blank, since the reload
                ' has just cleared it.
                If Len(strGradingData) > 0 Then
                    lblMessage.Text = "Ungrade Reasons: " & strGradingData
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(Err.Number & " " & ex.Message)
        Finally
            btnGradeAndSave.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Creates a fresh web service proxy pointed at the configured URL, as every web call in this
    ''' form does, and returns the service's result. After a caught error the function returns its
    ''' default False; the grade handler does not check this return value.
    ''' </summary>
    Private Function SaveCarcassBoningGroup(ByVal lngKillNumber As Long, ByVal strBoningGroup As String) As Boolean
        Try
            Dim objIXRORIO As New IXRORIO.IXRORIOWebServices
            objIXRORIO.Url = strIXRORIOWebServicesURL

            SaveCarcassBoningGroup = objIXRORIO.SaveCarcassBoningGroup(lngKillNumber, strBoningGroup)

        Catch ex As Exception

            ' Error number 5 is reported as a lost wireless or server connection; every other
            ' error shows its number and text. The other web calls use the same split.
            If Err.Number = 5 Then
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns the service's graded count for the kill number as a string, or Nothing after a
    ''' caught error, which the count button then shows as an empty value.
    ''' </summary>
    Private Function GetCarcassesGraded(ByVal lngKillNumber As Long) As String
        Try
            Dim objIXRORIO As New IXRORIO.IXRORIOWebServices
            objIXRORIO.Url = strIXRORIOWebServicesURL

            GetCarcassesGraded = objIXRORIO.GetGradedCount(lngKillNumber)

        Catch ex As Exception

            If Err.Number = 5 Then
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally

        End Try
    End Function

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Call ClearData()
    End Sub

    ''' <summary>
    ''' Runs every check even after one fails, appending each message so the user sees all problems
    ''' at once. The result starts True and any failing check sets it False; on failure the
    ''' collected text goes to lblMessage with a beep.
    ''' </summary>
    Private Function VerifyGradeData() As Boolean
        Dim strMsg As String

        Try
            VerifyGradeData = True

            strMsg = ""

            'AUS MB = "", DNABarcode = "", Fat Colour ="", "Grope Code = ""
            'Hump Height = "", Kill Number = "", Loin Temp ="", MB = ""
            'Meat Colour = "", OSS ="", EMA = "", PHU =""
            'Rib = "", Rib Fat ="", DNABarcode ="" Then
            If txtAUSMB.Text = "" Or txtDNABarcode.Text = "" Or txtFatColour.Text = "" Or _
                txtGradeCode.Text = "" Or txtGradeCode.Text = "" Or txtHumpHeight.Text = "" Or _
                txtKillNumber.Text = "" Or txtLoinTemp.Text = "" Or txtMB.Text = "" Or _
                cmbMeatColour.Text = "" Or txtOSS.Text = "" Or txtEMA.Text = "" Or txtPHU.Text = "" Or _
                txtRib.Text = "" Or txtRibFat.Text = "" Then
                ' Empty fields are reported once here, but the numeric checks below still run and
                ' add their own messages for the same fields.
                VerifyGradeData = False

                strMsg = strMsg & "Some Fields Are Empty. "
            End If

            ' Kill number only has to be numeric; it has no range or step check.
            If Not IsNumeric(txtKillNumber.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "Kill Number Is Not Numeric. "
            End If

            If Not IsNumeric(txtLoinTemp.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "Loin Temp Is Not Numeric. "
            End If

            If Not IsNumeric(txtOSS.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "OSS Is Not Numeric. "
            Else
                ' Whole multiples of 10 only: 250 passes, while 255 gives 5 and fails. The range
                ' is inclusive, so 90 and 590 pass.
                If CSng(txtOSS.Text) Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "OSS Is not Multiply Of 10. "
                ElseIf CSng(txtOSS.Text) > 590 Or CSng(txtOSS.Text) < 90 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "OSS Is Not Between 90 To 590. "
                End If
            End If

            If Not IsNumeric(txtEMA.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "EMA Is Not Numeric. "
            Else
                ' Multiplication binds tighter than Mod, so this is (value*10) Mod 10 and catches
                ' any tenths: 75 gives 750 Mod 10 = 0 and passes, while 75.5 gives 755 Mod 10 = 5
                ' and fails. Whole values 20 to 150 are accepted.
                If CSng(txtEMA.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "EMA Is not Multiply Of 1. "
                ElseIf CSng(txtEMA.Text) > 150 Or CSng(txtEMA.Text) < 20 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "EMA Is Not Between 20 To 150. "
                End If
            End If

            If Not IsNumeric(txtHumpHeight.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "Hump Height Is Not Numeric. "
            Else
                ' CInt rounds before the check, so 85 passes while 87 gives a remainder of 2 and
                ' fails.
                If CInt(txtHumpHeight.Text) Mod 5 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Hump Height Is Not Multiply Of 5. "
                End If
            End If

            ' UCase makes the letter codes case-insensitive, so 1a is accepted; the listed cases
            ' do nothing, and only the Else branch fails.
            Select Case UCase(cmbMeatColour.Text)

                Case "1A"

                Case "1B"

                Case "1C"

                Case "2"
                Case "3"

                Case "4"

                Case "5"

                Case "6"

                Case "7"

                Case Else
                    VerifyGradeData = False

                    strMsg = strMsg & "Meat Colour Is Not One oF 1a, 1b,1c,2,3,4,5,6,7. "
            End Select


            If Not IsNumeric(txtFatColour.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "Fat Is Not Numeric. "
            Else
                ' Same whole-number test as EMA, with an inclusive range of 0 to 9.
                If CSng(txtFatColour.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Fat Colour Is Not Increment Of 1. "
                ElseIf CSng(txtFatColour.Text) > 9 Or CSng(txtFatColour.Text) < 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Fat Colour Is Not Between 0 To 9. "
                End If
            End If

            If Not IsNumeric(txtPHU.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "PH Is Not Numeric. "
            Else
                ' Inclusive range with no step check, so 5.2 and 7.7 pass; the pH LostFocus
                ' handler supplies the decimal point for digits typed without one.
                If CSng(txtPHU.Text) > 7.7F Or CSng(txtPHU.Text) < 5.2F Then
                    VerifyGradeData = False

                    strMsg = strMsg & "PH Is Not Between 5.20 To 7.70. "
                End If
            End If

            If Not IsNumeric(txtAUSMB.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "AUS MB Is Not Numeric. "
            Else
                ' Whole numbers from 0 to 10.
                If CSng(txtAUSMB.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "AUS MB Is Not Increment Of 1. "
                ElseIf CSng(txtAUSMB.Text) > 10 Or CSng(txtAUSMB.Text) < 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "AUS MB Is Not Between 0 To 10. "
                End If
            End If

            If Not IsNumeric(txtMB.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "MB Is Not Numeric. "
            Else
                ' Multiples of 10 from 100 to 1100, e.g. 450 passes and 455 fails.
                If CSng(txtMB.Text) Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "MB Is Not Multiply Of 10. "
                ElseIf CSng(txtMB.Text) > 1100 Or CSng(txtMB.Text) < 100 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "MB Is Not Between 100 To 1100. "
                End If
            End If

            If Not IsNumeric(txtRibFat.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "Rib Fat Is Not Numeric. "
            Else
                ' Whole numbers from 0 to 40.
                If CSng(txtRibFat.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Rib Fat Is Not Increment Of 1. "
                ElseIf CSng(txtRibFat.Text) > 40 Or CSng(txtRibFat.Text) < 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Rib Fat Is Not Between 0 To 40. "
                End If
            End If

            If Not IsNumeric(txtRib.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "Rib Is Not Numeric. "
            Else
                ' Whole numbers from 10 to 13; ClearData presets 10, so the field starts valid.
                If CSng(txtRib.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Rib Is Not Increment Of 1. "
                ElseIf CSng(txtRib.Text) > 13 Or CSng(txtRib.Text) < 10 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Rib Is Not Between 10 To 13. "
                End If
            End If

            If Not IsNumeric(txtGradeCode.Text) Then
                VerifyGradeData = False

                strMsg = strMsg & "Grade Code Is Not Numeric. "
            Else
                ' Whole numbers from 0 up to 9999; ClearData presets 0.
                If CSng(txtGradeCode.Text) * 10 Mod 10 > 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Grade Code Is Not Increment Of 1. "
                ElseIf CSng(txtGradeCode.Text) > 9999 Or CSng(txtGradeCode.Text) < 0 Then
                    VerifyGradeData = False

                    strMsg = strMsg & "Grade Code Is Not Between 0 To 9. "
                End If
            End If

            ' Only a failed result touches lblMessage; on success the caller's wait message stays.
            If VerifyGradeData = False Then
                lblMessage.Text = "Data Entry Error: " & strMsg

                Beep()
            End If

            Exit Function
        Catch ex As Exception
            MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Sends all measurements plus the operator to the web service's SaveCarcassMSAData and returns
    ''' its Boolean. A caught error returns False, which makes the grade handler stop.
    ''' </summary>
    Private Function SaveGradeData(ByVal lngKillNumber As Long, ByVal strDNABarcode As String, ByVal sngLoinTemp As Single, ByVal intOSS As Integer, ByVal intEMA As Integer, _
                                    ByVal intHumpHeight As Integer, ByVal strMeatColour As String, ByVal intFatColour As Integer, ByVal sngPHU As Single, _
                                    ByVal sngAUSMB As Single, ByVal intMB As Integer, ByVal sngRibFat As Single, ByVal intRib As Integer, ByVal intGradeCode As Integer, ByVal intHidePullerDamage As Integer, ByVal intFailMisc As Integer, ByVal blnFatDist As Boolean, ByVal intOperator As Integer) As Boolean
        Try
            Dim objIXRORIO As New IXRORIO.IXRORIOWebServices
            objIXRORIO.Url = strIXRORIOWebServicesURL

            SaveGradeData = objIXRORIO.SaveCarcassMSAData(lngKillNumber, strDNABarcode, sngLoinTemp, intOSS, intEMA, intHumpHeight, strMeatColour, intFatColour, sngPHU, sngAUSMB, intMB, sngRibFat, intRib, intGradeCode, intHidePullerDamage, intFailMisc, blnFatDist, intOperator)

            Exit Function
        Catch ex As Exception

            If Err.Number = 5 Then
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
            Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally

        End Try
    End Function

    Private Sub SaveGradeDataRDA()

        Try
            Dim objRDA As SqlCeRemoteDataAccess

            Dim strProvider As String
            Dim strSQL As String

            Dim sqlexception As SqlCeException

            blnError = False

            'Init provider string for SQL server
            strProvider = "Provider=sqloledb; Data Source=" & strSQLSRV & ";Initial Catalog=" & strSQLDB_IXRORIO & " ; User Id=" & strSQLUser & ";Password=" & strSQLSAPWD

            objRDA = Nothing

            Try
                objRDA = New SqlCeRemoteDataAccess

                objRDA.InternetUrl = strSQLCEAgentURL

                objRDA.LocalConnectionString = "PROVIDER=Microsoft.SQLSERVER.MOBILE.OLEDB.3.0;Data Source=" & strSQLCEDatabase

                strSQL = "UPDATE GradeData SET fldMSADNABarcode = '" & mdlGeneralSQLCE.SqlEscapeString(txtDNABarcode.Text) & "', fldMSALoinTemp = " & CStr(CSng(txtLoinTemp.Text)) & ", " & _
                        "fldMSAOSS = " & CStr(CInt(txtOSS.Text)) & ", fldMSAHumpHeight = " & CStr(CInt(txtHumpHeight.Text)) & ", fldMSAMeatColour = '" & mdlGeneralSQLCE.SqlEscapeString(cmbMeatColour.Text) & "', " & _
                        "fldMSAFatColour = " & CStr(CInt(txtFatColour.Text)) & ", fldMSAPHU = " & CStr(CSng(txtPHU.Text)) & ", fldMSAAUSMB = " & CStr(CSng(txtAUSMB.Text)) & ", " & _
                        "fldMSAMB = " & CStr(CInt(txtMB.Text)) & ", fldMSARibFat = " & CStr(CSng(txtRibFat.Text)) & ", fldMSARib = " & CStr(CInt(txtRib.Text)) & " " & _
                        "WHERE (GradeData.fldKillNumber = " & CStr(CLng(txtKillNumber.Text)) & ")"

                objRDA.SubmitSql(strSQL, strProvider)

                blnError = False
            Catch sqlexception
                blnError = True

                MessageBox.Show(sqlexception.Message)
            Finally

                objRDA.Dispose()
            End Try


            Exit Sub

        Catch ex As Exception
            blnError = True

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Shows a wait message, disables the grade button and returns GetCarcassBoningGroup's result
    ''' unchanged. Its Finally re-enables the button and resets the prompt on every path; after an
    ''' exception the result is Nothing.
    ''' </summary>
    Private Function GradeKillNumber(ByVal lngKillNumber As Long) As String
        Try
            lblMessage.Text = "Please Wait MSA Grading ..."
            ' The repeated DoEvents calls give the label and button state a chance to repaint
            ' before the grading call blocks.
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.DoEvents()

            btnGradeAndSave.Enabled = False

            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.DoEvents()

            '#### Initiate MSA Grading on Kill Number ####
            GradeKillNumber = GetCarcassBoningGroup(lngKillNumber)

            Exit Function
        Catch ex As Exception
            MessageBox.Show(Err.Number & " " & ex.Message)
        Finally
            btnGradeAndSave.Enabled = True

            lblMessage.Text = "Please Enter New Carcass MSA Data To Grade."
        End Try
    End Function

    ''' <summary>
    ''' Resets the entry fields for the next carcass. Rib and grade code get defaults inside their
    ''' valid ranges rather than blanks. Hide puller damage, fail misc and the fat distribution box
    ''' are not touched and keep their previous values. Focus returns to the kill number so the next
    ''' scan is routed there.
    ''' </summary>
    Private Sub ClearData()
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
        txtKillNumber.Focus()
        txtGradeCode.Text = "0"
    End Sub

    ''' <summary>
    ''' Takes the first two characters of the grading result. A numeric pair is normalised through
    ''' CInt, so 07 becomes 7, and the Integer converts back to String on assignment. Anything else
    ''' is trimmed, so A followed by a space becomes A. Input shorter than two characters yields
    ''' whatever is there.
    ''' </summary>
    Public Function GetBoningGroupFromGradingData(ByVal strData As String) As String
        Dim strBoneGroup As String

        Try
            'strData has to be in the form (xx-xxxxx).

            strBoneGroup = Mid(strData, 1, 2)

            If IsNumeric(strBoneGroup) Then
                strBoneGroup = CInt(strBoneGroup)
            Else
                strBoneGroup = Trim(strBoneGroup)
            End If

            GetBoningGroupFromGradingData = strBoneGroup

            Exit Function
        Catch ex As Exception
            MessageBox.Show(Err.Number & " " & ex.Message)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Prefixes the given text with a fixed label for display; no parsing is done.
    ''' </summary>
    Public Function GetFromatedGradingData(ByVal strData As String) As String
        Dim strFormatedData As String

        Try
            strFormatedData = ""

            strFormatedData = "MSA Boning Group Result: " & strData

            GetFromatedGradingData = strFormatedData

            Exit Function
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Reloads the fields for the typed kill number. GetAndPopulateCarcassMSAData handles its own
    ''' errors and button state; this Finally repeats the reset.
    ''' </summary>
    Private Sub btnGet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGet.Click

        Try

            GetAndPopulateCarcassMSAData()
            Exit Sub
        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally
            btnGet.Enabled = True
            lblMessage.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Expects the service's reply as 16 comma-separated values in the order assigned below. The
    ''' kill number field must hold a number, or the conversion throws and only the message box
    ''' appears. A reply with fewer values raises an index error after the earlier fields have
    ''' already been filled.
    ''' </summary>
    Private Sub GetAndPopulateCarcassMSAData()

        Try
            Dim strCarcassMSAData() As String

            btnGet.Enabled = False
            lblMessage.Text = "Please Wait Retreiving Carcass Data ... "
            System.Windows.Forms.Application.DoEvents()


            strCarcassMSAData = Split(GetCarcassMSAData(CLng(txtKillNumber.Text)), ",")

            txtDNABarcode.Text = strCarcassMSAData(0)
            ' Loin temp and pH are shown with two decimals, e.g. 5.6 becomes 5.60; AUS MB below is
            ' rounded to a whole number by CInt.
            txtLoinTemp.Text = Format(CSng(strCarcassMSAData(1)), "0.00")
            txtOSS.Text = strCarcassMSAData(2)
            txtEMA.Text = strCarcassMSAData(3)
            txtHumpHeight.Text = strCarcassMSAData(4)
            cmbMeatColour.Text = strCarcassMSAData(5)
            txtFatColour.Text = strCarcassMSAData(6)
            txtPHU.Text = Format(CSng(strCarcassMSAData(7)), "0.00")
            txtAUSMB.Text = CInt(strCarcassMSAData(8))
            txtMB.Text = strCarcassMSAData(9)
            txtRibFat.Text = strCarcassMSAData(10)
            txtRib.Text = strCarcassMSAData(11)
            txtGradeCode.Text = strCarcassMSAData(12)
            txtHidePullerDamage.Text = strCarcassMSAData(13)
            txtFailMisc.Text = strCarcassMSAData(14)
            ' Case-insensitive match on the text TRUE; any other value, including an empty one,
            ' unchecks the box.
            If UCase(strCarcassMSAData(15)) = "TRUE" Then
                chkFatDist.Checked = True
            Else
                chkFatDist.Checked = False
            End If

            Exit Sub
        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            ' Clearing lblMessage here also wipes messages from the grade handler's earlier steps,
            ' which is why ungrade reasons are written after this call.
            btnGet.Enabled = True
            lblMessage.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the lot for the typed kill number and opens the lot form only if the lot ID is
    ''' non-zero. The three module-level lot values are set to zero and empty before the lookup,
    ''' then filled from the reply.
    ''' </summary>
    Private Sub btnOpenLot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenLot.Click

        Try

            If txtKillNumber.Text <> "" And IsNumeric(txtKillNumber.Text) Then
                Dim strLot() As String
                Dim objIXRORIO As New IXRORIO.IXRORIOWebServices

                ''SET MODULE FORM LEVEL GLOBAL VARS TO RECEIVE VALS FROM LOT FORM


                lngSelectedLotID = 0
                lngSelectedLotNumber = 0
                strSelectedLotDate = ""

                btnOpenLot.Enabled = False

                lblMessage.Text = "Please Wait Opening Lot form ..."
                System.Windows.Forms.Application.DoEvents()

                objIXRORIO.Url = strIXRORIOWebServicesURL
                ' The reply is split on commas into lot ID, lot number and date. The
                ' string-to-Long assignments convert implicitly, and a non-numeric part throws.
                strLot = Split(objIXRORIO.GetLotIDNoDateFromKillNumber(CLng(txtKillNumber.Text)), ",")
                lngSelectedLotID = strLot(0)
                lngSelectedLotNumber = strLot(1)
                strSelectedLotDate = strLot(2)

                ' A lot ID of 0 opens no form and shows no message.
                If lngSelectedLotID <> 0 Then
                    Dim frmNewLot As New frmMSALot()

                    frmNewLot.Show()

                    System.Windows.Forms.Application.DoEvents()
                End If

            Else
                MsgBox("Please Enter Kill number First.", MsgBoxStyle.Exclamation, "Kill Number Error")
            End If

            Exit Sub
        Catch ex As Exception

            ' Error 5 is reported as a connectivity problem and error 13 as an invalid kill
            ' number; other errors show their number and text.
            If Err.Number = 5 Then
                MsgBox("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", MsgBoxStyle.Exclamation, "Communication Error")
            ElseIf Err.Number = 13 Then
                MsgBox("Invalid Kill Number." & vbNewLine & "Check Kill Number and Try Again.", MsgBoxStyle.Exclamation, "Lot Error")
            Else
                MsgBox("Error " & Err.Number & ": " & ex.Message)
            End If
        Finally
            btnOpenLot.Enabled = True
            lblMessage.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' When the typed loin temperature has no decimal point, one is inserted before the last digit:
    ''' 123 becomes 12.3, and a single digit 5 becomes 5.0. Values that already contain a point, and
    ''' empty text, are left as typed.
    ''' </summary>
    Private Sub txtLoinTemp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLoinTemp.LostFocus
        Dim BaseIdx As Integer

        Try
            If txtLoinTemp.Text <> "" Then
                If InStr(txtLoinTemp.Text, ".") > 0 Then
                    'OK
                Else
                    BaseIdx = Len(txtLoinTemp.Text)
                    If BaseIdx > 1 Then
                        txtLoinTemp.Text = Mid(txtLoinTemp.Text, 1, BaseIdx - 1) & "." & Mid(txtLoinTemp.Text, BaseIdx)
                    ElseIf BaseIdx = 1 Then
                        txtLoinTemp.Text = txtLoinTemp.Text & ".0"
                    End If
                End If
            End If

            Exit Sub
        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Inserts a point before the last two digits: 565 becomes 5.65, and a single digit 6 becomes
    ''' 6.00. Two digits such as 56 give .56, which VerifyGradeData then rejects as outside 5.2 to
    ''' 7.7.
    ''' </summary>
    Private Sub txtPHU_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPHU.LostFocus
        Dim BaseIdx As Integer

        Try

            If txtPHU.Text <> "" Then
                If InStr(txtPHU.Text, ".") > 0 Then
                    'OK
                Else
                    BaseIdx = Len(txtPHU.Text)
                    If BaseIdx > 1 Then
                        txtPHU.Text = Mid(txtPHU.Text, 1, BaseIdx - 2) & "." & Mid(txtPHU.Text, BaseIdx - 1)
                    ElseIf BaseIdx = 1 Then
                        txtPHU.Text = txtPHU.Text & ".00"
                    End If
                End If
            End If

            Exit Sub
        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Requires a numeric kill number before asking the service for the graded count. The result
    ''' replaces the wait message, and the button is re-enabled in Finally on every path.
    ''' </summary>
    Private Sub btnCount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCount.Click

        Try
            If txtKillNumber.Text = "" Or Not IsNumeric(txtKillNumber.Text) Then

                MsgBox("Please scan a kill number and then press count.", MsgBoxStyle.Exclamation, "Kill Count Error")

            Else
                btnCount.Enabled = False
                lblMessage.Text = "Please Wait Counting Graded Carcasses ..."
                System.Windows.Forms.Application.DoEvents()

                lblMessage.Text = "Current Carcasses Graded is : " & GetCarcassesGraded(CLng(txtKillNumber.Text))
            End If

            Exit Sub
        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally
            btnCount.Enabled = True

        End Try
    End Sub

    Private Sub cmbMeatColour_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        txtFatColour.Focus()
    End Sub

    Private Sub cmbMeatColour_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        cmbMeatColour.Text = ""
    End Sub

    ''' <summary>
    ''' Closing the form raises Closing, which disposes the scanner.
    ''' </summary>
    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
