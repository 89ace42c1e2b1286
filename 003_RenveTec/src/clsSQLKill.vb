Option Strict Off
Option Explicit On

''' <summary>
''' The Friend Shared methods below write rows to the KILL table and keep no state between calls.
''' Two methods take separate values and two take a DataRow. In each pair, one lets the server
''' number the row and the other writes a number that is already known. All four expect an open
''' connection owned by the caller.
''' </summary>
Public Class clsSQLKill

#Region " Insert Methods "

        ''' <summary>
        ''' Inserts one KILL row from separate values, lets the server assign fldKillNumber, and
        ''' returns that number. The caller owns scConnection: it must already be open, and this
        ''' method neither opens nor closes it; only the two commands are disposed. Neither command
        ''' has its Transaction set. SqlClient rejects commands on a connection that has a pending
        ''' local transaction begun with BeginTransaction, so this method cannot run inside one.
        ''' String arguments and Nullable arguments that are Nothing are stored as NULL. Date,
        ''' weight, fat score and operator code are not nullable and are always stored as given, so
        ''' 0 is stored as 0, not NULL.
        ''' </summary>
        Friend Shared Function Insert( _
       ByVal scConnection As SqlClient.SqlConnection, _
            ByVal strfldKillNLISNo As String, _
            ByVal dtfldKillDate As Date, _
            ByVal decfldKillWeight As Decimal, _
            ByVal shtfldKillFatScore As Short, _
            ByVal shtfldOperatorCode As Short, _
            ByVal blnfldKillNLISExported As Nullable(Of Boolean), _
            ByVal strfldRFID As String, _
            ByVal strfldGradeCode As String, _
            ByVal strfldBruiseRight As String, _
            ByVal strfldBruiseLeft As String, _
            ByVal intfldBodyNo As Nullable(Of Integer), _
            ByVal shtfldMSAOSS As Nullable(Of Short), _
            ByVal blnfldMSAFatDist As Nullable(Of Boolean), _
            ByVal shtfldMSAHumpHeight As Nullable(Of Short), _
            ByVal strfldMSADNABarcode As String, _
            ByVal strfldMSAMeatColour As String, _
            ByVal decfldMSAPHU As Nullable(Of Decimal), _
            ByVal decfldMSAAUSMB As Nullable(Of Decimal), _
            ByVal intfldMSAMB As Nullable(Of Integer), _
            ByVal intfldKillTrim As Nullable(Of Integer), _
            ByVal intfldKillDentition As Nullable(Of Integer), _
            ByVal strfldKillNote As String, _
            ByVal decfldPriceAdjust As Nullable(Of Decimal), _
            ByVal strfldMuscleScore As String, _
            ByVal lngfldLotID As Nullable(Of Long), _
            ByVal decfldKillRightSideWeight As Nullable(Of Decimal), _
            ByVal decfldKillLeftSideWeight As Nullable(Of Decimal), _
            ByVal strfldMSABoningGroup As String, _
            ByVal strfldEarTag As String, _
            ByVal strfldKillNLISUploadNo As String, _
            ByVal strfldKillLeftCondemedReason As String, _
            ByVal strfldKillLeftCondemed As String, _
            ByVal strfldKillRightCondemedReason As String, _
            ByVal strfldKillRightCondemed As String, _
            ByVal strfldKillTailtag As String, _
            ByVal decfldKillTareWeight As Nullable(Of Decimal), _
            ByVal blnfldKillDataModified As Nullable(Of Boolean), _
            ByVal shtfldMSAGradeCode As Nullable(Of Short), _
            ByVal shtfldMSARib As Nullable(Of Short), _
            ByVal shtfldMSARibFat As Nullable(Of Short), _
            ByVal shtfldMSAEMA As Nullable(Of Short), _
            ByVal shtfldMSAFatColour As Nullable(Of Short), _
            ByVal decfldMSALoinTemp As Nullable(Of Decimal), _
            ByVal strfldMSAGrader As String, _
            ByVal strfldKillSex As String, _
            ByVal intfldMSAChainNo As Nullable(Of Integer), _
            ByVal intfldMSAHidePullerDamage As Nullable(Of Integer), _
            ByVal intfldMSAFailMisc As Nullable(Of Integer), _
            ByVal strfldMSAButtShape As String, _
            ByVal intfldMSAWeightClass As Nullable(Of Integer), _
            ByVal intfldMSAIndex As Nullable(Of Integer), _
            ByVal strfldMSAFatClass As String, _
            ByVal strfldKillDamageNote As String, _
            ByVal lngfldKillDestinationID As Nullable(Of Long), _
            ByVal decfldKillLiveWgt As Nullable(Of Decimal), _
            ByVal strKillRFIDRight As String, _
            ByVal strKillRFIDLeft As String _
            ) As Long
            ' Stays 0 until the identity read assigns it. Any failure before then throws, so 0 is
            ' never returned for a failed insert.
            Dim lngKillNumber As Long

            ' The column list and the VALUES list pair up by position: the Nth column takes the
            ' Nth placeholder. Both lists have 57 entries here; fldKillNumber is left out so the
            ' server assigns it. A new column means an edit to both lists plus one parameter with
            ' the same name. A placeholder with no matching parameter makes the command fail when
            ' it runs; a parameter whose name is not in the text is sent but not used. The text is
            ' a compile-time constant, and every value goes in through a parameter.
            Try
                ' Build the Insert SQL statement.
                Const strSQL As String = "INSERT INTO [KILL] (" & _
                    "[fldKillNLISNo], " & _
                    "[fldKillDate], " & _
                    "[fldKillWeight], " & _
                    "[fldKillFatScore], " & _
                    "[fldOperatorCode], " & _
                    "[fldKillNLISExported], " & _
                    "[fldRFID], " & _
                    "[fldGradeCode], " & _
                    "[fldBruiseRight], " & _
                    "[fldBruiseLeft], " & _
                    "[fldBodyNo], " & _
                    "[fldMSAOSS], " & _
                    "[fldMSAFatDist], " & _
                    "[fldMSAHumpHeight], " & _
                    "[fldMSADNABarcode], " & _
                    "[fldMSAMeatColour], " & _
                    "[fldMSAPHU], " & _
                    "[fldMSAAUSMB], " & _
                    "[fldMSAMB], " & _
                    "[fldKillTrim], " & _
                    "[fldKillDentition], " & _
                    "[fldKillNote], " & _
                    "[fldPriceAdjust], " & _
                    "[fldMuscleScore], " & _
                    "[fldLotID], " & _
                    "[fldKillRightSideWeight], " & _
                    "[fldKillLeftSideWeight], " & _
                    "[fldMSABoningGroup], " & _
                    "[fldEarTag], " & _
                    "[fldKillNLISUploadNo], " & _
                    "[fldKillLeftCondemedReason], " & _
                    "[fldKillLeftCondemed], " & _
                    "[fldKillRightCondemedReason], " & _
                    "[fldKillRightCondemed], " & _
                    "[fldKillTailtag], " & _
                    "[fldKillTareWeight], " & _
                    "[fldKillDataModified], " & _
                    "[fldMSAGradeCode], " & _
                    "[fldMSARib], " & _
                    "[fldMSARibFat], " & _
                    "[fldMSAEMA], " & _
                    "[fldMSAFatColour], " & _
                    "[fldMSALoinTemp], " & _
                    "[fldMSAGrader], " & _
                    "[fldKillSex], " & _
                    "[fldMSAChainNo], " & _
                    "[fldMSAHidePullerDamage], " & _
                    "[fldMSAFailMisc], " & _
                    "[fldMSAButtShape], " & _
                    "[fldMSAWeightClass], " & _
                    "[fldMSAIndex], " & _
                    "[fldMSAFatClass], " & _
                     "[fldKillDamageNote], " & _
                     "[fldKillDestinationID], " & _
                     "[fldKillLiveWgt], " & _
                     "[KillRFIDRight], " & _
                     "[KillRFIDLeft]" & _
                    ") VALUES (" & _
                    "@fldKillNLISNo, " & _
                    "@fldKillDate, " & _
                    "@fldKillWeight, " & _
                    "@fldKillFatScore, " & _
                    "@fldOperatorCode, " & _
                    "@fldKillNLISExported, " & _
                    "@fldRFID, " & _
                    "@fldGradeCode, " & _
                    "@fldBruiseRight, " & _
                    "@fldBruiseLeft, " & _
                    "@fldBodyNo, " & _
                    "@fldMSAOSS, " & _
                    "@fldMSAFatDist, " & _
                    "@fldMSAHumpHeight, " & _
                    "@fldMSADNABarcode, " & _
                    "@fldMSAMeatColour, " & _
                    "@fldMSAPHU, " & _
                    "@fldMSAAUSMB, " & _
                    "@fldMSAMB, " & _
                    "@fldKillTrim, " & _
                    "@fldKillDentition, " & _
                    "@fldKillNote, " & _
                    "@fldPriceAdjust, " & _
                    "@fldMuscleScore, " & _
                    "@fldLotID, " & _
                    "@fldKillRightSideWeight, " & _
                    "@fldKillLeftSideWeight, " & _
                    "@fldMSABoningGroup, " & _
                    "@fldEarTag, " & _
                    "@fldKillNLISUploadNo, " & _
                    "@fldKillLeftCondemedReason, " & _
                    "@fldKillLeftCondemed, " & _
                    "@fldKillRightCondemedReason, " & _
                    "@fldKillRightCondemed, " & _
                    "@fldKillTailtag, " & _
                    "@fldKillTareWeight, " & _
                    "@fldKillDataModified, " & _
                    "@fldMSAGradeCode, " & _
                    "@fldMSARib, " & _
                    "@fldMSARibFat, " & _
                    "@fldMSAEMA, " & _
                    "@fldMSAFatColour, " & _
                    "@fldMSALoinTemp, " & _
                    "@fldMSAGrader, " & _
                    "@fldKillSex, " & _
                    "@fldMSAChainNo, " & _
                    "@fldMSAHidePullerDamage, " & _
                    "@fldMSAFailMisc, " & _
                    "@fldMSAButtShape, " & _
                    "@fldMSAWeightClass, " & _
                    "@fldMSAIndex, " & _
                    "@fldMSAFatClass, " & _
                     "@fldKillDamageNote, " & _
                     "@fldKillDestinationID, " & _
                     "@fldKillLiveWgt, " & _
                     "@KillRFIDRight, " & _
                     "@KillRFIDLeft" & _
                    ")"

                ' Create the SqlCommand with the above SQL statement 
                ' and connection.
                Using cmdInsert As SqlClient.SqlCommand = New SqlClient.SqlCommand( _
                    strSQL, scConnection)

                    ' Set the default timeout to 30 seconds.
                    cmdInsert.CommandTimeout = 30

                    ' Add the parameters.
                    If strfldKillNLISNo Is Nothing Then
                        ' ADO.NET treats a parameter whose Value is Nothing as not supplied, and
                        ' the command then fails. Nothing is therefore swapped for DBNull.Value,
                        ' which stores NULL. Each If/Else pair adds its parameter exactly once,
                        ' and both branches must keep the same name and SqlDbType.
                        cmdInsert.Parameters.Add( _
                            "@fldKillNLISNo", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        ' An empty string is not Nothing, so it is stored as '' rather than NULL.
                        cmdInsert.Parameters.Add( _
                         "@fldKillNLISNo", SqlDbType.VarChar).Value = _
                         strfldKillNLISNo
                    End If

                    ' The kill date is a non-nullable Date and is always sent. SQL datetime
                    ' accepts only 1 Jan 1753 to 31 Dec 9999, so an unset Date (1 Jan 0001) is
                    ' rejected when the command runs. The time part is kept but rounded to steps
                    ' of 1/300 second: 10:15:30.001 is stored as 10:15:30.000.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDate", SqlDbType.DateTime).Value = _
                     dtfldKillDate

                    ' Money keeps four decimal places and holds up to about ±922 trillion, so
                    ' 312.5 is stored as 312.5000, and any places beyond four are lost. The
                    ' argument is not nullable, so a weight of 0 is stored as 0, never NULL.
                    cmdInsert.Parameters.Add( _
                     "@fldKillWeight", SqlDbType.Money).Value = _
                     decfldKillWeight

                    ' A Short maps exactly onto SmallInt (-32768 to 32767), so any value passed
                    ' fits.
                    cmdInsert.Parameters.Add( _
                     "@fldKillFatScore", SqlDbType.SmallInt).Value = _
                     shtfldKillFatScore

                    ' Parameters.Add with a name and an SqlDbType returns the new SqlParameter, so
                    ' the chained .Value sets that parameter in the same statement. The operator
                    ' code is a plain Short with no Nothing case, so it needs no If/Else pair. A
                    ' caller with no operator must still pass some number, and whatever it passes,
                    ' 0 included, lands in the column. Like the fat score, it is boxed as a Short
                    ' and sent as smallint without conversion.
                    cmdInsert.Parameters.Add( _
                     "@fldOperatorCode", SqlDbType.SmallInt).Value = _
                     shtfldOperatorCode

                    ' A Nullable Boolean gives three states here: Nothing stores NULL, False
                    ' stores 0 and True stores 1. False is a value, not an absence, and is never
                    ' stored as NULL.
                    If blnfldKillNLISExported Is Nothing Then
                        ' For a Nullable(Of Boolean), Is Nothing is true only when the argument
                        ' has no value, that is, when HasValue is False. An argument that holds
                        ' False fails this test and goes to the Else branch, where it is bound as
                        ' 0. So the only way to store NULL for the export flag is to pass Nothing
                        ' or leave a Nullable variable unset.
                        cmdInsert.Parameters.Add( _
                            "@fldKillNLISExported", SqlDbType.Bit).Value = _
                            DBNull.Value
                    Else
                        ' Assigning a Nullable that has a value to the Object-typed Value boxes
                        ' the plain Boolean, which is what the Bit parameter expects.
                        cmdInsert.Parameters.Add( _
                         "@fldKillNLISExported", SqlDbType.Bit).Value = _
                         blnfldKillNLISExported
                    End If

                    ' Strings are tested by reference only. A Nothing RFID gives NULL, while an
                    ' empty or all-blank string takes the Else branch and reaches the column as
                    ' text. To store NULL for a blank RFID, a caller has to pass Nothing, not an
                    ' empty string or spaces. No trimming is done here, so surrounding spaces are
                    ' sent as they are.
                    If strfldRFID Is Nothing Then
                        ' Both branches declare @fldRFID with the same name and SqlDbType. If the
                        ' name were mistyped in this branch only, calls that pass an RFID would
                        ' still work, and only calls passing Nothing would fail with an error
                        ' about a missing @fldRFID value. Each pair runs one branch per call, so a
                        ' slip in one branch shows up only for the input that reaches it.
                        cmdInsert.Parameters.Add( _
                            "@fldRFID", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        ' No Size is set, so SqlClient sizes the VarChar parameter from the string
                        ' it is given: a 16-character RFID is sent as 16 characters. Any length
                        ' limit belongs to the column and is applied by the server when the INSERT
                        ' runs. An error from it is wrapped by the catch at the end of the method,
                        ' and no row is written.
                        cmdInsert.Parameters.Add( _
                         "@fldRFID", SqlDbType.VarChar).Value = _
                         strfldRFID
                    End If

                    ' This parameter and the two bruise parameters that follow swap Nothing for
                    ' DBNull.Value in a single expression rather than an If/Else pair, with the
                    ' same result as for the surrounding string fields. An empty string is
                    ' stored as ''.
                    cmdInsert.Parameters.Add( _
                     "@fldGradeCode", SqlDbType.VarChar).Value = _
                     If(CObj(strfldGradeCode), DBNull.Value)


                    ' Bound like the grade code; see the note there about Nothing.
                    cmdInsert.Parameters.Add( _
                     "@fldBruiseRight", SqlDbType.VarChar).Value = _
                     If(CObj(strfldBruiseRight), DBNull.Value)

                    ' CObj makes the left operand an Object, so it and DBNull.Value share one type
                    ' and the two-argument If can choose between them. If returns its first
                    ' operand whenever that is not Nothing, so "" comes back as "" and is stored
                    ' as text. Only a left bruise of Nothing becomes DBNull.Value. The result is
                    ' an Object, which is what Value takes.
                    cmdInsert.Parameters.Add( _
                     "@fldBruiseLeft", SqlDbType.VarChar).Value = _
                     If(CObj(strfldBruiseLeft), DBNull.Value)


                    ' Nothing stores NULL, while 0 is a value and stores 0. The same holds for
                    ' every Nullable(Of Integer) and Nullable(Of Short) argument below.
                    If intfldBodyNo Is Nothing Then
                        ' Int and the 32-bit Integer have the same range, so the body number is
                        ' sent without narrowing. A body number of 2147483647 passes this step
                        ' unchanged, and any tighter limit comes from the column. A Nullable(Of
                        ' Integer) with a value is boxed as its Integer, so the parameter sees a
                        ' plain Integer, not a Nullable wrapper.
                        cmdInsert.Parameters.Add( _
                            "@fldBodyNo", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldBodyNo", SqlDbType.Int).Value = _
                         intfldBodyNo
                    End If


                    ' The OSS value is a Nullable(Of Short) sent as SmallInt, so every value the
                    ' argument can hold fits the parameter. Nothing in this method restricts it to
                    ' a score range. Any Short that is passed, a negative one included, is sent as
                    ' given, and only the database can refuse it.
                    If shtfldMSAOSS Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAOSS", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAOSS", SqlDbType.SmallInt).Value = _
                         shtfldMSAOSS
                    End If

                    ' A caller that has a plain Boolean can pass it straight in: VB widens Boolean
                    ' to a Nullable(Of Boolean) that holds the value. That widened value always
                    ' has HasValue True, so NULL is stored for the fat distribution flag only when
                    ' Nothing is passed explicitly.
                    If blnfldMSAFatDist Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFatDist", SqlDbType.Bit).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFatDist", SqlDbType.Bit).Value = _
                         blnfldMSAFatDist
                    End If


                    ' Option Strict is Off at the top of the file, so a caller may pass an Integer
                    ' for the hump height and VB narrows it to Short at the call, before this
                    ' method runs. Inside the method the value is already a Short and fits
                    ' SmallInt. Nothing here checks that it is positive.
                    If shtfldMSAHumpHeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAHumpHeight", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAHumpHeight", SqlDbType.SmallInt).Value = _
                         shtfldMSAHumpHeight
                    End If

                    ' The DNA barcode goes in as text, so the value is sent exactly as passed.
                    ' "000123" keeps its leading zeros in the parameter, which a numeric parameter
                    ' type would drop. As with every VarChar here, an empty barcode is stored as
                    ' "" and only Nothing stores NULL.
                    If strfldMSADNABarcode Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSADNABarcode", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSADNABarcode", SqlDbType.VarChar).Value = _
                         strfldMSADNABarcode
                    End If

                    ' Meat colour is bound as VarChar text, whereas the MSA fat colour further
                    ' down is a Nullable(Of Short) bound as SmallInt. A caller therefore passes a
                    ' string for one and a number for the other, and neither value is converted to
                    ' the other's form.
                    If strfldMSAMeatColour Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAMeatColour", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAMeatColour", SqlDbType.VarChar).Value = _
                         strfldMSAMeatColour
                    End If

                    ' The pH reading goes in as Money, so it keeps four decimal places: 5.72 is
                    ' stored as 5.7200.
                    If decfldMSAPHU Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAPHU", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        ' The Else branch assigns the Nullable(Of Decimal), which is boxed as a
                        ' plain Decimal. The conversion to money takes place when ExecuteNonQuery
                        ' runs, not when Value is set, so any conversion error appears at
                        ' execution.
                        cmdInsert.Parameters.Add( _
                         "@fldMSAPHU", SqlDbType.Money).Value = _
                         decfldMSAPHU
                    End If

                    ' AUSMB also travels as Money. A Decimal beyond the money range of about ±922
                    ' trillion cannot be converted when the command runs. The catch at the end of
                    ' the method turns that failure into an ApplicationException, and because the
                    ' conversion fails before the INSERT is sent, no row is written.
                    If decfldMSAAUSMB Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAAUSMB", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAAUSMB", SqlDbType.Money).Value = _
                         decfldMSAAUSMB
                    End If

                    ' MSAMB is bound as Int, whereas MSAAUSMB just before it is Money. A caller
                    ' therefore passes a whole number here and a Decimal there. A Nullable(Of
                    ' Integer) cannot carry a fractional part, so 4.5 has to become 4 or 5 before
                    ' it reaches this method.
                    If intfldMSAMB Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAMB", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAMB", SqlDbType.Int).Value = _
                         intfldMSAMB
                    End If

                    ' Trim is a Nullable(Of Integer) sent as Int. Because Nothing stores NULL and
                    ' 0 stores 0, code that reads the row back can tell an unset trim from a zero
                    ' one, but only if the caller passed Nothing for the unset case rather than 0.
                    If intfldKillTrim Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillTrim", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillTrim", SqlDbType.Int).Value = _
                         intfldKillTrim
                    End If

                    ' Dentition uses Int, not the SmallInt of the MSA score fields, so a value
                    ' above 32767 is not refused at this step. The column's own type decides
                    ' whether such a value is kept.
                    If intfldKillDentition Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillDentition", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillDentition", SqlDbType.Int).Value = _
                         intfldKillDentition
                    End If

                    ' The note is bound as NVarChar, which keeps any Unicode text. The VarChar
                    ' parameters go to a non-Unicode type, so characters outside the column's code
                    ' page may not survive there.
                    If strfldKillNote Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillNote", SqlDbType.NVarChar).Value = _
                            DBNull.Value
                    Else
                        ' No Size is set, so SqlClient sizes the NVarChar parameter from the
                        ' note's length: a 200-character note is sent as 200 characters. Nothing
                        ' is cut short here. Any column limit is applied by the server when the
                        ' INSERT runs, and a refusal there is wrapped by the catch at the end.
                        cmdInsert.Parameters.Add( _
                         "@fldKillNote", SqlDbType.NVarChar).Value = _
                         strfldKillNote
                    End If

                    ' A price adjustment may be negative; Money stores it to four decimal places,
                    ' so -12.5 becomes -12.5000.
                    If decfldPriceAdjust Is Nothing Then
                        ' Since Nothing stores NULL, a row with no price adjustment and a row with
                        ' an adjustment of 0 stay distinct in the table: NULL in one and 0.0000 in
                        ' the other. A caller that passes 0 for "no adjustment" loses that
                        ' distinction.
                        cmdInsert.Parameters.Add( _
                            "@fldPriceAdjust", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldPriceAdjust", SqlDbType.Money).Value = _
                         decfldPriceAdjust
                    End If


                    ' The muscle score is passed as a String and bound as VarChar, so it is sent
                    ' as text exactly as given. "3" and "03" are different values at this step,
                    ' and no numeric check or conversion is applied.
                    If strfldMuscleScore Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMuscleScore", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMuscleScore", SqlDbType.VarChar).Value = _
                         strfldMuscleScore
                    End If

                    ' A Long maps exactly onto BigInt, so any lot ID passed fits.
                    If lngfldLotID Is Nothing Then
                        ' The lot ID is sent as given. Whether it names an existing lot is
                        ' decided, if at all, by the database when the INSERT runs. A refusal
                        ' there comes back as a SqlException and is wrapped by the catch at the
                        ' end, so the caller sees an ApplicationException with the SqlException as
                        ' InnerException.
                        cmdInsert.Parameters.Add( _
                            "@fldLotID", SqlDbType.BigInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldLotID", SqlDbType.BigInt).Value = _
                         lngfldLotID
                    End If

                    ' The right and left side weights are bound separately, and each may be
                    ' Nothing on its own, so a row can hold one side's weight and NULL for the
                    ' other. Neither side weight is compared with the kill weight passed earlier
                    ' or with each other. The values are stored independently.
                    If decfldKillRightSideWeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillRightSideWeight", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillRightSideWeight", SqlDbType.Money).Value = _
                         decfldKillRightSideWeight
                    End If

                    If decfldKillLeftSideWeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillLeftSideWeight", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillLeftSideWeight", SqlDbType.Money).Value = _
                         decfldKillLeftSideWeight
                    End If

                    ' The boning group is tested for Nothing by reference, like every other String
                    ' argument. That test is repeated in each string pair and in the three
                    ' one-line If expressions. A change to how blank strings are treated, such as
                    ' storing "" as NULL, has to be made at each of those places to stay
                    ' consistent.
                    If strfldMSABoningGroup Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSABoningGroup", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSABoningGroup", SqlDbType.VarChar).Value = _
                         strfldMSABoningGroup
                    End If

                    ' The ear tag, the tail tag and the three RFID values are separate arguments
                    ' and columns, and the method does not require any of them. All may be
                    ' Nothing, which leaves the row with no identifier apart from the number the
                    ' server assigns.
                    If strfldEarTag Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldEarTag", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldEarTag", SqlDbType.VarChar).Value = _
                         strfldEarTag
                    End If

                    ' The NLIS upload number is a String, stored as text exactly as given. It is
                    ' bound independently of the export flag near the top of the method: an upload
                    ' number may be stored with the flag NULL or False, and the method does not
                    ' link the two.
                    If strfldKillNLISUploadNo Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillNLISUploadNo", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillNLISUploadNo", SqlDbType.VarChar).Value = _
                         strfldKillNLISUploadNo
                    End If

                    ' The four condemnation fields use the spelling "Condemed" in the column
                    ' names, the placeholders and the parameter names alike. All three must keep
                    ' that exact spelling. Correcting it in only one place would leave a
                    ' placeholder without a parameter, or would name a column that the table may
                    ' not have.
                    If strfldKillLeftCondemedReason Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillLeftCondemedReason", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillLeftCondemedReason", SqlDbType.VarChar).Value = _
                         strfldKillLeftCondemedReason
                    End If

                    ' The left-side condemned value is a String bound as VarChar, not a Bit like
                    ' the export flag. Whatever text the caller passes is stored as it is, so "Y",
                    ' "1" and "True" are three different values at this step, and "" is kept as
                    ' "".
                    If strfldKillLeftCondemed Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillLeftCondemed", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillLeftCondemed", SqlDbType.VarChar).Value = _
                         strfldKillLeftCondemed
                    End If

                    ' The right-side reason and value mirror the left-side pair, each with its own
                    ' Nothing test. One side can therefore be recorded while the other stays NULL,
                    ' and nothing here requires a reason when a condemned value is given, or the
                    ' reverse.
                    If strfldKillRightCondemedReason Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillRightCondemedReason", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillRightCondemedReason", SqlDbType.VarChar).Value = _
                         strfldKillRightCondemedReason
                    End If

                    If strfldKillRightCondemed Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillRightCondemed", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillRightCondemed", SqlDbType.VarChar).Value = _
                         strfldKillRightCondemed
                    End If

                    ' The tail tag follows the same string rule as the ear tag. Only Nothing gives
                    ' NULL, and any other text, an empty string included, is sent with a size
                    ' taken from its own length.
                    If strfldKillTailtag Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillTailtag", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillTailtag", SqlDbType.VarChar).Value = _
                         strfldKillTailtag
                    End If

                    ' Tare weight is Money like the other weights, so it keeps four decimal
                    ' places.
                    If decfldKillTareWeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillTareWeight", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillTareWeight", SqlDbType.Money).Value = _
                         decfldKillTareWeight
                    End If

                    ' Three states, as with the export flag: Nothing stores NULL, False stores 0
                    ' and True stores 1.
                    If blnfldKillDataModified Is Nothing Then
                        ' The method does not set the data-modified flag itself. A new row gets
                        ' exactly what the caller passes, so Nothing gives NULL, not False. A
                        ' caller that needs False in the column must pass False.
                        cmdInsert.Parameters.Add( _
                            "@fldKillDataModified", SqlDbType.Bit).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillDataModified", SqlDbType.Bit).Value = _
                         blnfldKillDataModified
                    End If

                    ' The MSA grade code is numeric and bound as SmallInt, whereas the grade code
                    ' near the top of the method is a String bound as VarChar. They are separate
                    ' columns, and a value meant for one is not converted or copied into the
                    ' other.
                    If shtfldMSAGradeCode Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAGradeCode", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAGradeCode", SqlDbType.SmallInt).Value = _
                         shtfldMSAGradeCode
                    End If

                    ' Rib, rib fat, EMA and fat colour all follow the SmallInt pattern of the MSA
                    ' grade code. Nothing stores NULL, and any Short, negative values included, is
                    ' sent as given. The four are independent, so any mix of values and NULLs may
                    ' be stored.
                    If shtfldMSARib Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSARib", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSARib", SqlDbType.SmallInt).Value = _
                         shtfldMSARib
                    End If

                    If shtfldMSARibFat Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSARibFat", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSARibFat", SqlDbType.SmallInt).Value = _
                         shtfldMSARibFat
                    End If

                    If shtfldMSAEMA Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAEMA", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAEMA", SqlDbType.SmallInt).Value = _
                         shtfldMSAEMA
                    End If

                    If shtfldMSAFatColour Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFatColour", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFatColour", SqlDbType.SmallInt).Value = _
                         shtfldMSAFatColour
                    End If

                    ' The loin temperature goes in as Money, so negative readings are kept and
                    ' there are four decimal places: -1.25 is stored as -1.2500.
                    If decfldMSALoinTemp Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSALoinTemp", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSALoinTemp", SqlDbType.Money).Value = _
                         decfldMSALoinTemp
                    End If

                    ' The grader is sent as VarChar text exactly as passed. Nothing here looks it
                    ' up or relates it to the operator code bound near the top of the method. Both
                    ' are stored as given.
                    If strfldMSAGrader Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAGrader", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAGrader", SqlDbType.VarChar).Value = _
                         strfldMSAGrader
                    End If

                    ' The sex value is free text at this step. It is a String bound as VarChar
                    ' with no check on its content, so "M" and "m" are sent as different values,
                    ' and "" is stored as "".
                    If strfldKillSex Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillSex", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillSex", SqlDbType.VarChar).Value = _
                         strfldKillSex
                    End If

                    ' The chain number, like the body number near the top, is a Nullable(Of
                    ' Integer) bound as Int. They are separate columns, and nothing here derives
                    ' one from the other or checks that they agree.
                    If intfldMSAChainNo Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAChainNo", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAChainNo", SqlDbType.Int).Value = _
                         intfldMSAChainNo
                    End If


                    ' Hide puller damage and the fail count after it are whole numbers bound as
                    ' Int. Passing 0 stores 0 and Nothing stores NULL, so a count of zero and an
                    ' unrecorded count stay distinct.
                    If intfldMSAHidePullerDamage Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAHidePullerDamage", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAHidePullerDamage", SqlDbType.Int).Value = _
                         intfldMSAHidePullerDamage
                    End If


                    If intfldMSAFailMisc Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFailMisc", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFailMisc", SqlDbType.Int).Value = _
                         intfldMSAFailMisc
                    End If

                    ' The butt shape is passed and stored as text. No list of allowed shapes is
                    ' checked here. Whatever string the caller supplies, other than Nothing,
                    ' reaches the column unchanged.
                    If strfldMSAButtShape Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAButtShape", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAButtShape", SqlDbType.VarChar).Value = _
                         strfldMSAButtShape
                    End If


                    ' The weight class is a whole number supplied by the caller and is not derived
                    ' here from the kill weight or the side weights. Both are stored
                    ' independently, so they can disagree if the caller passes values that do not
                    ' match.
                    If intfldMSAWeightClass Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAWeightClass", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAWeightClass", SqlDbType.Int).Value = _
                         intfldMSAWeightClass
                    End If

                    If intfldMSAIndex Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAIndex", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAIndex", SqlDbType.Int).Value = _
                         intfldMSAIndex
                    End If


                    ' The fat class is text and is separate from the numeric fat score near the
                    ' top of the method. Both are stored as passed, one as VarChar text and one as
                    ' SmallInt, and neither is computed from the other.
                    If strfldMSAFatClass Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFatClass", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFatClass", SqlDbType.VarChar).Value = _
                         strfldMSAFatClass
                    End If

                    ' Unlike the kill note, the damage note is bound as VarChar, so it takes the
                    ' non-Unicode path described at the kill note. The same text may therefore be
                    ' kept intact in the kill note column but not in this one.
                    If strfldKillDamageNote Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillDamageNote", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillDamageNote", SqlDbType.VarChar).Value = _
                         strfldKillDamageNote
                    End If


                    ' A Long maps exactly onto BigInt. Nothing stores NULL rather than any default
                    ' destination.
                    If lngfldKillDestinationID Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillDestinationID", SqlDbType.BigInt).Value = _
                         DBNull.Value
                    Else
                        ' A Nullable(Of Long) with a value is boxed as its Long, and BigInt covers
                        ' the same 64-bit range, so every destination ID the argument can hold
                        ' fits. Whether the ID refers to anything is left to the database.
                        cmdInsert.Parameters.Add( _
                         "@fldKillDestinationID", SqlDbType.BigInt).Value = _
                      lngfldKillDestinationID
                    End If

                    ' This weight is typed Decimal, not Money like the other weights, so the
                    ' four-place Money limit does not apply to this parameter. The column's own
                    ' type decides what is kept.
                    If decfldKillLiveWgt Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillLiveWgt", SqlDbType.Decimal).Value = _
                         DBNull.Value
                    Else
                        ' The live weight is boxed as a Decimal and sent as SqlDbType.Decimal.
                        ' Nothing stores NULL, and 0 is a value that stores 0, as with the other
                        ' Nullable weights.
                        cmdInsert.Parameters.Add( _
                         "@fldKillLiveWgt", SqlDbType.Decimal).Value = _
                      decfldKillLiveWgt
                    End If

                    ' This column name and its parameter name have no "fld" prefix, unlike every
                    ' other column, and must be spelled exactly so in the SQL text. The parameter
                    ' is NVarChar, as is the left-side one.
                    If strKillRFIDRight Is Nothing Then
                        ' The three RFID values are bound differently: fldRFID as VarChar, and the
                        ' right and left values as NVarChar. Code that copies one RFID value into
                        ' another column has to keep this in mind, because the same characters may
                        ' be kept by the NVarChar pair but not by the VarChar column.
                        cmdInsert.Parameters.Add( _
                            "@KillRFIDRight", SqlDbType.NVarChar).Value = _
                         DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@KillRFIDRight", SqlDbType.NVarChar).Value = _
                      strKillRFIDRight
                    End If

                    ' The left RFID is the last of the 57 parameters and matches the last
                    ' placeholder. In the SQL text, "[KillRFIDLeft]" and "@KillRFIDLeft" are the
                    ' only entries with no trailing comma, so a column added after them needs a
                    ' comma added to both of those entries as well as its own.
                    If strKillRFIDLeft Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@KillRFIDLeft", SqlDbType.NVarChar).Value = _
                         DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@KillRFIDLeft", SqlDbType.NVarChar).Value = _
                      strKillRFIDLeft
                    End If

                    ' Execute the command.
                    cmdInsert.ExecuteNonQuery()
                End Using ' cmdInsert

                ' Return the next number.
                Using cmdNumber As SqlClient.SqlCommand = _
                   New SqlClient.SqlCommand("SELECT @@Identity", scConnection)

                    ' Set the default timeout to 30 seconds.
                    cmdNumber.CommandTimeout = 30

                    ' @@Identity returns the last identity value created on this connection, in
                    ' any scope. This command must therefore use the same scConnection and run
                    ' straight after the INSERT. Any other identity insert on that connection in
                    ' between, including one made by a trigger on KILL, would change the number
                    ' read here. SQL Server returns @@Identity as numeric(38,0), which ADO.NET
                    ' boxes as a Decimal, so CType turns it into a Long: Decimal 1042 comes back
                    ' as Long 1042. If no identity value exists on the connection the result is
                    ' DBNull, CType raises InvalidCastException, and the catch below reports that
                    ' as an insert error.
                    lngKillNumber = CType( _
                       cmdNumber.ExecuteScalar(), Long)

                End Using ' cmdNumber

                ' Returned from inside the Try, and only reached once both the INSERT and the
                ' identity read have succeeded.
                Return lngKillNumber

            Catch excError As Exception

                ' Every failure in this method is rethrown as an ApplicationException, with the
                ' original kept as InnerException. That covers parameter conversion, SQL errors,
                ' timeouts and the identity read. Callers that catch SqlException directly will
                ' not see it at the top level and must look at InnerException. The INSERT is not
                ' undone here. If only the identity read fails, the new row stays in KILL while
                ' the caller gets an exception, unless a transaction of the caller's rolls it
                ' back. The message prefix reads "clsPCSKILL.Insert", not this class's name.
                Throw New ApplicationException( _
                    "clsPCSKILL.Insert: Error inserting record to table " & _
                    """KILL"": " & excError.Message, excError)

            End Try

        End Function

        ''' <summary>
        ''' Overload that writes the caller's lngfldKillNumber into fldKillNumber instead of reading
        ''' one back, and returns nothing. Apart from that leading number, the parameters match the
        ''' Function above in order, type and handling. Nothing here checks whether the number is
        ''' already in use. If fldKillNumber is an identity column, SQL Server rejects an explicit
        ''' value unless IDENTITY_INSERT is ON for KILL on this connection, and this method does not
        ''' change that setting. The notes on connection ownership and transactions for the Function
        ''' apply here too.
        ''' </summary>
        Friend Shared Sub Insert( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal lngfldKillNumber As Long, _
            ByVal strfldKillNLISNo As String, _
            ByVal dtfldKillDate As Date, _
            ByVal decfldKillWeight As Decimal, _
            ByVal shtfldKillFatScore As Short, _
            ByVal shtfldOperatorCode As Short, _
            ByVal blnfldKillNLISExported As Nullable(Of Boolean), _
            ByVal strfldRFID As String, _
            ByVal strfldGradeCode As String, _
            ByVal strfldBruiseRight As String, _
            ByVal strfldBruiseLeft As String, _
            ByVal intfldBodyNo As Nullable(Of Integer), _
            ByVal shtfldMSAOSS As Nullable(Of Short), _
            ByVal blnfldMSAFatDist As Nullable(Of Boolean), _
            ByVal shtfldMSAHumpHeight As Nullable(Of Short), _
            ByVal strfldMSADNABarcode As String, _
            ByVal strfldMSAMeatColour As String, _
            ByVal decfldMSAPHU As Nullable(Of Decimal), _
            ByVal decfldMSAAUSMB As Nullable(Of Decimal), _
            ByVal intfldMSAMB As Nullable(Of Integer), _
            ByVal intfldKillTrim As Nullable(Of Integer), _
            ByVal intfldKillDentition As Nullable(Of Integer), _
            ByVal strfldKillNote As String, _
            ByVal decfldPriceAdjust As Nullable(Of Decimal), _
            ByVal strfldMuscleScore As String, _
            ByVal lngfldLotID As Nullable(Of Long), _
            ByVal decfldKillRightSideWeight As Nullable(Of Decimal), _
            ByVal decfldKillLeftSideWeight As Nullable(Of Decimal), _
            ByVal strfldMSABoningGroup As String, _
            ByVal strfldEarTag As String, _
            ByVal strfldKillNLISUploadNo As String, _
            ByVal strfldKillLeftCondemedReason As String, _
            ByVal strfldKillLeftCondemed As String, _
            ByVal strfldKillRightCondemedReason As String, _
            ByVal strfldKillRightCondemed As String, _
            ByVal strfldKillTailtag As String, _
            ByVal decfldKillTareWeight As Nullable(Of Decimal), _
            ByVal blnfldKillDataModified As Nullable(Of Boolean), _
            ByVal shtfldMSAGradeCode As Nullable(Of Short), _
            ByVal shtfldMSARib As Nullable(Of Short), _
            ByVal shtfldMSARibFat As Nullable(Of Short), _
            ByVal shtfldMSAEMA As Nullable(Of Short), _
            ByVal shtfldMSAFatColour As Nullable(Of Short), _
            ByVal decfldMSALoinTemp As Nullable(Of Decimal), _
            ByVal strfldMSAGrader As String, _
            ByVal strfldKillSex As String, _
            ByVal intfldMSAChainNo As Nullable(Of Integer), _
            ByVal intfldMSAHidePullerDamage As Nullable(Of Integer), _
            ByVal intfldMSAFailMisc As Nullable(Of Integer), _
            ByVal strfldMSAButtShape As String, _
            ByVal intfldMSAWeightClass As Nullable(Of Integer), _
            ByVal intfldMSAIndex As Nullable(Of Integer), _
            ByVal strfldMSAFatClass As String, _
            ByVal strfldKillDamageNote As String, _
            ByVal lngfldKillDestinationID As Nullable(Of Long), _
            ByVal decfldKillLiveWgt As Nullable(Of Decimal), _
            ByVal strKillRFIDRight As String, _
            ByVal strKillRFIDLeft As String _
            )

            ' Both lists hold 58 entries, with fldKillNumber first, and pair up by position as in
            ' the Function above. The @fldKillNumber parameter is always supplied, so a number of
            ' 0 is written as 0.
            Try
                ' Build the Insert SQL statement.
                Const strSQL As String = "INSERT INTO [KILL] (" & _
                    "[fldKillNumber], " & _
                    "[fldKillNLISNo], " & _
                    "[fldKillDate], " & _
                    "[fldKillWeight], " & _
                    "[fldKillFatScore], " & _
                    "[fldOperatorCode], " & _
                    "[fldKillNLISExported], " & _
                    "[fldRFID], " & _
                    "[fldGradeCode], " & _
                    "[fldBruiseRight], " & _
                    "[fldBruiseLeft], " & _
                    "[fldBodyNo], " & _
                    "[fldMSAOSS], " & _
                    "[fldMSAFatDist], " & _
                    "[fldMSAHumpHeight], " & _
                    "[fldMSADNABarcode], " & _
                    "[fldMSAMeatColour], " & _
                    "[fldMSAPHU], " & _
                    "[fldMSAAUSMB], " & _
                    "[fldMSAMB], " & _
                    "[fldKillTrim], " & _
                    "[fldKillDentition], " & _
                    "[fldKillNote], " & _
                    "[fldPriceAdjust], " & _
                    "[fldMuscleScore], " & _
                    "[fldLotID], " & _
                    "[fldKillRightSideWeight], " & _
                    "[fldKillLeftSideWeight], " & _
                    "[fldMSABoningGroup], " & _
                    "[fldEarTag], " & _
                    "[fldKillNLISUploadNo], " & _
                    "[fldKillLeftCondemedReason], " & _
                    "[fldKillLeftCondemed], " & _
                    "[fldKillRightCondemedReason], " & _
                    "[fldKillRightCondemed], " & _
                    "[fldKillTailtag], " & _
                    "[fldKillTareWeight], " & _
                    "[fldKillDataModified], " & _
                    "[fldMSAGradeCode], " & _
                    "[fldMSARib], " & _
                    "[fldMSARibFat], " & _
                    "[fldMSAEMA], " & _
                    "[fldMSAFatColour], " & _
                    "[fldMSALoinTemp], " & _
                    "[fldMSAGrader], " & _
                    "[fldKillSex], " & _
                    "[fldMSAChainNo], " & _
                    "[fldMSAHidePullerDamage], " & _
                    "[fldMSAFailMisc], " & _
                    "[fldMSAButtShape], " & _
                    "[fldMSAWeightClass], " & _
                    "[fldMSAIndex], " & _
                    "[fldMSAFatClass], " & _
                    "[fldKillDamageNote], " & _
                    "[fldKillDestinationID], " & _
                   "[fldKillLiveWgt], " & _
                     "[KillRFIDRight], " & _
                     "[KillRFIDLeft]" & _
                    ") VALUES (" & _
                    "@fldKillNumber, " & _
                    "@fldKillNLISNo, " & _
                    "@fldKillDate, " & _
                    "@fldKillWeight, " & _
                    "@fldKillFatScore, " & _
                    "@fldOperatorCode, " & _
                    "@fldKillNLISExported, " & _
                    "@fldRFID, " & _
                    "@fldGradeCode, " & _
                    "@fldBruiseRight, " & _
                    "@fldBruiseLeft, " & _
                    "@fldBodyNo, " & _
                    "@fldMSAOSS, " & _
                    "@fldMSAFatDist, " & _
                    "@fldMSAHumpHeight, " & _
                    "@fldMSADNABarcode, " & _
                    "@fldMSAMeatColour, " & _
                    "@fldMSAPHU, " & _
                    "@fldMSAAUSMB, " & _
                    "@fldMSAMB, " & _
                    "@fldKillTrim, " & _
                    "@fldKillDentition, " & _
                    "@fldKillNote, " & _
                    "@fldPriceAdjust, " & _
                    "@fldMuscleScore, " & _
                    "@fldLotID, " & _
                    "@fldKillRightSideWeight, " & _
                    "@fldKillLeftSideWeight, " & _
                    "@fldMSABoningGroup, " & _
                    "@fldEarTag, " & _
                    "@fldKillNLISUploadNo, " & _
                    "@fldKillLeftCondemedReason, " & _
                    "@fldKillLeftCondemed, " & _
                    "@fldKillRightCondemedReason, " & _
                    "@fldKillRightCondemed, " & _
                    "@fldKillTailtag, " & _
                    "@fldKillTareWeight, " & _
                    "@fldKillDataModified, " & _
                    "@fldMSAGradeCode, " & _
                    "@fldMSARib, " & _
                    "@fldMSARibFat, " & _
                    "@fldMSAEMA, " & _
                    "@fldMSAFatColour, " & _
                    "@fldMSALoinTemp, " & _
                    "@fldMSAGrader, " & _
                    "@fldKillSex, " & _
                    "@fldMSAChainNo, " & _
                    "@fldMSAHidePullerDamage, " & _
                    "@fldMSAFailMisc, " & _
                    "@fldMSAButtShape, " & _
                    "@fldMSAWeightClass, " & _
                    "@fldMSAIndex, " & _
                    "@fldMSAFatClass, " & _
                    "@fldKillDamageNote, " & _
                    "@fldKillDestinationID, " & _
                      "@fldKillLiveWgt, " & _
                     "@KillRFIDRight, " & _
                     "@KillRFIDLeft" & _
                    ")"

                ' Create the SqlCommand with the above SQL statement 
                ' and connection.
                Using cmdInsert As SqlClient.SqlCommand = New SqlClient.SqlCommand( _
                    strSQL, scConnection)

                    ' Set the default timeout to 30 seconds.
                    cmdInsert.CommandTimeout = 30

                    ' Add the parameters.
                    cmdInsert.Parameters.Add( _
                       "@fldKillNumber", SqlDbType.BigInt).Value = _
                       lngfldKillNumber

                    ' From here down, every binding repeats the Function's one for one. A change
                    ' to how any value is bound has to be made here, in the Function and in both
                    ' DataRow methods, so that all four insert paths store the same thing for the
                    ' same input.
                    If strfldKillNLISNo Is Nothing Then
                        ' As in the Function, Nothing becomes DBNull.Value, because a Value of
                        ' Nothing counts as not supplied.
                        cmdInsert.Parameters.Add( _
                            "@fldKillNLISNo", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillNLISNo", SqlDbType.VarChar).Value = _
                         strfldKillNLISNo
                    End If

                    ' Always sent, and limited to the SQL datetime range starting 1 Jan 1753, so
                    ' an unset Date is rejected.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDate", SqlDbType.DateTime).Value = _
                     dtfldKillDate

                    ' Money keeps four decimal places; a zero weight is stored as 0, not NULL.
                    cmdInsert.Parameters.Add( _
                     "@fldKillWeight", SqlDbType.Money).Value = _
                     decfldKillWeight

                    ' The fat score is a plain Short, as in the Function, so this overload cannot
                    ' store NULL for it. A caller that needs NULL there has to use one of the
                    ' DataRow methods, where a DBNull in the row passes through as NULL.
                    cmdInsert.Parameters.Add( _
                     "@fldKillFatScore", SqlDbType.SmallInt).Value = _
                     shtfldKillFatScore

                    ' As with the fat score, the operator code cannot be NULL through this
                    ' overload. It is boxed as a Short and sent as smallint, so 0 stores 0.
                    cmdInsert.Parameters.Add( _
                     "@fldOperatorCode", SqlDbType.SmallInt).Value = _
                     shtfldOperatorCode

                    ' Three states: Nothing stores NULL, False stores 0, True stores 1.
                    If blnfldKillNLISExported Is Nothing Then
                        ' @fldKillNumber was added before every other parameter, but SqlClient
                        ' matches parameters to placeholders by name, so the order of the Add
                        ' calls does not have to follow the column list. What matters is that each
                        ' placeholder has exactly one parameter of the same name.
                        cmdInsert.Parameters.Add( _
                            "@fldKillNLISExported", SqlDbType.Bit).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillNLISExported", SqlDbType.Bit).Value = _
                         blnfldKillNLISExported
                    End If

                    If strfldRFID Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldRFID", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldRFID", SqlDbType.VarChar).Value = _
                         strfldRFID
                    End If

                    ' This parameter and the two bruise parameters that follow swap Nothing for
                    ' DBNull.Value in a single expression, the same as in the Function.
                    cmdInsert.Parameters.Add( _
                     "@fldGradeCode", SqlDbType.VarChar).Value = _
                     If(CObj(strfldGradeCode), DBNull.Value)


                    ' The right bruise uses the same If(CObj(...), DBNull.Value) form as the grade
                    ' code. An empty string is stored as "", and only Nothing becomes NULL,
                    ' exactly as in the Function.
                    cmdInsert.Parameters.Add( _
                     "@fldBruiseRight", SqlDbType.VarChar).Value = _
                     If(CObj(strfldBruiseRight), DBNull.Value)

                    cmdInsert.Parameters.Add( _
                     "@fldBruiseLeft", SqlDbType.VarChar).Value = _
                     If(CObj(strfldBruiseLeft), DBNull.Value)


                    ' Nothing gives NULL and 0 gives 0, exactly as in the Function. Given the same
                    ' arguments, a row inserted by this overload differs from one inserted by the
                    ' Function only in fldKillNumber, which comes from the caller here and from
                    ' the server there.
                    If intfldBodyNo Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldBodyNo", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldBodyNo", SqlDbType.Int).Value = _
                         intfldBodyNo
                    End If


                    If shtfldMSAOSS Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAOSS", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAOSS", SqlDbType.SmallInt).Value = _
                         shtfldMSAOSS
                    End If

                    ' A plain Boolean passed here widens to a Nullable with a value, so the fat
                    ' distribution flag is NULL only when the caller passes Nothing explicitly.
                    ' True is stored as 1 and False as 0.
                    If blnfldMSAFatDist Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFatDist", SqlDbType.Bit).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFatDist", SqlDbType.Bit).Value = _
                         blnfldMSAFatDist
                    End If


                    If shtfldMSAHumpHeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAHumpHeight", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAHumpHeight", SqlDbType.SmallInt).Value = _
                         shtfldMSAHumpHeight
                    End If

                    If strfldMSADNABarcode Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSADNABarcode", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSADNABarcode", SqlDbType.VarChar).Value = _
                         strfldMSADNABarcode
                    End If

                    If strfldMSAMeatColour Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAMeatColour", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAMeatColour", SqlDbType.VarChar).Value = _
                         strfldMSAMeatColour
                    End If

                    ' Money on both branches, as in the Function. The PHU value is converted to
                    ' money only when ExecuteNonQuery runs, so a value outside money's range fails
                    ' there and is rethrown by the catch at the end, before any row exists.
                    If decfldMSAPHU Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAPHU", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAPHU", SqlDbType.Money).Value = _
                         decfldMSAPHU
                    End If

                    If decfldMSAAUSMB Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAAUSMB", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAAUSMB", SqlDbType.Money).Value = _
                         decfldMSAAUSMB
                    End If

                    If intfldMSAMB Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAMB", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAMB", SqlDbType.Int).Value = _
                         intfldMSAMB
                    End If

                    If intfldKillTrim Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillTrim", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillTrim", SqlDbType.Int).Value = _
                         intfldKillTrim
                    End If

                    If intfldKillDentition Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillDentition", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillDentition", SqlDbType.Int).Value = _
                         intfldKillDentition
                    End If

                    ' NVarChar keeps Unicode text; the VarChar fields do not.
                    If strfldKillNote Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillNote", SqlDbType.NVarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillNote", SqlDbType.NVarChar).Value = _
                         strfldKillNote
                    End If

                    If decfldPriceAdjust Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldPriceAdjust", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldPriceAdjust", SqlDbType.Money).Value = _
                         decfldPriceAdjust
                    End If


                    If strfldMuscleScore Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMuscleScore", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMuscleScore", SqlDbType.VarChar).Value = _
                         strfldMuscleScore
                    End If

                    ' The lot ID is a Nullable(Of Long), while the kill number added at the top is
                    ' a plain Long. Of the two, only the kill number must always be given, and
                    ' whether either one exists elsewhere is left to the database.
                    If lngfldLotID Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldLotID", SqlDbType.BigInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldLotID", SqlDbType.BigInt).Value = _
                         lngfldLotID
                    End If

                    ' Each side weight may be Nothing independently, so this overload, like the
                    ' Function, can store one side's weight with NULL for the other. No total is
                    ' checked against the kill weight.
                    If decfldKillRightSideWeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillRightSideWeight", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillRightSideWeight", SqlDbType.Money).Value = _
                         decfldKillRightSideWeight
                    End If

                    If decfldKillLeftSideWeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillLeftSideWeight", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillLeftSideWeight", SqlDbType.Money).Value = _
                         decfldKillLeftSideWeight
                    End If

                    If strfldMSABoningGroup Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSABoningGroup", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSABoningGroup", SqlDbType.VarChar).Value = _
                         strfldMSABoningGroup
                    End If

                    ' The ear tag is stored as text exactly as given. Nothing here checks it
                    ' against the RFID or tail tag values, and two rows may carry the same tag
                    ' unless the database refuses it.
                    If strfldEarTag Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldEarTag", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldEarTag", SqlDbType.VarChar).Value = _
                         strfldEarTag
                    End If

                    If strfldKillNLISUploadNo Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillNLISUploadNo", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillNLISUploadNo", SqlDbType.VarChar).Value = _
                         strfldKillNLISUploadNo
                    End If

                    ' The same "Condemed" spelling as in the Function is used here. It has to
                    ' agree between this overload's SQL text and its parameter names as well,
                    ' because this overload has its own copy of the SQL text.
                    If strfldKillLeftCondemedReason Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillLeftCondemedReason", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillLeftCondemedReason", SqlDbType.VarChar).Value = _
                         strfldKillLeftCondemedReason
                    End If

                    If strfldKillLeftCondemed Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillLeftCondemed", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillLeftCondemed", SqlDbType.VarChar).Value = _
                         strfldKillLeftCondemed
                    End If

                    If strfldKillRightCondemedReason Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillRightCondemedReason", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillRightCondemedReason", SqlDbType.VarChar).Value = _
                         strfldKillRightCondemedReason
                    End If

                    If strfldKillRightCondemed Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillRightCondemed", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillRightCondemed", SqlDbType.VarChar).Value = _
                         strfldKillRightCondemed
                    End If

                    If strfldKillTailtag Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillTailtag", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillTailtag", SqlDbType.VarChar).Value = _
                         strfldKillTailtag
                    End If

                    If decfldKillTareWeight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillTareWeight", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillTareWeight", SqlDbType.Money).Value = _
                         decfldKillTareWeight
                    End If

                    ' The data-modified flag is taken from the caller as it is, as in the
                    ' Function. Nothing gives NULL, not False, and the method never sets the flag
                    ' on its own.
                    If blnfldKillDataModified Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillDataModified", SqlDbType.Bit).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillDataModified", SqlDbType.Bit).Value = _
                         blnfldKillDataModified
                    End If

                    ' The numeric MSA grade code is bound as SmallInt, while the text grade code
                    ' earlier is bound as VarChar. These are separate columns in this overload
                    ' too, each filled from its own argument.
                    If shtfldMSAGradeCode Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAGradeCode", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAGradeCode", SqlDbType.SmallInt).Value = _
                         shtfldMSAGradeCode
                    End If

                    If shtfldMSARib Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSARib", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSARib", SqlDbType.SmallInt).Value = _
                         shtfldMSARib
                    End If

                    If shtfldMSARibFat Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSARibFat", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSARibFat", SqlDbType.SmallInt).Value = _
                         shtfldMSARibFat
                    End If

                    If shtfldMSAEMA Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAEMA", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAEMA", SqlDbType.SmallInt).Value = _
                         shtfldMSAEMA
                    End If

                    If shtfldMSAFatColour Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFatColour", SqlDbType.SmallInt).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFatColour", SqlDbType.SmallInt).Value = _
                         shtfldMSAFatColour
                    End If

                    ' Money keeps negative temperatures and four decimal places.
                    If decfldMSALoinTemp Is Nothing Then
                        ' The loin temperature travels as Money from both branches. Negative
                        ' values are allowed, and a Decimal too large for money fails when the
                        ' command runs.
                        cmdInsert.Parameters.Add( _
                            "@fldMSALoinTemp", SqlDbType.Money).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSALoinTemp", SqlDbType.Money).Value = _
                         decfldMSALoinTemp
                    End If

                    ' The grader is text, stored as passed with no lookup, the same as in the
                    ' Function.
                    If strfldMSAGrader Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAGrader", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAGrader", SqlDbType.VarChar).Value = _
                         strfldMSAGrader
                    End If

                    If strfldKillSex Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillSex", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillSex", SqlDbType.VarChar).Value = _
                         strfldKillSex
                    End If

                    ' The chain number is a Nullable(Of Integer) bound as Int. The value is
                    ' independent of the kill number supplied at the top, and nothing here relates
                    ' the two.
                    If intfldMSAChainNo Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAChainNo", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAChainNo", SqlDbType.Int).Value = _
                         intfldMSAChainNo
                    End If


                    If intfldMSAHidePullerDamage Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAHidePullerDamage", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAHidePullerDamage", SqlDbType.Int).Value = _
                         intfldMSAHidePullerDamage
                    End If


                    If intfldMSAFailMisc Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFailMisc", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFailMisc", SqlDbType.Int).Value = _
                         intfldMSAFailMisc
                    End If

                    ' The butt shape is free text, as in the Function. The only special case is
                    ' Nothing, which stores NULL.
                    If strfldMSAButtShape Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAButtShape", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAButtShape", SqlDbType.VarChar).Value = _
                         strfldMSAButtShape
                    End If


                    If intfldMSAWeightClass Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAWeightClass", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAWeightClass", SqlDbType.Int).Value = _
                         intfldMSAWeightClass
                    End If

                    If intfldMSAIndex Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAIndex", SqlDbType.Int).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAIndex", SqlDbType.Int).Value = _
                         intfldMSAIndex
                    End If


                    ' The fat class is stored as text, independent of the SmallInt fat score near
                    ' the top of this overload.
                    If strfldMSAFatClass Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldMSAFatClass", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldMSAFatClass", SqlDbType.VarChar).Value = _
                         strfldMSAFatClass
                    End If

                    If strfldKillDamageNote Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillDamageNote", SqlDbType.VarChar).Value = _
                            DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillDamageNote", SqlDbType.VarChar).Value = _
                         strfldKillDamageNote
                    End If


                    ' The destination ID goes to BigInt from a Nullable(Of Long). As with the lot
                    ' ID, the method passes it through without looking it up.
                    If lngfldKillDestinationID Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@fldKillDestinationID", SqlDbType.BigInt).Value = _
                             DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillDestinationID", SqlDbType.BigInt).Value = _
                      lngfldKillDestinationID
                    End If

                    ' Typed Decimal, not Money like the other weights, as in the Function.
                    If decfldKillLiveWgt Is Nothing Then
                        ' The live weight is a Decimal parameter on both branches. Nothing gives
                        ' NULL, and 0 gives 0.
                        cmdInsert.Parameters.Add( _
                            "@fldKillLiveWgt", SqlDbType.Decimal).Value = _
                             DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@fldKillLiveWgt", SqlDbType.Decimal).Value = _
                      decfldKillLiveWgt
                    End If

                    ' These two columns have no "fld" prefix, and the SQL text must use exactly
                    ' these names.
                    If strKillRFIDRight Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@KillRFIDRight", SqlDbType.NVarChar).Value = _
                             DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@KillRFIDRight", SqlDbType.NVarChar).Value = _
                      strKillRFIDRight
                    End If

                    ' This is the last parameter. This overload has no second command, so once
                    ' ExecuteNonQuery returns without error the insert is complete and the method
                    ' ends. An error at execution leaves no row and reaches the caller as the
                    ' ApplicationException built in the catch.
                    If strKillRFIDLeft Is Nothing Then
                        cmdInsert.Parameters.Add( _
                            "@KillRFIDLeft", SqlDbType.NVarChar).Value = _
                             DBNull.Value
                    Else
                        cmdInsert.Parameters.Add( _
                         "@KillRFIDLeft", SqlDbType.NVarChar).Value = _
                      strKillRFIDLeft
                    End If

                    ' Execute the command.
                    cmdInsert.ExecuteNonQuery()
                End Using ' cmdInsert

            Catch excError As Exception

                ' Rethrows with the original error kept as InnerException. This overload runs only
                ' the INSERT, so no identity read can fail after the row is written.
                Throw New ApplicationException( _
                    "clsPCSKILL.Insert: Error inserting record to table " & _
                    """KILL"": " & excError.Message, excError)

            End Try

        End Sub

        ''' <summary>
        ''' Inserts the values held in drRow, lets the server assign fldKillNumber, then writes that
        ''' number back into drRow. drRow must have a column for each of the 57 names read below,
        ''' and also fldKillNumber for the write-back. A missing name raises an exception while the
        ''' parameters are being built, before anything is executed. A DataRow holds DBNull.Value
        ''' for empty columns, and that passes straight through as NULL, so no Nothing checks are
        ''' needed. In contrast to the Insert overloads, date, weight, fat score and operator code
        ''' may also be sent as NULL when the row holds DBNull. RowState is not checked. A Deleted
        ''' row's current values cannot be read, so such a row raises an exception.
        ''' </summary>
        Friend Shared Sub InsertAutoKeys( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal drRow As DataRow _
            )

            ' Same 57 columns as the Function, paired with placeholders by position. Every
            ' parameter below reads the row column with the same name as its placeholder, apart
            ' from the "@" sign.
            Try
                ' Build the Insert SQL statement.
                Const strSQL As String = "INSERT INTO [KILL] (" & _
                    "[fldKillNLISNo], " & _
                    "[fldKillDate], " & _
                    "[fldKillWeight], " & _
                    "[fldKillFatScore], " & _
                    "[fldOperatorCode], " & _
                    "[fldKillNLISExported], " & _
                    "[fldRFID], " & _
                    "[fldGradeCode], " & _
                    "[fldBruiseRight], " & _
                    "[fldBruiseLeft], " & _
                    "[fldBodyNo], " & _
                    "[fldMSAOSS], " & _
                    "[fldMSAFatDist], " & _
                    "[fldMSAHumpHeight], " & _
                    "[fldMSADNABarcode], " & _
                    "[fldMSAMeatColour], " & _
                    "[fldMSAPHU], " & _
                    "[fldMSAAUSMB], " & _
                    "[fldMSAMB], " & _
                    "[fldKillTrim], " & _
                    "[fldKillDentition], " & _
                    "[fldKillNote], " & _
                    "[fldPriceAdjust], " & _
                    "[fldMuscleScore], " & _
                    "[fldLotID], " & _
                    "[fldKillRightSideWeight], " & _
                    "[fldKillLeftSideWeight], " & _
                    "[fldMSABoningGroup], " & _
                    "[fldEarTag], " & _
                    "[fldKillNLISUploadNo], " & _
                    "[fldKillLeftCondemedReason], " & _
                    "[fldKillLeftCondemed], " & _
                    "[fldKillRightCondemedReason], " & _
                    "[fldKillRightCondemed], " & _
                    "[fldKillTailtag], " & _
                    "[fldKillTareWeight], " & _
                    "[fldKillDataModified], " & _
                    "[fldMSAGradeCode], " & _
                    "[fldMSARib], " & _
                    "[fldMSARibFat], " & _
                    "[fldMSAEMA], " & _
                    "[fldMSAFatColour], " & _
                    "[fldMSALoinTemp], " & _
                    "[fldMSAGrader], " & _
                    "[fldKillSex], " & _
                    "[fldMSAChainNo], " & _
                    "[fldMSAHidePullerDamage], " & _
                    "[fldMSAFailMisc], " & _
                    "[fldMSAButtShape], " & _
                    "[fldMSAWeightClass], " & _
                    "[fldMSAIndex], " & _
                    "[fldMSAFatClass], " & _
                    "[fldKillDamageNote], " & _
                    "[fldKillDestinationID], " & _
                      "[fldKillLiveWgt], " & _
                     "[KillRFIDRight], " & _
                     "[KillRFIDLeft]" & _
                    ") VALUES (" & _
                    "@fldKillNLISNo, " & _
                    "@fldKillDate, " & _
                    "@fldKillWeight, " & _
                    "@fldKillFatScore, " & _
                    "@fldOperatorCode, " & _
                    "@fldKillNLISExported, " & _
                    "@fldRFID, " & _
                    "@fldGradeCode, " & _
                    "@fldBruiseRight, " & _
                    "@fldBruiseLeft, " & _
                    "@fldBodyNo, " & _
                    "@fldMSAOSS, " & _
                    "@fldMSAFatDist, " & _
                    "@fldMSAHumpHeight, " & _
                    "@fldMSADNABarcode, " & _
                    "@fldMSAMeatColour, " & _
                    "@fldMSAPHU, " & _
                    "@fldMSAAUSMB, " & _
                    "@fldMSAMB, " & _
                    "@fldKillTrim, " & _
                    "@fldKillDentition, " & _
                    "@fldKillNote, " & _
                    "@fldPriceAdjust, " & _
                    "@fldMuscleScore, " & _
                    "@fldLotID, " & _
                    "@fldKillRightSideWeight, " & _
                    "@fldKillLeftSideWeight, " & _
                    "@fldMSABoningGroup, " & _
                    "@fldEarTag, " & _
                    "@fldKillNLISUploadNo, " & _
                    "@fldKillLeftCondemedReason, " & _
                    "@fldKillLeftCondemed, " & _
                    "@fldKillRightCondemedReason, " & _
                    "@fldKillRightCondemed, " & _
                    "@fldKillTailtag, " & _
                    "@fldKillTareWeight, " & _
                    "@fldKillDataModified, " & _
                    "@fldMSAGradeCode, " & _
                    "@fldMSARib, " & _
                    "@fldMSARibFat, " & _
                    "@fldMSAEMA, " & _
                    "@fldMSAFatColour, " & _
                    "@fldMSALoinTemp, " & _
                    "@fldMSAGrader, " & _
                    "@fldKillSex, " & _
                    "@fldMSAChainNo, " & _
                    "@fldMSAHidePullerDamage, " & _
                    "@fldMSAFailMisc, " & _
                    "@fldMSAButtShape, " & _
                    "@fldMSAWeightClass, " & _
                    "@fldMSAIndex, " & _
                    "@fldMSAFatClass, " & _
                    "@fldKillDamageNote, " & _
                    "@fldKillDestinationID, " & _
                      "@fldKillLiveWgt, " & _
                     "@KillRFIDRight, " & _
                     "@KillRFIDLeft" & _
                    ")"

                ' Create the SqlCommand with the above SQL statement 
                ' and connection.
                Using cmdInsert As SqlClient.SqlCommand = New SqlClient.SqlCommand( _
                    strSQL, scConnection)

                    ' Set the default timeout to 30 seconds.
                    cmdInsert.CommandTimeout = 30

                    ' Add the parameters.
                    cmdInsert.Parameters.Add( _
                     "@fldKillNLISNo", SqlDbType.VarChar).Value = _
                     drRow("fldKillNLISNo")

                    ' Unlike the Function, the date may be sent as NULL here when the row holds
                    ' DBNull. A non-null value must still fall within the SQL datetime range
                    ' starting 1 Jan 1753.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDate", SqlDbType.DateTime).Value = _
                     drRow("fldKillDate")

                    ' The row's value is converted to Money when the command runs. A column
                    ' holding a type that cannot convert fails at that point, and the failure is
                    ' wrapped by the catch below.
                    cmdInsert.Parameters.Add( _
                     "@fldKillWeight", SqlDbType.Money).Value = _
                     drRow("fldKillWeight")

                    ' The fat score is read from the row as an Object and converted to smallint
                    ' when the command runs. If the row column is typed Int32 and holds 40000, the
                    ' conversion fails then. The catch wraps that failure, and no row is written.
                    cmdInsert.Parameters.Add( _
                     "@fldKillFatScore", SqlDbType.SmallInt).Value = _
                     drRow("fldKillFatScore")

                    ' The operator code is passed on from the row without a default. A DBNull in
                    ' the row becomes NULL in the INSERT, and whether KILL accepts that is up to
                    ' the table.
                    cmdInsert.Parameters.Add( _
                     "@fldOperatorCode", SqlDbType.SmallInt).Value = _
                     drRow("fldOperatorCode")

                    ' A DBNull in the row stores NULL. A Boolean column gives 0 or 1.
                    cmdInsert.Parameters.Add( _
                     "@fldKillNLISExported", SqlDbType.Bit).Value = _
                     drRow("fldKillNLISExported")


                    ' drRow("name") returns the row's current value, so for a row that has been
                    ' edited the edited value is sent, not the original one. An empty string in
                    ' the row is stored as "", and only DBNull gives NULL, which matches the split
                    ' the Insert overloads make between "" and Nothing.
                    cmdInsert.Parameters.Add( _
                     "@fldRFID", SqlDbType.VarChar).Value = _
                     drRow("fldRFID")

                    ' Here the grade code and both bruise fields pass DBNull straight through as
                    ' NULL, because the row supplies DBNull rather than Nothing for empty values.
                    cmdInsert.Parameters.Add( _
                     "@fldGradeCode", SqlDbType.VarChar).Value = _
                     drRow("fldGradeCode")


                    cmdInsert.Parameters.Add( _
                     "@fldBruiseRight", SqlDbType.VarChar).Value = _
                     drRow("fldBruiseRight")

                    cmdInsert.Parameters.Add( _
                     "@fldBruiseLeft", SqlDbType.VarChar).Value = _
                     drRow("fldBruiseLeft")


                    ' The value sent is whatever the DataRow holds for that column. For a column
                    ' typed Int32 that is already a boxed Integer, which the Int parameter takes
                    ' without conversion. A column of another type relies on SqlClient converting
                    ' it when the command runs.
                    cmdInsert.Parameters.Add( _
                     "@fldBodyNo", SqlDbType.Int).Value = _
                     drRow("fldBodyNo")


                    cmdInsert.Parameters.Add( _
                     "@fldMSAOSS", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAOSS")


                    ' A Boolean column gives True or False for the Bit parameter, and DBNull gives
                    ' NULL. The row column's own type is not checked here, so a column of any
                    ' other type depends on conversion at execution, and a failure there is
                    ' wrapped by the catch.
                    cmdInsert.Parameters.Add( _
                     "@fldMSAFatDist", SqlDbType.Bit).Value = _
                     drRow("fldMSAFatDist")


                    cmdInsert.Parameters.Add( _
                     "@fldMSAHumpHeight", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAHumpHeight")

                    cmdInsert.Parameters.Add( _
                     "@fldMSADNABarcode", SqlDbType.VarChar).Value = _
                     drRow("fldMSADNABarcode")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAMeatColour", SqlDbType.VarChar).Value = _
                     drRow("fldMSAMeatColour")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAPHU", SqlDbType.Money).Value = _
                     drRow("fldMSAPHU")


                    cmdInsert.Parameters.Add( _
                     "@fldMSAAUSMB", SqlDbType.Money).Value = _
                     drRow("fldMSAAUSMB")


                    ' MSAMB is read from the row and sent as Int. A fractional value in the row
                    ' does not fit an int parameter, whereas MSAAUSMB just above goes to Money and
                    ' can keep four decimal places.
                    cmdInsert.Parameters.Add( _
                     "@fldMSAMB", SqlDbType.Int).Value = _
                     drRow("fldMSAMB")


                    cmdInsert.Parameters.Add( _
                     "@fldKillTrim", SqlDbType.Int).Value = _
                     drRow("fldKillTrim")


                    cmdInsert.Parameters.Add( _
                     "@fldKillDentition", SqlDbType.Int).Value = _
                     drRow("fldKillDentition")


                    ' NVarChar keeps Unicode text, matching the other insert methods.
                    cmdInsert.Parameters.Add( _
                     "@fldKillNote", SqlDbType.NVarChar).Value = _
                     drRow("fldKillNote")


                    ' The price adjustment from the row goes to Money. A DBNull stays NULL, and a
                    ' 0 in the row stores 0.0000, so the two cases remain distinct in the table.
                    cmdInsert.Parameters.Add( _
                     "@fldPriceAdjust", SqlDbType.Money).Value = _
                     drRow("fldPriceAdjust")


                    cmdInsert.Parameters.Add( _
                     "@fldMuscleScore", SqlDbType.VarChar).Value = _
                     drRow("fldMuscleScore")


                    ' The lot ID goes to BigInt. A row column typed Int32 fits without loss, since
                    ' every Int32 value lies within bigint's range.
                    cmdInsert.Parameters.Add( _
                     "@fldLotID", SqlDbType.BigInt).Value = _
                     drRow("fldLotID")


                    ' Both side weights are read from the row on their own, so DBNull in one and a
                    ' value in the other gives one NULL and one weight, as with the Insert
                    ' overloads.
                    cmdInsert.Parameters.Add( _
                     "@fldKillRightSideWeight", SqlDbType.Money).Value = _
                     drRow("fldKillRightSideWeight")


                    cmdInsert.Parameters.Add( _
                     "@fldKillLeftSideWeight", SqlDbType.Money).Value = _
                     drRow("fldKillLeftSideWeight")


                    cmdInsert.Parameters.Add( _
                     "@fldMSABoningGroup", SqlDbType.VarChar).Value = _
                     drRow("fldMSABoningGroup")

                    cmdInsert.Parameters.Add( _
                     "@fldEarTag", SqlDbType.VarChar).Value = _
                     drRow("fldEarTag")

                    cmdInsert.Parameters.Add( _
                     "@fldKillNLISUploadNo", SqlDbType.VarChar).Value = _
                     drRow("fldKillNLISUploadNo")

                    ' The row's column names use the same "Condemed" spelling as the table. A
                    ' DataTable built with a different spelling raises an exception at this read,
                    ' before the command runs.
                    cmdInsert.Parameters.Add( _
                     "@fldKillLeftCondemedReason", SqlDbType.VarChar).Value = _
                     drRow("fldKillLeftCondemedReason")

                    cmdInsert.Parameters.Add( _
                     "@fldKillLeftCondemed", SqlDbType.VarChar).Value = _
                     drRow("fldKillLeftCondemed")

                    cmdInsert.Parameters.Add( _
                     "@fldKillRightCondemedReason", SqlDbType.VarChar).Value = _
                     drRow("fldKillRightCondemedReason")

                    cmdInsert.Parameters.Add( _
                     "@fldKillRightCondemed", SqlDbType.VarChar).Value = _
                     drRow("fldKillRightCondemed")

                    cmdInsert.Parameters.Add( _
                     "@fldKillTailtag", SqlDbType.VarChar).Value = _
                     drRow("fldKillTailtag")

                    cmdInsert.Parameters.Add( _
                     "@fldKillTareWeight", SqlDbType.Money).Value = _
                     drRow("fldKillTareWeight")

                    ' The data-modified flag is sent exactly as the row holds it. This method does
                    ' not set it, so a row holding DBNull stores NULL.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDataModified", SqlDbType.Bit).Value = _
                     drRow("fldKillDataModified")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAGradeCode", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAGradeCode")

                    cmdInsert.Parameters.Add( _
                     "@fldMSARib", SqlDbType.SmallInt).Value = _
                     drRow("fldMSARib")

                    cmdInsert.Parameters.Add( _
                     "@fldMSARibFat", SqlDbType.SmallInt).Value = _
                     drRow("fldMSARibFat")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAEMA", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAEMA")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAFatColour", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAFatColour")

                    ' The loin temperature from the row goes to Money, so its value is converted
                    ' at execution and keeps at most four decimal places.
                    cmdInsert.Parameters.Add( _
                     "@fldMSALoinTemp", SqlDbType.Money).Value = _
                     drRow("fldMSALoinTemp")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAGrader", SqlDbType.VarChar).Value = _
                     drRow("fldMSAGrader")

                    cmdInsert.Parameters.Add( _
                     "@fldKillSex", SqlDbType.VarChar).Value = _
                     drRow("fldKillSex")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAChainNo", SqlDbType.Int).Value = _
                     drRow("fldMSAChainNo")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAHidePullerDamage", SqlDbType.Int).Value = _
                     drRow("fldMSAHidePullerDamage")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAFailMisc", SqlDbType.Int).Value = _
                     drRow("fldMSAFailMisc")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAButtShape", SqlDbType.VarChar).Value = _
                     drRow("fldMSAButtShape")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAWeightClass", SqlDbType.Int).Value = _
                     drRow("fldMSAWeightClass")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAIndex", SqlDbType.Int).Value = _
                     drRow("fldMSAIndex")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAFatClass", SqlDbType.VarChar).Value = _
                     drRow("fldMSAFatClass")

                    cmdInsert.Parameters.Add( _
                     "@fldKillDamageNote", SqlDbType.VarChar).Value = _
                     drRow("fldKillDamageNote")

                    ' The destination ID is passed from the row to BigInt without a lookup. DBNull
                    ' gives NULL.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDestinationID", SqlDbType.BigInt).Value = _
                     drRow("fldKillDestinationID")

                    ' Typed Decimal rather than Money, as in the other insert methods.
                    cmdInsert.Parameters.Add( _
                     "@fldKillLiveWgt", SqlDbType.Decimal).Value = _
                     drRow("fldKillLiveWgt")

                    ' The row columns for the RFID values are named without "fld", matching the
                    ' table columns.
                    cmdInsert.Parameters.Add( _
                     "@KillRFIDRight", SqlDbType.NVarChar).Value = _
                     drRow("KillRFIDRight")

                    ' Up to this point drRow is only read. The single write to drRow happens after
                    ' the INSERT, when the identity value is stored in fldKillNumber, so a failure
                    ' while building parameters or running the INSERT leaves drRow unchanged.
                    cmdInsert.Parameters.Add( _
                     "@KillRFIDLeft", SqlDbType.NVarChar).Value = _
                     drRow("KillRFIDLeft")
                    ' Execute the command.
                    cmdInsert.ExecuteNonQuery()
                End Using ' cmdInsert

                ' Return the next number.
                Using cmdNumber As SqlClient.SqlCommand = _
                   New SqlClient.SqlCommand("SELECT @@Identity", scConnection)

                    ' Set the default timeout to 30 seconds.
                    cmdNumber.CommandTimeout = 30

                    ' The value stored here is whatever ExecuteScalar returns: a boxed Decimal
                    ' from numeric(38,0), or DBNull. The DataRow converts it to the column's
                    ' DataType, so an Int64 column receives 1042 for Decimal 1042. Whether a
                    ' DBNull is accepted depends on that column's own rules. Any fldKillNumber the
                    ' row held before is replaced; it was never sent to the server. Setting a
                    ' value on an Unchanged row makes it Modified; an Added row stays Added.
                    drRow("fldKillNumber") = _
                       cmdNumber.ExecuteScalar()

                End Using ' cmdNumber

            Catch excError As Exception

                ' Wraps every failure as an ApplicationException with the original kept as
                ' InnerException. If only the identity read fails, the row is already in KILL but
                ' drRow still holds its old fldKillNumber, unless a transaction of the caller's
                ' rolls the insert back.
                Throw New ApplicationException( _
                    "clsPCSKILL.InsertAutoKeys: Error inserting record to " & _
                    "table " & """KILL"": " & excError.Message, excError)

            End Try

        End Sub

        ''' <summary>
        ''' Like InsertAutoKeys, but it also sends drRow("fldKillNumber") and reads nothing back. A
        ''' DBNull there is sent as NULL. As with the Insert overload that takes a number, SQL
        ''' Server needs IDENTITY_INSERT ON for KILL if fldKillNumber is an identity column, and
        ''' nothing here checks the number for reuse. drRow is only read, never written.
        ''' </summary>
        Friend Shared Sub InsertManualKeys( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal drRow As DataRow _
            )

            ' 58 columns, with fldKillNumber first, each paired with a placeholder by position.
            ' fldKillNumber is read from the row like every other value, so a DBNull there is sent
            ' as NULL.
            Try
                ' Build the Insert SQL statement.
                Const strSQL As String = "INSERT INTO [KILL] (" & _
                    "[fldKillNumber], " & _
                    "[fldKillNLISNo], " & _
                    "[fldKillDate], " & _
                    "[fldKillWeight], " & _
                    "[fldKillFatScore], " & _
                    "[fldOperatorCode], " & _
                    "[fldKillNLISExported], " & _
                    "[fldRFID], " & _
                    "[fldGradeCode], " & _
                    "[fldBruiseRight], " & _
                    "[fldBruiseLeft], " & _
                    "[fldBodyNo], " & _
                    "[fldMSAOSS], " & _
                    "[fldMSAFatDist], " & _
                    "[fldMSAHumpHeight], " & _
                    "[fldMSADNABarcode], " & _
                    "[fldMSAMeatColour], " & _
                    "[fldMSAPHU], " & _
                    "[fldMSAAUSMB], " & _
                    "[fldMSAMB], " & _
                    "[fldKillTrim], " & _
                    "[fldKillDentition], " & _
                    "[fldKillNote], " & _
                    "[fldPriceAdjust], " & _
                    "[fldMuscleScore], " & _
                    "[fldLotID], " & _
                    "[fldKillRightSideWeight], " & _
                    "[fldKillLeftSideWeight], " & _
                    "[fldMSABoningGroup], " & _
                    "[fldEarTag], " & _
                    "[fldKillNLISUploadNo], " & _
                    "[fldKillLeftCondemedReason], " & _
                    "[fldKillLeftCondemed], " & _
                    "[fldKillRightCondemedReason], " & _
                    "[fldKillRightCondemed], " & _
                    "[fldKillTailtag], " & _
                    "[fldKillTareWeight], " & _
                    "[fldKillDataModified], " & _
                    "[fldMSAGradeCode], " & _
                    "[fldMSARib], " & _
                    "[fldMSARibFat], " & _
                    "[fldMSAEMA], " & _
                    "[fldMSAFatColour], " & _
                    "[fldMSALoinTemp], " & _
                    "[fldMSAGrader], " & _
                    "[fldKillSex], " & _
                    "[fldMSAChainNo], " & _
                    "[fldMSAHidePullerDamage], " & _
                    "[fldMSAFailMisc], " & _
                    "[fldMSAButtShape], " & _
                    "[fldMSAWeightClass], " & _
                    "[fldMSAIndex], " & _
                    "[fldMSAFatClass], " & _
                    "[fldKillDamageNote], " & _
                    "[fldKillDestinationID], " & _
                     "[fldKillLiveWgt], " & _
                     "[KillRFIDRight], " & _
                     "[KillRFIDLeft]" & _
                    ") VALUES (" & _
                    "@fldKillNumber, " & _
                    "@fldKillNLISNo, " & _
                    "@fldKillDate, " & _
                    "@fldKillWeight, " & _
                    "@fldKillFatScore, " & _
                    "@fldOperatorCode, " & _
                    "@fldKillNLISExported, " & _
                    "@fldRFID, " & _
                    "@fldGradeCode, " & _
                    "@fldBruiseRight, " & _
                    "@fldBruiseLeft, " & _
                    "@fldBodyNo, " & _
                    "@fldMSAOSS, " & _
                    "@fldMSAFatDist, " & _
                    "@fldMSAHumpHeight, " & _
                    "@fldMSADNABarcode, " & _
                    "@fldMSAMeatColour, " & _
                    "@fldMSAPHU, " & _
                    "@fldMSAAUSMB, " & _
                    "@fldMSAMB, " & _
                    "@fldKillTrim, " & _
                    "@fldKillDentition, " & _
                    "@fldKillNote, " & _
                    "@fldPriceAdjust, " & _
                    "@fldMuscleScore, " & _
                    "@fldLotID, " & _
                    "@fldKillRightSideWeight, " & _
                    "@fldKillLeftSideWeight, " & _
                    "@fldMSABoningGroup, " & _
                    "@fldEarTag, " & _
                    "@fldKillNLISUploadNo, " & _
                    "@fldKillLeftCondemedReason, " & _
                    "@fldKillLeftCondemed, " & _
                    "@fldKillRightCondemedReason, " & _
                    "@fldKillRightCondemed, " & _
                    "@fldKillTailtag, " & _
                    "@fldKillTareWeight, " & _
                    "@fldKillDataModified, " & _
                    "@fldMSAGradeCode, " & _
                    "@fldMSARib, " & _
                    "@fldMSARibFat, " & _
                    "@fldMSAEMA, " & _
                    "@fldMSAFatColour, " & _
                    "@fldMSALoinTemp, " & _
                    "@fldMSAGrader, " & _
                    "@fldKillSex, " & _
                    "@fldMSAChainNo, " & _
                    "@fldMSAHidePullerDamage, " & _
                    "@fldMSAFailMisc, " & _
                    "@fldMSAButtShape, " & _
                    "@fldMSAWeightClass, " & _
                    "@fldMSAIndex, " & _
                    "@fldMSAFatClass, " & _
                    "@fldKillDamageNote, " & _
                    "@fldKillDestinationID, " & _
                      "@fldKillLiveWgt, " & _
                     "@KillRFIDRight, " & _
                     "@KillRFIDLeft" & _
                    ")"

                ' Create the SqlCommand with the above SQL statement 
                ' and connection.
                Using cmdInsert As SqlClient.SqlCommand = New SqlClient.SqlCommand( _
                    strSQL, scConnection)

                    ' Set the default timeout to 30 seconds.
                    cmdInsert.CommandTimeout = 30

                    ' Add the parameters.
                    cmdInsert.Parameters.Add( _
                      "@fldKillNumber", SqlDbType.BigInt).Value = _
                      drRow("fldKillNumber")
                    ' From here on the parameters match InsertAutoKeys one for one. Only the extra
                    ' fldKillNumber parameter differs.
                    cmdInsert.Parameters.Add( _
                     "@fldKillNLISNo", SqlDbType.VarChar).Value = _
                     drRow("fldKillNLISNo")

                    ' A DBNull date is sent as NULL; any other value must lie within the SQL
                    ' datetime range starting 1 Jan 1753.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDate", SqlDbType.DateTime).Value = _
                     drRow("fldKillDate")

                    ' The weight, fat score and operator code all come from the row and may be
                    ' DBNull. Like InsertAutoKeys, this method can therefore send NULL for values
                    ' the Insert overloads always send as numbers.
                    cmdInsert.Parameters.Add( _
                     "@fldKillWeight", SqlDbType.Money).Value = _
                     drRow("fldKillWeight")

                    cmdInsert.Parameters.Add( _
                     "@fldKillFatScore", SqlDbType.SmallInt).Value = _
                     drRow("fldKillFatScore")

                    cmdInsert.Parameters.Add( _
                     "@fldOperatorCode", SqlDbType.SmallInt).Value = _
                     drRow("fldOperatorCode")

                    ' The export flag is sent as the row holds it: a Boolean column gives 0 or 1,
                    ' and DBNull gives NULL.
                    cmdInsert.Parameters.Add( _
                     "@fldKillNLISExported", SqlDbType.Bit).Value = _
                     drRow("fldKillNLISExported")


                    cmdInsert.Parameters.Add( _
                     "@fldRFID", SqlDbType.VarChar).Value = _
                     drRow("fldRFID")

                    ' The grade code is read straight from the row with no If expression, because
                    ' an empty value in a DataRow is already DBNull rather than Nothing.
                    cmdInsert.Parameters.Add( _
                     "@fldGradeCode", SqlDbType.VarChar).Value = _
                     drRow("fldGradeCode")


                    cmdInsert.Parameters.Add( _
                     "@fldBruiseRight", SqlDbType.VarChar).Value = _
                     drRow("fldBruiseRight")

                    cmdInsert.Parameters.Add( _
                     "@fldBruiseLeft", SqlDbType.VarChar).Value = _
                     drRow("fldBruiseLeft")


                    ' The body number is read from the row and goes to Int. A DBNull in the row
                    ' stores NULL, and a 0 stores 0.
                    cmdInsert.Parameters.Add( _
                     "@fldBodyNo", SqlDbType.Int).Value = _
                     drRow("fldBodyNo")


                    cmdInsert.Parameters.Add( _
                     "@fldMSAOSS", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAOSS")


                    cmdInsert.Parameters.Add( _
                     "@fldMSAFatDist", SqlDbType.Bit).Value = _
                     drRow("fldMSAFatDist")


                    cmdInsert.Parameters.Add( _
                     "@fldMSAHumpHeight", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAHumpHeight")

                    cmdInsert.Parameters.Add( _
                     "@fldMSADNABarcode", SqlDbType.VarChar).Value = _
                     drRow("fldMSADNABarcode")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAMeatColour", SqlDbType.VarChar).Value = _
                     drRow("fldMSAMeatColour")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAPHU", SqlDbType.Money).Value = _
                     drRow("fldMSAPHU")


                    cmdInsert.Parameters.Add( _
                     "@fldMSAAUSMB", SqlDbType.Money).Value = _
                     drRow("fldMSAAUSMB")


                    ' MSAMB goes to Int from the row, so a whole number is expected there, as in
                    ' InsertAutoKeys.
                    cmdInsert.Parameters.Add( _
                     "@fldMSAMB", SqlDbType.Int).Value = _
                     drRow("fldMSAMB")


                    cmdInsert.Parameters.Add( _
                     "@fldKillTrim", SqlDbType.Int).Value = _
                     drRow("fldKillTrim")


                    cmdInsert.Parameters.Add( _
                     "@fldKillDentition", SqlDbType.Int).Value = _
                     drRow("fldKillDentition")


                    ' The kill note is NVarChar here too, so Unicode text in the row's note is
                    ' kept. Its size is taken from the text's length, because no Size is set.
                    cmdInsert.Parameters.Add( _
                     "@fldKillNote", SqlDbType.NVarChar).Value = _
                     drRow("fldKillNote")


                    cmdInsert.Parameters.Add( _
                     "@fldPriceAdjust", SqlDbType.Money).Value = _
                     drRow("fldPriceAdjust")


                    cmdInsert.Parameters.Add( _
                     "@fldMuscleScore", SqlDbType.VarChar).Value = _
                     drRow("fldMuscleScore")


                    ' The lot ID goes to BigInt from the row. An Int32 or Int64 column fits, and
                    ' DBNull gives NULL.
                    cmdInsert.Parameters.Add( _
                     "@fldLotID", SqlDbType.BigInt).Value = _
                     drRow("fldLotID")


                    cmdInsert.Parameters.Add( _
                     "@fldKillRightSideWeight", SqlDbType.Money).Value = _
                     drRow("fldKillRightSideWeight")


                    cmdInsert.Parameters.Add( _
                     "@fldKillLeftSideWeight", SqlDbType.Money).Value = _
                     drRow("fldKillLeftSideWeight")


                    cmdInsert.Parameters.Add( _
                     "@fldMSABoningGroup", SqlDbType.VarChar).Value = _
                     drRow("fldMSABoningGroup")

                    cmdInsert.Parameters.Add( _
                     "@fldEarTag", SqlDbType.VarChar).Value = _
                     drRow("fldEarTag")

                    cmdInsert.Parameters.Add( _
                     "@fldKillNLISUploadNo", SqlDbType.VarChar).Value = _
                     drRow("fldKillNLISUploadNo")

                    cmdInsert.Parameters.Add( _
                     "@fldKillLeftCondemedReason", SqlDbType.VarChar).Value = _
                     drRow("fldKillLeftCondemedReason")

                    cmdInsert.Parameters.Add( _
                     "@fldKillLeftCondemed", SqlDbType.VarChar).Value = _
                     drRow("fldKillLeftCondemed")

                    cmdInsert.Parameters.Add( _
                     "@fldKillRightCondemedReason", SqlDbType.VarChar).Value = _
                     drRow("fldKillRightCondemedReason")

                    cmdInsert.Parameters.Add( _
                     "@fldKillRightCondemed", SqlDbType.VarChar).Value = _
                     drRow("fldKillRightCondemed")

                    cmdInsert.Parameters.Add( _
                     "@fldKillTailtag", SqlDbType.VarChar).Value = _
                     drRow("fldKillTailtag")

                    cmdInsert.Parameters.Add( _
                     "@fldKillTareWeight", SqlDbType.Money).Value = _
                     drRow("fldKillTareWeight")

                    ' The data-modified flag is sent as held in the row. The method does not
                    ' change it, and it does not write anything back to the row.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDataModified", SqlDbType.Bit).Value = _
                     drRow("fldKillDataModified")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAGradeCode", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAGradeCode")

                    cmdInsert.Parameters.Add( _
                     "@fldMSARib", SqlDbType.SmallInt).Value = _
                     drRow("fldMSARib")

                    cmdInsert.Parameters.Add( _
                     "@fldMSARibFat", SqlDbType.SmallInt).Value = _
                     drRow("fldMSARibFat")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAEMA", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAEMA")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAFatColour", SqlDbType.SmallInt).Value = _
                     drRow("fldMSAFatColour")

                    ' The loin temperature is converted to money at execution, as in the other
                    ' three methods.
                    cmdInsert.Parameters.Add( _
                     "@fldMSALoinTemp", SqlDbType.Money).Value = _
                     drRow("fldMSALoinTemp")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAGrader", SqlDbType.VarChar).Value = _
                     drRow("fldMSAGrader")

                    cmdInsert.Parameters.Add( _
                     "@fldKillSex", SqlDbType.VarChar).Value = _
                     drRow("fldKillSex")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAChainNo", SqlDbType.Int).Value = _
                     drRow("fldMSAChainNo")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAHidePullerDamage", SqlDbType.Int).Value = _
                     drRow("fldMSAHidePullerDamage")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAFailMisc", SqlDbType.Int).Value = _
                     drRow("fldMSAFailMisc")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAButtShape", SqlDbType.VarChar).Value = _
                     drRow("fldMSAButtShape")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAWeightClass", SqlDbType.Int).Value = _
                     drRow("fldMSAWeightClass")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAIndex", SqlDbType.Int).Value = _
                     drRow("fldMSAIndex")

                    cmdInsert.Parameters.Add( _
                     "@fldMSAFatClass", SqlDbType.VarChar).Value = _
                     drRow("fldMSAFatClass")

                    cmdInsert.Parameters.Add( _
                     "@fldKillDamageNote", SqlDbType.VarChar).Value = _
                     drRow("fldKillDamageNote")

                    ' The destination ID goes to BigInt from the row, without any check that it
                    ' exists.
                    cmdInsert.Parameters.Add( _
                     "@fldKillDestinationID", SqlDbType.BigInt).Value = _
                     drRow("fldKillDestinationID")

                    cmdInsert.Parameters.Add( _
                     "@fldKillLiveWgt", SqlDbType.Decimal).Value = _
                     drRow("fldKillLiveWgt")

                    ' Column names without "fld", as in InsertAutoKeys.
                    cmdInsert.Parameters.Add( _
                     "@KillRFIDRight", SqlDbType.NVarChar).Value = _
                     drRow("KillRFIDRight")

                    ' With no identity read after it, this method runs a single command. If the
                    ' INSERT succeeds, the number stored in KILL is exactly the fldKillNumber the
                    ' row held: 1042 in the row gives 1042 in the table.
                    cmdInsert.Parameters.Add( _
                     "@KillRFIDLeft", SqlDbType.NVarChar).Value = _
                     drRow("KillRFIDLeft")
                    ' Execute the command.
                    cmdInsert.ExecuteNonQuery()
                End Using ' cmdInsert

            Catch excError As Exception

                ' This message prefix is the same one both Insert overloads use, so the log text
                ' alone cannot tell which of the three raised it. The original error is kept as
                ' InnerException.
                Throw New ApplicationException( _
                    "clsPCSKILL.Insert: Error inserting record to table " & _
                    """KILL"": " & excError.Message, excError)

            End Try

        End Sub
#End Region

End Class
