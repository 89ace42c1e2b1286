''' <summary>
''' Grades carcasses under the MSA21 scheme against the local database reached through
''' SQLCEReturnDataSet and SQLCEExecuteSQLStatement, and holds the results in module-wide state.
''' Small helpers store and fetch lot, kill, producer, operator and config values. Each falls back
''' to a default (0, False, empty text, Nothing or a fixed date) when no row matches or anything
''' throws. MSAGrade reads a saved kill's carcass and lot values; MSAGradeBasedOnValues takes them
''' as arguments. Both fill the shared MSACutScores, pick a boning group through
''' CalculateBoningGroup and CheckMuscleGrade, and publish the scores in htMuscleScores, so two
''' grading runs must not overlap.
''' </summary>
Module mdlMSA
    ''' <summary>
    ''' Muscle scores from the last grading run, keyed by cut code plus a column suffix. Each run
    ''' that gets as far as ConvertMuscleScoreToHashTable replaces the whole table. Only
    ''' MSAGradeBasedOnValues adds a BoningGroup entry.
    ''' </summary>
    Public htMuscleScores As Hashtable
    Public strUserPromptTitle As String
    Public strUserPromptMessage As String
    Public intUserPromptReturnForm As Integer
    Public strCurrentGrade As String
    Public htAppConfig As Hashtable
    Public intCurrentUser As Integer
    Public strDeliveryID As Int64
    Public lngSelectCustomerID As Int64
    Public strSelectCustomerName As String
    Public strTruckRego As String
    Public strDeliveryNote As String
    ''' <summary>
    ''' One score per base column and per cut. The first index runs 0 to 5 in the order GRL, RST,
    ''' SFR, TSL, SCT, CRN. The second index runs 0 to 39 in MSAMUSCLE index order. VB bounds are
    ''' inclusive, so the array is 7 by 41, but only that 6 by 40 region is ever written or read.
    ''' Its contents always belong to the most recent grading run.
    ''' </summary>
    Public MSACutScores(6, 40) As Single

    ''' <summary>
    ''' Returns True only when three things hold. A GradeData row for this kill number joins to a
    ''' lot, that lot has all six MSA21 columns filled, and VerifyLotDataForCarcassLotData accepts
    ''' the lot row. A missing kill, a lot with any of those columns null, or an exception all leave
    ''' the result False.
    ''' </summary>
    Public Function VerifyLotDataForCarcass(ByVal lngKillNumber As Long) As Boolean

        ' Checks all lots for carcasses are populated with the data required to calculate grading in MSA21 scheme 
        ' Traps against old lots migrated to the new unit that have null values for the MSA21 specific fields.

        Try

            VerifyLotDataForCarcass = False

            Dim dsLotInfo As DataSet
            Dim strSQLRequest As String

            ' The INNER JOIN plus the six IS NOT NULL tests do the whole check in SQL. A row comes
            ' back only for a complete lot, so the row count alone answers the question. The kill
            ' number is concatenated in as a bare number.
            strSQLRequest = "SELECT LOT.* FROM GradeData INNER JOIN LOT ON GradeData.fldLotID = LOT.fldLotID " & _
                "WHERE (GradeData.fldKillNumber = " & lngKillNumber & ")" & _
                    " AND (LOT.fldMSASaleyard IS NOT NULL)" & _
                    " AND (LOT.fldMSABreedPerc IS NOT NULL)" & _
                    " AND (LOT.fldMSAHGPStatus IS NOT NULL)" & _
                    " AND (LOT.fldMSARinseFlush IS NOT NULL)" & _
                    " AND (LOT.fldMSAMilkFedVealer IS NOT NULL)" & _
                    " AND (LOT.fldMSAHungMethod IS NOT NULL)"

            dsLotInfo = SQLCEReturnDataSet(strSQLRequest)

            If dsLotInfo.Tables(0).Rows.Count > 0 Then
                ' Only the first row is passed on. If several GradeData rows share the kill
                ' number, every returned row already belongs to a lot that passed the null
                ' filters.
                If VerifyLotDataForCarcassLotData(dsLotInfo.Tables(0).Rows(0)) Then
                    VerifyLotDataForCarcass = True
                End If
            End If

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    Public Function VerifyLotDataForCarcassLotData(ByVal drLotData As DataRow) As Boolean

        'Checks if carcass lot values are populated for MSA21 grading requirements returning FALSE if they are not all present

        Try
            VerifyLotDataForCarcassLotData = True

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Writes the six lot columns that VerifyLotDataForCarcass tests and MSAGrade reads. Booleans
    ''' are stored as 1 or 0, which matches the "= 0" tests MSAGrade uses to turn them back into n
    ''' or y. The hang method is escaped and quoted, and must be AT, TC, TS, TL or TX for MSAGrade
    ''' to use it. True means the statement ran without throwing; an exception leaves the Boolean
    ''' default False.
    ''' </summary>
    Public Function UpdaeLotMSAData(ByVal lngLotID As Int64, ByVal blnSaleyard As Boolean, ByVal intBreedPerc As Integer, ByVal blnHGPStatus As Boolean, ByVal blnRinseFlush As Boolean, ByVal blnMilkFedVealer As Boolean, ByVal strHungMethod As String) As Boolean

        ' Updates the LOT record with the MSA21 relevant fields.

        Try

            Dim strSQL As String

            strSQL = "UPDATE [LOT] SET " & _
                    "fldMSASaleyard = " & IIf(blnSaleyard = True, 1, 0) & ", " & _
                    "fldMSABreedPerc = " & intBreedPerc & ", " & _
                    "fldMSAHGPStatus = " & IIf(blnHGPStatus = True, 1, 0) & ", " & _
                    "fldMSARinseFlush = " & IIf(blnRinseFlush = True, 1, 0) & ", " & _
                    "fldMSAMilkFedVealer = " & IIf(blnMilkFedVealer = True, 1, 0) & ", " & _
                    "fldMSAHungMethod = '" & mdlGeneralSQLCE.SqlEscapeString(strHungMethod) & "' " & _
                    "WHERE ([Lot].fldLotID = " & lngLotID & ")"

            SQLCEExecuteSQLStatement(strSQL, strConnectionString)
            UpdaeLotMSAData = True

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Stores a carcass's measurements on every GradeData row with this kill number. MSAGrade later
    ''' reads OSS, MB, rib fat, pH, loin temperature and hump height from these columns. The kill
    ''' number must already exist on GradeData, because the WHERE clause matches on it and an UPDATE
    ''' that matches nothing changes no rows. Returns True when no exception is thrown.
    ''' </summary>
    Public Function UpdateKillMSAData(ByVal lngKillNumber As Int64, _
                                      ByVal lngDNABarcode As Int64, _
                                      ByVal sngLoinTemp As Single, _
                                      ByVal intOss As Integer, _
                                      ByVal intEMA As Integer, _
                                      ByVal blnFatDist As Boolean, _
                                      ByVal intHumpHeight As Integer, _
                                      ByVal strMeatColour As String, _
                                      ByVal intFatColour As Integer, _
                                      ByVal sngPHU As Single, _
                                      ByVal intAUSSMB As Integer, _
                                      ByVal intMB As Integer, _
                                      ByVal intRibFat As Integer, _
                                      ByVal intRib As Integer, _
                                      ByVal intGradeCode As Integer) As Boolean

        ' Updates the MSA21 data regarding a carcass after killnumber is assigned - DNABarcode and loin temp are required to run the grading

        Try

            Dim strSQL As String

            ' Numbers are concatenated using VB's default string conversion, and blnFatDist
            ' becomes 1 or 0. intFatColour is turned into text and quoted, so fldMSAFatColour
            ' receives a string even though the argument is an Integer. Meat colour goes through
            ' SqlEscapeString before quoting.
            strSQL = "UPDATE GradeData SET " & _
                    "fldMSADNABarcode = " & lngDNABarcode & ", " & _
                    "fldMSALoinTemp = " & sngLoinTemp & ", " & _
                    "fldMSAOSS = " & intOss & ", " & _
                    "fldMSAEMA = " & intEMA & ", " & _
                    "fldMSAFatDist = " & IIf(blnFatDist = True, 1, 0) & ", " & _
                    "fldMSAHumpHeight = " & intHumpHeight & ", " & _
                    "fldMSAMeatColour = '" & mdlGeneralSQLCE.SqlEscapeString(strMeatColour) & "', " & _
                    "fldMSAFatColour = '" & mdlGeneralSQLCE.SqlEscapeString(CStr(intFatColour)) & "', " & _
                    "fldMSAPHU = " & sngPHU & ", " & _
                    "fldMSAAUSMB = " & intAUSSMB & ", " & _
                    "fldMSAMB = " & intMB & ", " & _
                    "fldMSARibFat = " & intRibFat & ", " & _
                    "fldMSARib = " & intRib & ", " & _
                    "fldMSAGradeCode = " & intGradeCode & " " & _
                    "WHERE (GradeData.fldKillNumber = " & lngKillNumber & ")"

            SQLCEExecuteSQLStatement(strSQL, strConnectionString)
            UpdateKillMSAData = True

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when no GradeData row matches, when fldLotID is null, or when the lookup throws.
    ''' Callers should therefore treat 0 as not found. The getters below follow the same pattern
    ''' with their own fallback values.
    ''' </summary>
    Public Function GetKillLotID(ByVal lngKillNumber As Int64) As Int64

        ' Gets the lotID of the selected kill number

        Try

            GetKillLotID = 0

            Dim dsKillInfo As DataSet
            Dim strSQLRequest As String

            strSQLRequest = "SELECT fldLotID FROM GradeData WHERE (GradeData.fldKillNumber = " & lngKillNumber & ")"
            dsKillInfo = SQLCEReturnDataSet(strSQLRequest)

            If dsKillInfo.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsKillInfo.Tables(0).Rows(0)(0)) Then
                    ' Only the first column of the first row is read, and the Object is converted
                    ' implicitly to the Int64 return type.
                    GetKillLotID = dsKillInfo.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    Public Function GetKillGradeCode(ByVal lngKillNumber As Int64) As Integer

        ' Gets the MSA21 grading code for the selected kill number from the database

        Try
            ' Yields the value UpdateKillMSAData stored from intGradeCode. It yields 0 when the
            ' kill is missing, the column is null, or the query fails.
            GetKillGradeCode = 0

            Dim dsLotInfo As DataSet
            Dim strSQLRequest As String

            strSQLRequest = "SELECT fldMSAGradeCode FROM GradeData WHERE (GradeData.fldKillNumber = " & lngKillNumber & ")"
            dsLotInfo = SQLCEReturnDataSet(strSQLRequest)

            If dsLotInfo.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsLotInfo.Tables(0).Rows(0)(0)) Then
                    GetKillGradeCode = dsLotInfo.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    Public Function GetKillDate(ByVal lngKillNumber As Int64) As Date

        ' Gets the carcase kill date for the given kill ID

        Try
            ' #1/1/2000# is returned when no row matches, fldKillDate is null, or the lookup
            ' throws. Callers can compare against it to tell that no date was found.
            GetKillDate = #1/1/2000#

            Dim dsKillInfo As DataSet
            Dim strSQLRequest As String

            strSQLRequest = "SELECT fldKillDate FROM GradeData WHERE (GradeData.fldKillNumber = " & lngKillNumber & ")"
            dsKillInfo = SQLCEReturnDataSet(strSQLRequest)

            If dsKillInfo.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsKillInfo.Tables(0).Rows(0)(0)) Then
                    GetKillDate = dsKillInfo.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    Public Function GetApplicationConfigHashTable() As Hashtable

        ' Retrieves the app config values from the CONFIG table

        Try

            ' Nothing comes back if the CONFIG query fails or if ConvertDataTableToHashTable
            ' fails. The empty catch adds no other handling.
            GetApplicationConfigHashTable = Nothing

            Dim dsAppConfig As New DataSet
            Dim strSQLRequest As String

            ' The aliases Key and Value are needed because ConvertDataTableToHashTable reads the
            ' columns by exactly those names.
            strSQLRequest = "SELECT fldConfigKey AS [Key], fldConfigValue AS Value FROM CONFIG"

            dsAppConfig = SQLCEReturnDataSet(strSQLRequest)

            GetApplicationConfigHashTable = ConvertDataTableToHashTable(dsAppConfig.Tables(0))

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds a Hashtable from any DataTable that has Key and Value columns. Hashtable.Add throws
    ''' on a repeated or null key, and the catch then returns Nothing instead of a partial table.
    ''' One duplicate key therefore empties the whole result.
    ''' </summary>
    Public Function ConvertDataTableToHashTable(ByVal dt As DataTable) As Hashtable

        ' Converts the app config values to hashtable for storing 

        Try

            ConvertDataTableToHashTable = Nothing

            Dim hshFinalHT As New Hashtable

            For Each dr As DataRow In dt.Rows

                hshFinalHT.Add(dr("Key"), dr("Value"))

            Next

            ConvertDataTableToHashTable = hshFinalHT

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function
    Public Function GetProducerMSALicenseNo(ByVal lngProducerID As Int64) As Integer

        ' Gets the licence number for a given producer.

        Try

            ' Falls back to 0 on no row, a null column, or any error. A stored value that cannot
            ' convert to Integer also throws in the implicit conversion and ends at 0.
            GetProducerMSALicenseNo = 0

            Dim dsProducerInfo As DataSet
            Dim strSQLRequest As String

            strSQLRequest = "SELECT  PRODUCER.fldProducerMSALicenseNumber FROM PRODUCER WHERE (fldProducerID = " & lngProducerID & ")"
            dsProducerInfo = SQLCEReturnDataSet(strSQLRequest)

            If dsProducerInfo.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsProducerInfo.Tables(0).Rows(0)(0)) Then
                    GetProducerMSALicenseNo = dsProducerInfo.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    Public Function GetMSAGraderCode(ByVal intOperatorCode As Integer) As String

        ' Gets the muscling grader's MSA licence code (varchar type) from the DB

        Dim dsUserInfo As DataSet
        ' Unlike the getters above, the result variable is declared outside the Try and returned
        ' after it. Any failure therefore yields the empty string it starts with.
        Dim strMSAGraderCode As String = ""
        Dim strSQLRequest As String

        Try

            strMSAGraderCode = ""

            strSQLRequest = "SELECT fldOperatorMSAGraderCode FROM OPERATOR WHERE (fldOperatorCode = " & intOperatorCode & ")"
            dsUserInfo = SQLCEReturnDataSet(strSQLRequest)

            If dsUserInfo.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsUserInfo.Tables(0).Rows(0)(0)) Then
                    strMSAGraderCode = dsUserInfo.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try

        Return strMSAGraderCode

    End Function
    Public Function GetLotProducerID(ByVal lngLotID As Int64) As Int64

        ' gets the producerID for the lot on which a grade is being performed

        Try

            ' 0 means not found, null or failed. Chained after GetKillLotID, this goes from kill
            ' number to lot to producer, whose ID GetProducerMSALicenseNo takes.
            GetLotProducerID = 0

            Dim dsLotInfo As DataSet
            Dim strSQLRequest As String

            strSQLRequest = "SELECT LOT.fldProducerID FROM LOT WHERE (fldLotID = " & lngLotID & ")"
            dsLotInfo = SQLCEReturnDataSet(strSQLRequest)

            If dsLotInfo.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsLotInfo.Tables(0).Rows(0)(0)) Then
                    GetLotProducerID = dsLotInfo.Tables(0).Rows(0)(0)
                End If
            End If

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Zeros the 6 by 40 region of MSACutScores that grading writes. Both grading functions call it
    ''' first because the scoring loop leaves some cells unwritten: cuts with no base value for a
    ''' column, and cuts that stay below 45.49. Those cells must read as 0, not as the previous
    ''' carcass's score.
    ''' </summary>
    Private Sub ClearMSACutScores()

        Try

            Dim row As Integer
            Dim col As Integer

            For col = 1 To 40
                For row = 1 To 6
                    MSACutScores(row - 1, col - 1) = 0
                Next row
            Next col

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Sub

    ''' <summary>
    ''' Grades one saved kill and returns the first boning group from CalculateBoningGroup whose
    ''' thresholds all 40 cuts meet. It loads the coefficient tables, reads the kill's carcass and
    ''' lot values, and builds a base score per cut. It then expands that into per-column scores in
    ''' MSACutScores and replaces htMuscleScores with them. Returns 0 when no group fits or when
    ''' anything throws, such as a kill with no joined GradeData, GRADE and LOT row.
    ''' </summary>
    Function MSAGrade(ByVal lngKillNumber As Int64) As Integer

        ' MSA Boning standard sheet is queried - the boning group is returned for the carcase.
        ' Carcase and lot values are read for the given kill number.
        ' Calls: CalculateBoningGroup, ConvertMuscleScoreToHashTable

        Dim Top As Integer
        Dim intHang As Integer
        Dim Mid As Integer
        Dim dblTarget As Single
        Dim dblDay As Single
        Dim dblOSSC As Single

        Try

            Dim blnMSAShortForm As Boolean
            Dim blnCutback As Boolean
            Dim dsAdjDays As DataSet
            Dim intRowCount As Integer
            Dim i, intCuts, intMuscle, intCut As Integer
            Dim lngRecNo As Long
            Dim strSQL As String
            Dim strBoningGroup As String

            Dim dblmyCMRD, dblRecnoF, dbl6UOSS, dbl6OSS As Single
            Dim cutBaseScore As Single
            Dim dbl6Effect As Single
            Dim dblHgpcY, dblMBAdjtmp1, dblMBAdjtmp2 As Single
            Dim dblMbOssB, dblmbOSSA As Single
            Dim dblYADJ, dblMRSQR, dblScore As Single
            Dim dblMBYadj As Single
            Dim dblCalcF, gradeAtline1 As Single
            Dim dblHalo As Single
            Dim dblMaxF, dblCMRD As Single

            Dim varKillNumber, varMSANo, varDaysAged, varEpbi, varHang, varHGP, varHSCW, varHump, varKillDate As Object
            Dim varMFV, varRibFat, varRinseFlush, varSaleYard, varSex, varUmb, varUoss, varUpH, varUtemp As Object

            ' The short-form and cutback flags are fixed at False here, so the two adjustment
            ' blocks further down do not run in this path.
            blnMSAShortForm = False
            blnCutback = False
            intCuts = 0
            intMuscle = 0

            ' VB array bounds are inclusive, so each (40) array has 41 slots. Only indices 0 to 39
            ' are filled, one per MSAMUSCLE row.
            Dim strCutName(40) As String
            Dim BoningMatrix(5, 40) As Single
            Dim BoningMatrixAge(5, 40) As Single
            Dim dblEPBIY(40) As Single
            Dim dblUOSSY(40) As Single
            Dim dblUMBY(40) As Single
            Dim dblSEXYF(40) As Single
            Dim dblMFVY(40) As Single
            Dim dblHGPCN(40) As Single
            Dim dblUOSSTable(2, 51) As Single
            Dim boneLevel(6) As String
            Dim dblBase(6, 40) As Single
            Dim dblADJVAL(60) As Single
            Dim dblMuscleScore(40) As Single
            Dim dblInterceptY(40) As Single
            Dim dblSlopeY(40) As Single

            ClearMSACutScores()

            'get muscle data from DB

            strSQL = "SELECT MSAMUSCLE.* FROM MSAMUSCLE ORDER BY fldMSAMuscleIndex"
            ' The muscle table must hold at least 40 rows. Rows 0 to 39 are read by position after
            ' ORDER BY fldMSAMuscleIndex, so that index order decides which cut each array slot
            ' stands for. Fewer rows make the read throw, and the grade falls to 0.
            dsAdjDays = SQLCEReturnDataSet(strSQL)

            For lngRecNo = 1 To 40

                ' Per cut, five hang-method coefficients go into BoningMatrix and five matching
                ' ageing coefficients into BoningMatrixAge. Their rows 0 to 4 are in the order AT,
                ' TC, TS, TL, TX, which is the order intHang selects from later.
                BoningMatrix(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleATH")
                BoningMatrix(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTCH")
                BoningMatrix(2, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTSH")
                BoningMatrix(3, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTLH")
                BoningMatrix(4, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTXH")

                BoningMatrixAge(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleATA")
                BoningMatrixAge(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTCA")
                BoningMatrixAge(2, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTSA")
                BoningMatrixAge(3, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTLA")
                BoningMatrixAge(4, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTXA")

                strCutName(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleCode")
                ' Per-cut coefficients for EPBI, ossification, marbling, female sex, milk-fed
                ' vealer and HGP. Each is multiplied into that cut's score below.
                dblEPBIY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleEPBI")
                dblUOSSY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleUOSS")
                dblUMBY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleUMB")
                dblSEXYF(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleSEX")
                dblMFVY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleMFV")
                dblHGPCN(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleHGPC")

                ' Base value per cut for each of the six columns. A value of 0 or less means the
                ' cut is not scored for that column, and its MSACutScores cell stays 0.
                dblBase(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseGRL")
                dblBase(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseRST")
                dblBase(2, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseSFR")
                dblBase(3, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseTSL")
                dblBase(4, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseSCT")
                dblBase(5, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseCRN")

            Next lngRecNo

            strSQL = "SELECT MSAUOSS.* FROM MSAUOSS"
            dsAdjDays = SQLCEReturnDataSet(strSQL)
            ' Maps an exact ossification reading (fldMSAUOSS) to the coefficient later held in
            ' dblOSSC. At least 51 rows must exist; they are read by position with no ORDER BY.
            For lngRecNo = 1 To 51
                dblUOSSTable(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAUOSS")
                dblUOSSTable(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAOSSC")
            Next lngRecNo

            strSQL = "SELECT MSAADJDAYS.* FROM MSAADJDAYS"
            dsAdjDays = SQLCEReturnDataSet(strSQL)
            ' Sixty adjustment values are read by position. In the day search below, entry d-1 is
            ' used when dblDay is d, and entries 4 and 59 serve as fixed reference points for the
            ' Top and Mid grades.
            For lngRecNo = 1 To 60
                dblADJVAL(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAAdjValue")
            Next lngRecNo

            'scoring order of the base columns

            boneLevel(0) = "GRL"
            boneLevel(1) = "RST"
            boneLevel(2) = "SFR"
            boneLevel(3) = "TSL"
            boneLevel(4) = "SCT"
            boneLevel(5) = "CRN"

            'BoningMatrix(,) BoningTypeIndex BoningCode
            '     1           ATH/ATA      AT
            '     2           TCH/TCA      TC
            '     3           TSH/TSA      TS
            '     4           TLH/TLA      TL
            '     5           TXH/TXA      TX

            dblCMRD = 0

            'carcase and lot data for the kill number
            strSQL = "SELECT GradeData.*, LOT.fldLotNumber, LOT.fldMSANo, LOT.fldMSABreedPerc, LOT.fldMSAHGPStatus, LOT.fldMSARinseFlush, LOT.fldMSAMilkFedVealer, LOT.fldMSAHungMethod, LOT.fldMSASaleyard, GRADE.fldSexCode " & _
                     "FROM GRADE INNER JOIN GradeData ON GRADE.fldGradeCode = GradeData.fldGradeCode INNER JOIN LOT ON GradeData.fldLotID = LOT.fldLotID " & _
                     "WHERE (GradeData.fldKillNumber = " & lngKillNumber & ")"
            ' The GRADE join supplies the sex code and the LOT join supplies the lot flags. A kill
            ' whose grade code or lot ID has no match therefore returns no rows at all.
            dsAdjDays = SQLCEReturnDataSet(strSQL)
            intRowCount = dsAdjDays.Tables(0).Rows.Count

            ' Values come from the last returned row. With zero rows, intRowCount - 1 is -1, the
            ' row access throws, and the catch leaves the result at 0.
            varKillDate = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldKillDate")
            varKillNumber = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldKillNumber")
            varMSANo = "?"
            varEpbi = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSABreedPerc")
            varSex = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldSexCode")
            ' Lot flags stored as 1 or 0 by UpdaeLotMSAData become "y" or "n" here. Every later
            ' test upper-cases them before comparing to Y or N.
            varHGP = IIf(dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSAHGPStatus") = 0, "n", "y")
            varMFV = IIf(dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSAMilkFedVealer") = 0, "n", "y")
            varSaleYard = IIf(dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSASaleyard") = 0, "n", "y")
            varRinseFlush = IIf(dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSARinseFlush") = 0, "n", "y")
            varHSCW = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldKillWeight")
            varHang = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSAHungMethod")
            varHump = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSAHumpHeight")
            varUoss = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSAOSS")
            varUmb = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSAMB")
            varRibFat = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSARibFat")
            varUpH = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSAPHU")
            varUtemp = dsAdjDays.Tables(0).Rows(intRowCount - 1)("fldMSALoinTemp")
            ' Days aged is fixed at 5 in this path.
            varDaysAged = 5

            If blnMSAShortForm Then
                varUoss = varUoss + 10
                varUpH = 5.69
                varUtemp = 7
                varUmb = 100
            End If

            ' When enabled, rib fat under 5 becomes 0, and larger values go through a sex-specific
            ' line clamped at 0. For a male with rib fat 10 and HSCW 300, -1.7 + 4 + 3 gives 5.3.
            If blnCutback Then
                If varRibFat < 5 Then
                    varRibFat = 0
                Else
                    If UCase(CStr(varSex)) = "M" Then
                        If (-1.7 + 0.4 * varRibFat + 0.01 * varHSCW) > 0 Then
                            varRibFat = -1.7 + 0.4 * varRibFat + 0.01 * varHSCW
                        Else
                            varRibFat = 0
                        End If
                    Else
                        If (-4.3 + 0.4 * varRibFat + 0.03 * varHSCW) > 0 Then
                            varRibFat = -4.3 + 0.4 * varRibFat + 0.03 * varHSCW
                        Else
                            varRibFat = 0
                        End If
                    End If
                End If
            End If

            dbl6OSS = 0

            ' An EPBI of X is marked with 110, which only selects the doubled multiplier below. A
            ' numeric EPBI of exactly 110 takes the same branch.
            If UCase(CStr(varEpbi)) = "X" Then
                dbl6OSS = 110
            Else
                dbl6OSS = CSng(varEpbi)
            End If

            ' Computes hump height over 10, less HSCW over 100, less 4. With hump 80 and HSCW 250
            ' this is 8 - 2.5 - 4 = 1.5. That gives dbl6OSS 30 for EPBI X or 15 otherwise, which
            ' is then clamped to the range 0 to 100.
            dblMbOssB = varHump / 10
            dblmbOSSA = (dblMbOssB - (varHSCW / 100)) - 4
            If dbl6OSS = 110 Then
                dbl6OSS = dblmbOSSA * 20
            Else
                dbl6OSS = dblmbOSSA * 10
            End If

            If dbl6OSS > 100 Then dbl6OSS = 100
            If dbl6OSS < 0 Then dbl6OSS = 0

            ' For a numeric EPBI, dblmyCMRD is the larger of the EPBI and the hump-derived value;
            ' EPBI 25 against dbl6OSS 15 gives 25. For X, only the hump-derived value counts.
            If UCase(CStr(varEpbi)) <> "X" Then
                If dbl6OSS < varEpbi Then
                    dblmyCMRD = CSng(varEpbi)
                Else
                    dblmyCMRD = dbl6OSS
                End If
            Else
                dblmyCMRD = dbl6OSS
            End If

            ' Only AT, TC, TS, TL and TX set intHang to 1 through 5. Any other code leaves it at
            ' 0, the later BoningMatrix(intHang - 1, ...) lookup throws, and the grade comes back
            ' 0.
            Select Case UCase(CStr(varHang))

                Case "AT"
                    intHang = 1
                Case "TC"
                    intHang = 2
                Case "TS"
                    intHang = 3
                Case "TL"
                    intHang = 4
                Case "TX"
                    intHang = 5

            End Select

            ' Rinse-and-flush carcasses use 97.5% of HSCW in the weight term, so 300 becomes
            ' 292.5.
            If UCase(CStr(varRinseFlush)) = "Y" Then
                dblRecnoF = varHSCW * 0.975
            Else
                dblRecnoF = CSng(varHSCW)
            End If

            ' The ossification reading must equal a table value exactly. The last matching row
            ' wins, and a reading not in the table leaves dblOSSC at its default 0.
            For i = 1 To 51
                If dblUOSSTable(0, i - 1) = varUoss Then dblOSSC = dblUOSSTable(1, i - 1)
            Next i

            ' Females get an extra term that shrinks with OSSC squared; OSSC 2 gives 0.3 - 0.028 =
            ' 0.272.
            If UCase(CStr(varSex)) = "F" Then
                dblMaxF = 0.3 - (0.007 * (dblOSSC ^ 2))
            Else
                dblMaxF = 0
            End If

            ' dblHalo centres the weight on 280, so a weight of 292.5 adds 12.5 times the
            ' OSSC-dependent slope. With OSSC 0 and weight 280, dblCalcF is just 3.2584 plus
            ' dblMaxF.
            dblHalo = dblRecnoF - 280
            dblCalcF = 3.2584 - (0.8358 * dblOSSC) + (0.06247 * (dblOSSC ^ 2)) - (0.00228 * (dblOSSC ^ 3)) + ((-0.000702 + (0.000912 * dblOSSC)) * dblHalo)
            dblCalcF = dblCalcF + dblMaxF

            'calculate Y = Temp effect
            dbl6UOSS = varUpH + (0.01 * (varUtemp - 7))

            'set HGPC flag
            If UCase(CStr(varHGP)) = "N" Then
                ' dbl6UOSS above adds 0.01 per degree of loin temperature over 7 to the pH.
                ' dbl6Effect scales each cut's HGPC coefficient in the intercept and slope below.
                ' dblHgpcY is 1 only for an HGP carcass.
                dblHgpcY = 0
                dbl6Effect = 0.01
            Else
                dblHgpcY = 1
                dbl6Effect = -0.06
            End If

            'set sale yards flag
            If UCase(CStr(varSaleYard)) = "Y" Then dblCMRD = dblCMRD - 5

            'rinse and flush effect
            If UCase(CStr(varRinseFlush)) = "Y" Then
                ' Rib fat enters through a power curve, and rinse-and-flush carcasses use one unit
                ' less. Rib fat 5 without rinse gives 5.5^0.1 of about 1.186, so 10.79 - 11.27 is
                ' about -0.48. With rinse, 4.5^0.1 is about 1.162, giving about -0.71.
                dblMRSQR = 10.79 - (13.37 / ((varRibFat - 1 + 0.5) ^ 0.1))
            Else
                dblMRSQR = 10.79 - (13.37 / ((varRibFat + 0.5) ^ 0.1))
            End If

            ' dblCMRD collects the carcass-wide terms: -5 for saleyard, this rib-fat term, the pH
            ' term below, and -4 for a female with OSS of 500 or more.
            dblCMRD = dblCMRD + dblMRSQR

            ' The pH penalty grows with distance from 5.5. pH 5.6 at 12 degrees gives 5.65, and
            ' 0.15^1.6 is about 0.048, so the penalty is about -0.24.
            dblYADJ = -5 * (Math.Abs(dbl6UOSS - 5.5) ^ 1.6)
            dblCMRD = dblCMRD + dblYADJ

            ' check for females with high ossification score
            If varUoss >= 500 And UCase(CStr(varSex)) = "F" Then dblCMRD = dblCMRD - 4

            ' *** CALCULATE CONTRIBUTION OF EACH MUSCLE
            For intCut = 1 To 40
                ' Each cut starts from the carcass-wide dblCMRD. It then adds its own sex, vealer,
                ' marbling, breed, hang and ossification terms.
                dblMuscleScore(intCut - 1) = dblCMRD

                If UCase(CStr(varSex)) = "F" Then dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + dblSEXYF(intCut - 1)

                'milk fed vealer flag
                If UCase(CStr(varMFV)) = "Y" Then dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + dblMFVY(intCut - 1)

                'marbling above 500 is compressed
                Dim dblUmbC As Double = varUmb
                ' Marbling above 500 is squeezed toward 600, so 600 reads as 600 - 100e^-1, about
                ' 563. The cut's marbling coefficient then multiplies the distance from 260, so
                ' marbling 300 adds 40 times dblUMBY.
                If dblUmbC > 500 Then dblUmbC = 600 - (100 * Math.Exp(-0.01 * (dblUmbC - 500)))
                dblMBYadj = dblUMBY(intCut - 1) * (dblUmbC - 260)
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + dblMBYadj

                ' The larger of EPBI and the hump value lowers the score in proportion to the
                ' cut's EPBI coefficient.
                cutBaseScore = -dblmyCMRD * dblEPBIY(intCut - 1)
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + cutBaseScore

                ' contribution of hang method
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + BoningMatrix(intHang - 1, intCut - 1)

                ' contribution of ossification
                gradeAtline1 = dblCalcF * dblUOSSY(intCut - 1)
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + gradeAtline1

                ' The last factor multiplies by 0 in tmp1 and by 1 in tmp2. So tmp1 = 1 +
                ' dbl6Effect*HGPC, and the slope is -0.07*dbl6Effect*HGPC*dblHgpcY*ATA. For a
                ' non-HGP carcass the slope is 0, and with HGPC 2 the intercept is 1.02. The ATA
                ' column (row 0) is used whatever the hang method.
                dblMBAdjtmp1 = 1 + (dbl6Effect * dblHGPCN(intCut - 1) * (1 - 0.07 * dblHgpcY * BoningMatrixAge(0, intCut - 1) * 0))
                dblMBAdjtmp2 = 1 + (dbl6Effect * dblHGPCN(intCut - 1) * (1 - 0.07 * dblHgpcY * BoningMatrixAge(0, intCut - 1) * 1))
                dblSlopeY(intCut - 1) = dblMBAdjtmp2 - dblMBAdjtmp1
                dblInterceptY(intCut - 1) = dblMBAdjtmp1
            Next intCut

            'score for the days aged
            For intCut = 1 To 40
                For intMuscle = 1 To 6
                    If dblBase(intMuscle - 1, intCut - 1) > 0 Then
                        dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(varDaysAged - 1) - 5))
                        dblScore = dblScore + dblMuscleScore(intCut - 1)
                        dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(varDaysAged - 1) - 5)
                    End If
                Next intMuscle
            Next intCut

            ' *** COMPUTE CUT SCORES ***
            For intCut = 1 To 40
                For intMuscle = 1 To 6
                    If dblBase(intMuscle - 1, intCut - 1) > 0 Then
                        ' Top grade takes the base times the HGP-adjusted factor at dblADJVAL(4) -
                        ' 10, plus the cut score and the hang-specific ageing term. Above 76.49
                        ' the cell is grade 5 outright and needs no day search.
                        dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(4) - 10))
                        dblScore = dblScore + dblMuscleScore(intCut - 1)
                        dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(4) - 10)

                        If dblScore > 76.49F Then
                            Top = 5
                            Mid = 5
                        Else
                            ' The 45.49 and 45.4998 tests together cover every remaining score, so
                            ' Top is set to 4, 3 or 2 here.
                            If dblScore > 63.49F Then
                                Top = 4
                            ElseIf dblScore > 45.49F Then
                                Top = 3
                            ElseIf dblScore < 45.4998F Then
                                Top = 2
                            End If

                            ' Mid grade uses the same formula at the last table entry,
                            ' dblADJVAL(59) - 5. dblTarget is set to the threshold of the grade
                            ' reached.
                            dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(59) - 5))
                            dblScore = dblScore + dblMuscleScore(intCut - 1)
                            dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(59) - 5)

                            If dblScore > 76.49F Then
                                Mid = 5
                                dblTarget = 76.49
                            ElseIf dblScore > 63.49F Then
                                Mid = 4
                                dblTarget = 63.49
                            ElseIf dblScore > 45.49F Then
                                Mid = 3
                                dblTarget = 45.49
                            ElseIf dblScore < 45.4998F Then
                                ' A cut that stays below 45.49 even at the last entry jumps to
                                ' SkipTmScales without writing. Its cell keeps the 0 from
                                ' ClearMSACutScores.
                                Mid = 2
                                GoTo SkipTmScales
                            End If

                            ' When the last entry lifts the cut above Top, dblDay walks down from
                            ' 60 until the score falls below dblTarget, then steps back one. It
                            ' ends on the lowest entry that still reaches Mid's threshold. If
                            ' every entry down to 1 reaches it, dblDay ends at 0.
                            If Mid > Top Then
                                dblDay = 60
                                Do
                                    dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(dblDay - 1) - 5))
                                    dblScore = dblScore + dblMuscleScore(intCut - 1)
                                    dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(dblDay - 1) - 5)
                                    If dblScore < dblTarget Then
                                        dblDay = dblDay + 1
                                        Exit Do
                                    End If
                                    dblDay = dblDay - 1
                                Loop While dblDay >= 1
                            End If
                        End If

                        ' Equal grades store Top * 100, such as 500. Otherwise the cell gets Mid *
                        ' 100 - dblDay - 1, with Mid 3 recoded to 1. Mid 4 found at day 18 stores
                        ' 400 - 18 - 1 = 381, and Mid 3 at day 18 stores 100 - 18 - 1 = 81.
                        ' CheckMuscleGrade compares these numbers against MSABONINGDATA
                        ' thresholds.
                        If Mid = Top Then
                            MSACutScores(intMuscle - 1, intCut - 1) = Top * 100
                        Else
                            If Mid = 3 Then Mid = 1
                            MSACutScores(intMuscle - 1, intCut - 1) = Mid * 100 - dblDay - 1
                        End If
                    End If
SkipTmScales:
                Next intMuscle
            Next intCut

            strBoningGroup = CStr(CalculateBoningGroup(MSACutScores, strCutName))

            'calculate boning group from muscle scores
            MSAGrade = CalculateBoningGroup(MSACutScores, strCutName)

            'update module for memory writing
            htMuscleScores = ConvertMuscleScoreToHashTable(MSACutScores, strCutName)

        Catch ex As Exception
            ' Any exception in the run lands here. MSAGrade then returns 0, and htMuscleScores
            ' keeps whatever it held before.
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Uses the same scoring as MSAGrade, but the carcass and lot values arrive as parameters, so
    ''' no GradeData or LOT row is needed. Flags are passed as letters, not the 1/0 stored in LOT,
    ''' and an HGP value other than N counts as HGP. The Object parameters are converted at run time
    ''' wherever arithmetic uses them. Returns htMuscleScores with an extra BoningGroup entry, or
    ''' Nothing when anything throws.
    ''' </summary>
    Function MSAGradeBasedOnValues(ByVal vEpbi As Object, ByVal vSex As Object, ByVal vHGP As Object, ByVal vMFV As Object, ByVal vSaleYard As Object, ByVal vRinseFlush As Object, _
    ByVal vHSCW As Object, ByVal vHang As Object, ByVal vHump As Object, ByVal vUoss As Object, ByVal vUmb As Object, ByVal vRibFat As Object, ByVal vUpH As Object, _
   ByVal vUtemp As Object, ByVal vDaysAged As Object) As Hashtable

        ' MSA Boning standard sheet is queried - the muscle scores and the boning group are returned.
        ' The method does not reference any form elements; all values are taken as parameters.
        ' Calls: CalculateBoningGroup, ConvertMuscleScoreToHashTable

        Dim Top As Integer
        Dim intHang As Integer
        Dim Mid As Integer
        Dim dblTarget As Single
        Dim dblDay As Single
        Dim dblOSSC As Single

        Try

            Dim blnMSAShortForm As Boolean
            Dim blnCutback As Boolean
            Dim dsAdjDays As DataSet
            Dim intRowCount As Integer
            Dim i, intCuts, intMuscle, intCut As Integer
            Dim lngRecNo As Long
            Dim strSQL As String
            Dim strBoningGroup As String

            Dim dblmyCMRD, dblRecnoF, dbl6UOSS, dbl6OSS As Single
            Dim cutBaseScore As Single
            Dim dbl6Effect As Single
            Dim dblHgpcY, dblMBAdjtmp1, dblMBAdjtmp2 As Single
            Dim dblMbOssB, dblmbOSSA As Single
            Dim dblYADJ, dblMRSQR, dblScore As Single
            Dim dblMBYadj As Single
            Dim dblCalcF, gradeAtline1 As Single
            Dim dblHalo As Single
            Dim dblMaxF, dblCMRD As Single

            blnMSAShortForm = False
            blnCutback = False
            intCuts = 0

            Dim strCutName(40) As String
            Dim BoningMatrix(5, 40) As Single
            Dim BoningMatrixAge(5, 40) As Single
            Dim dblEPBIY(40) As Single
            Dim dblUOSSY(40) As Single
            Dim dblUMBY(40) As Single
            Dim dblSEXYF(40) As Single
            Dim dblMFVY(40) As Single
            Dim dblHGPCN(40) As Single
            Dim dblUOSSTable(2, 51) As Single
            Dim boneLevel(6) As String
            Dim dblBase(6, 40) As Single
            Dim dblADJVAL(60) As Single
            Dim dblMuscleScore(40) As Single
            Dim dblInterceptY(40) As Single
            Dim dblSlopeY(40) As Single

            ' Shares MSACutScores with MSAGrade, so the two must not run at the same time on the
            ' same module state.
            ClearMSACutScores()

            'get muscle data from DB

            strSQL = "SELECT MSAMUSCLE.* FROM MSAMUSCLE ORDER BY fldMSAMuscleIndex"
            dsAdjDays = SQLCEReturnDataSet(strSQL)

            ' Coefficient loading is identical to MSAGrade and needs the same 40, 51 and 60 table
            ' rows.
            For lngRecNo = 1 To 40

                BoningMatrix(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleATH")
                BoningMatrix(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTCH")
                BoningMatrix(2, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTSH")
                BoningMatrix(3, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTLH")
                BoningMatrix(4, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTXH")

                BoningMatrixAge(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleATA")
                BoningMatrixAge(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTCA")
                BoningMatrixAge(2, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTSA")
                BoningMatrixAge(3, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTLA")
                BoningMatrixAge(4, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleTXA")

                strCutName(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleCode")
                dblEPBIY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleEPBI")
                dblUOSSY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleUOSS")
                dblUMBY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleUMB")
                dblSEXYF(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleSEX")
                dblMFVY(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleMFV")
                dblHGPCN(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleHGPC")

                dblBase(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseGRL")
                dblBase(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseRST")
                dblBase(2, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseSFR")
                dblBase(3, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseTSL")
                dblBase(4, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseSCT")
                dblBase(5, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAMuscleBaseCRN")

            Next lngRecNo

            strSQL = "SELECT MSAUOSS.* FROM MSAUOSS"
            dsAdjDays = SQLCEReturnDataSet(strSQL)

            For lngRecNo = 1 To 51

                dblUOSSTable(0, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAUOSS")
                dblUOSSTable(1, lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAOSSC")

            Next lngRecNo

            strSQL = "SELECT MSAADJDAYS.* FROM MSAADJDAYS"
            dsAdjDays = SQLCEReturnDataSet(strSQL)

            For lngRecNo = 1 To 60

                dblADJVAL(lngRecNo - 1) = dsAdjDays.Tables(0).Rows(lngRecNo - 1)("fldMSAAdjValue")

            Next lngRecNo

            'scoring order of the base columns

            boneLevel(0) = "GRL"
            boneLevel(1) = "RST"
            boneLevel(2) = "SFR"
            boneLevel(3) = "TSL"
            boneLevel(4) = "SCT"
            boneLevel(5) = "CRN"

            'BoningMatrix(,) BoningTypeIndex BoningCode
            '     1           ATH/ATA      AT
            '     2           TCH/TCA      TC
            '     3           TSH/TSA      TS
            '     4           TLH/TLA      TL
            '     5           TXH/TXA      TX

            dblCMRD = 0
            intRowCount = dsAdjDays.Tables(0).Rows.Count

            ' Short form and cutback would adjust the ByVal parameters only, leaving the caller's
            ' variables untouched. Both flags are False above.
            If blnMSAShortForm Then

                vUoss = vUoss + 10
                vUpH = 5.69
                vUtemp = 7
                vUmb = 100

            End If

            If blnCutback Then
                If vRibFat < 5 Then
                    vRibFat = 0
                Else
                    If UCase(CStr(vSex)) = "M" Then
                        If (-1.7 + 0.4 * vRibFat + 0.01 * vHSCW) > 0 Then
                            vRibFat = -1.7 + 0.4 * vRibFat + 0.01 * vHSCW
                        Else
                            vRibFat = 0
                        End If
                    Else
                        If (-4.3 + 0.4 * vRibFat + 0.03 * vHSCW) > 0 Then
                            vRibFat = -4.3 + 0.4 * vRibFat + 0.03 * vHSCW
                        Else
                            vRibFat = 0
                        End If
                    End If
                End If
            End If

            dbl6OSS = 0

            ' EPBI and hump handling match MSAGrade. vEpbi may be a number or X, and with vHump
            ' 80, vHSCW 250 and vEpbi 25, dblmyCMRD ends at 25.
            If UCase(CStr(vEpbi)) = "X" Then
                dbl6OSS = 110
            Else
                dbl6OSS = CSng(vEpbi)
            End If

            dblMbOssB = vHump / 10
            dblmbOSSA = (dblMbOssB - (vHSCW / 100)) - 4
            If dbl6OSS = 110 Then
                dbl6OSS = dblmbOSSA * 20
            Else
                dbl6OSS = dblmbOSSA * 10
            End If

            If dbl6OSS > 100 Then dbl6OSS = 100
            If dbl6OSS < 0 Then dbl6OSS = 0

            If UCase(CStr(vEpbi)) <> "X" Then
                If dbl6OSS < vEpbi Then
                    dblmyCMRD = CSng(vEpbi)
                Else
                    dblmyCMRD = dbl6OSS
                End If
            Else
                dblmyCMRD = dbl6OSS
            End If

            ' An unrecognised vHang leaves intHang at 0, and the run ends in the catch with
            ' Nothing returned.
            Select Case UCase(CStr(vHang))

                Case "AT"
                    intHang = 1
                Case "TC"
                    intHang = 2
                Case "TS"
                    intHang = 3
                Case "TL"
                    intHang = 4
                Case "TX"
                    intHang = 5

            End Select

            If UCase(CStr(vRinseFlush)) = "Y" Then
                dblRecnoF = vHSCW * 0.975
            Else
                dblRecnoF = CSng(vHSCW)
            End If

            ' vUoss must equal a table value exactly; an unlisted reading gives dblOSSC 0.
            For i = 1 To 51
                If dblUOSSTable(0, i - 1) = vUoss Then dblOSSC = dblUOSSTable(1, i - 1)
            Next i

            If UCase(CStr(vSex)) = "F" Then
                dblMaxF = 0.3 - (0.007 * (dblOSSC ^ 2))
            Else
                dblMaxF = 0
            End If

            dblHalo = dblRecnoF - 280
            dblCalcF = 3.2584 - (0.8358 * dblOSSC) + (0.06247 * (dblOSSC ^ 2)) - (0.00228 * (dblOSSC ^ 3)) + ((-0.000702 + (0.000912 * dblOSSC)) * dblHalo)
            dblCalcF = dblCalcF + dblMaxF

            'calculate Y = Temp effect
            dbl6UOSS = vUpH + (0.01 * (vUtemp - 7))

            'set HGPC flag
            If UCase(CStr(vHGP)) = "N" Then
                dblHgpcY = 0
                dbl6Effect = 0.01
            Else
                dblHgpcY = 1
                dbl6Effect = -0.06
            End If

            'set sale yards flag
            If UCase(CStr(vSaleYard)) = "Y" Then dblCMRD = dblCMRD - 5

            'rinse and flush effect
            If UCase(CStr(vRinseFlush)) = "Y" Then
                dblMRSQR = 10.79 - (13.37 / ((vRibFat - 1 + 0.5) ^ 0.1))
            Else
                dblMRSQR = 10.79 - (13.37 / ((vRibFat + 0.5) ^ 0.1))
            End If

            dblCMRD = dblCMRD + dblMRSQR

            dblYADJ = -5 * (Math.Abs(dbl6UOSS - 5.5) ^ 1.6)
            dblCMRD = dblCMRD + dblYADJ

            ' check for females with high ossification score
            If vUoss >= 500 And UCase(CStr(vSex)) = "F" Then dblCMRD = dblCMRD - 4

            ' *** CALCULATE CONTRIBUTION OF EACH MUSCLE
            For intCut = 1 To 40
                ' Per-cut scoring mirrors MSAGrade term by term, using the parameter values.
                dblMuscleScore(intCut - 1) = dblCMRD

                If UCase(CStr(vSex)) = "F" Then dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + dblSEXYF(intCut - 1)

                'milk fed vealer flag
                If UCase(CStr(vMFV)) = "Y" Then dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + dblMFVY(intCut - 1)

                'marbling above 500 is compressed
                Dim dblUmbC As Double = vUmb
                If dblUmbC > 500 Then dblUmbC = 600 - (100 * Math.Exp(-0.01 * (dblUmbC - 500)))
                dblMBYadj = dblUMBY(intCut - 1) * (dblUmbC - 260)
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + dblMBYadj

                cutBaseScore = -dblmyCMRD * dblEPBIY(intCut - 1)
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + cutBaseScore

                ' contribution of hang method
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + BoningMatrix(intHang - 1, intCut - 1)

                ' contribution of ossification
                gradeAtline1 = dblCalcF * dblUOSSY(intCut - 1)
                dblMuscleScore(intCut - 1) = dblMuscleScore(intCut - 1) + gradeAtline1

                dblMBAdjtmp1 = 1 + (dbl6Effect * dblHGPCN(intCut - 1) * (1 - 0.07 * dblHgpcY * BoningMatrixAge(0, intCut - 1) * 0))
                dblMBAdjtmp2 = 1 + (dbl6Effect * dblHGPCN(intCut - 1) * (1 - 0.07 * dblHgpcY * BoningMatrixAge(0, intCut - 1) * 1))
                dblSlopeY(intCut - 1) = dblMBAdjtmp2 - dblMBAdjtmp1
                dblInterceptY(intCut - 1) = dblMBAdjtmp1
            Next intCut

            'score for the days aged
            For intCut = 1 To 40
                For intMuscle = 1 To 6
                    If dblBase(intMuscle - 1, intCut - 1) > 0 Then
                        dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(vDaysAged - 1) - 5))
                        dblScore = dblScore + dblMuscleScore(intCut - 1)
                        dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(vDaysAged - 1) - 5)
                    End If
                Next intMuscle
            Next intCut

            ' *** COMPUTE CUT SCORES ***
            For intCut = 1 To 40
                For intMuscle = 1 To 6
                    If dblBase(intMuscle - 1, intCut - 1) > 0 Then
                        ' Cut-score grading, the day search, and the encoding that yields values
                        ' such as 500, 381 or 81 are the same as in MSAGrade.
                        dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(4) - 10))
                        dblScore = dblScore + dblMuscleScore(intCut - 1)
                        dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(4) - 10)

                        If dblScore > 76.49F Then
                            Top = 5
                            Mid = 5
                        Else
                            If dblScore > 63.49F Then
                                Top = 4
                            ElseIf dblScore > 45.49F Then
                                Top = 3
                            ElseIf dblScore < 45.4998F Then
                                Top = 2
                            End If

                            dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(59) - 5))
                            dblScore = dblScore + dblMuscleScore(intCut - 1)
                            dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(59) - 5)

                            If dblScore > 76.49F Then
                                Mid = 5
                                dblTarget = 76.49
                            ElseIf dblScore > 63.49F Then
                                Mid = 4
                                dblTarget = 63.49
                            ElseIf dblScore > 45.49F Then
                                Mid = 3
                                dblTarget = 45.49
                            ElseIf dblScore < 45.4998F Then
                                Mid = 2
                                GoTo SkipTmScales
                            End If

                            If Mid > Top Then
                                dblDay = 60
                                Do
                                    dblScore = dblBase(intMuscle - 1, intCut - 1) * (dblInterceptY(intCut - 1) + dblSlopeY(intCut - 1) * (dblADJVAL(dblDay - 1) - 5))
                                    dblScore = dblScore + dblMuscleScore(intCut - 1)
                                    dblScore = dblScore + BoningMatrixAge(intHang - 1, intCut - 1) * (dblADJVAL(dblDay - 1) - 5)
                                    If dblScore < dblTarget Then
                                        dblDay = dblDay + 1
                                        Exit Do
                                    End If
                                    dblDay = dblDay - 1
                                Loop While dblDay >= 1
                            End If
                        End If

                        If Mid = Top Then
                            MSACutScores(intMuscle - 1, intCut - 1) = Top * 100
                        Else
                            If Mid = 3 Then Mid = 1
                            MSACutScores(intMuscle - 1, intCut - 1) = Mid * 100 - dblDay - 1
                        End If
                    End If
SkipTmScales:
                Next intMuscle
            Next intCut

            ' A 0 here means no group from 1 to 18 fitted. It is kept as text for the result
            ' table.
            strBoningGroup = CStr(CalculateBoningGroup(MSACutScores, strCutName))

            'update module for memory writing
            htMuscleScores = ConvertMuscleScoreToHashTable(MSACutScores, strCutName)
            ' The group sits under BoningGroup next to the 240 score entries. If this Add throws,
            ' htMuscleScores already holds the new scores without it, and the function returns
            ' Nothing.
            htMuscleScores.Add("BoningGroup", strBoningGroup)

            ' The returned table is the same object stored in htMuscleScores, so changes made
            ' through either reference show in both.
            MSAGradeBasedOnValues = htMuscleScores

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Tries boning groups 1 to 18 in order and returns the first in which all 40 cuts pass
    ''' CheckMuscleGrade. A failing cut moves straight on to the next group. Returns 0 when no group
    ''' fits or a query throws. Each cut checked costs one MSABONINGDATA query, so a full miss costs
    ''' up to 720.
    ''' </summary>
    Private Function CalculateBoningGroup(ByVal MSACutScores(,) As Single, ByVal sCutName() As String) As Integer

        ' Checks a table comparing the muscle values to the unique group values and returns the assigned MSA21 boning group.

        Try

            Dim blnFound As Boolean
            Dim BoningGroup As Integer = 0
            Dim Muscle As Integer = 0

            For BoningGroup = 1 To 18

                For Muscle = 1 To 40
                    blnFound = CheckMuscleGrade(MSACutScores, sCutName, BoningGroup, Muscle)
                    If blnFound = False Then Exit For
                    ' we have a boning group and return it.
                    If Muscle = 40 Then
                        CalculateBoningGroup = BoningGroup
                        Exit Function
                    End If

                Next

            Next

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try

    End Function

    ''' <summary>
    ''' A cut fails a group when any of its six MSACutScores cells is below the group's threshold.
    ''' Thresholds are read from columns 3 to 8 of the row, matched in order to cells 0 to 5, and a
    ''' null threshold is ignored. A cut with no row for the group passes. Because the result stays
    ''' False until the last line, every Exit Function and any exception return False.
    ''' </summary>
    Private Function CheckMuscleGrade(ByVal MSACutScores(,) As Single, ByVal sCutName() As String, ByVal intBoningGroup As Integer, ByVal nCut As Integer) As Boolean

        ' Checks the muscle grade against the boning group data and validates whether it should belong to that boning group

        Try
            Dim sSQL As String

            Dim dsBaseValues As DataSet
            ' The cut code comes from sCutName in MSAMUSCLE order and is escaped before quoting.
            ' nCut is 1-based.
            sSQL = "SELECT * FROM MSABONINGDATA WHERE ((fldMSABoningGroupID = " & intBoningGroup & ") AND (fldMSAMuscleCode = '" & mdlGeneralSQLCE.SqlEscapeString(sCutName(nCut - 1)) & "'))"

            dsBaseValues = SQLCEReturnDataSet(sSQL)

            CheckMuscleGrade = False
            If dsBaseValues.Tables(0).Rows.Count > 0 Then

                ' A threshold greater than the score fails the cut. A threshold of 381 against a
                ' stored 379 returns False, while 381 against 381 passes.
                If IsDBNull(dsBaseValues.Tables(0).Rows(0)(3)) = False Then
                    If dsBaseValues.Tables(0).Rows(0)(3) > MSACutScores(0, nCut - 1) Then Exit Function
                End If
                If IsDBNull(dsBaseValues.Tables(0).Rows(0)(4)) = False Then
                    If dsBaseValues.Tables(0).Rows(0)(4) > MSACutScores(1, nCut - 1) Then Exit Function
                End If
                If IsDBNull(dsBaseValues.Tables(0).Rows(0)(5)) = False Then
                    If dsBaseValues.Tables(0).Rows(0)(5) > MSACutScores(2, nCut - 1) Then Exit Function
                End If
                If IsDBNull(dsBaseValues.Tables(0).Rows(0)(6)) = False Then
                    If dsBaseValues.Tables(0).Rows(0)(6) > MSACutScores(3, nCut - 1) Then Exit Function
                End If
                If IsDBNull(dsBaseValues.Tables(0).Rows(0)(7)) = False Then
                    If dsBaseValues.Tables(0).Rows(0)(7) > MSACutScores(4, nCut - 1) Then Exit Function
                End If
                If IsDBNull(dsBaseValues.Tables(0).Rows(0)(8)) = False Then
                    If dsBaseValues.Tables(0).Rows(0)(8) > MSACutScores(5, nCut - 1) Then Exit Function
                End If

            Else
                CheckMuscleGrade = True
            End If

            CheckMuscleGrade = True

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function


    ''' <summary>
    ''' Builds the text 0,1,2,...,182, adding each number followed by a comma, then trimming the
    ''' trailing comma. Returns an empty string if anything throws.
    ''' </summary>
    Private Function CreateGradingHeader() As String

        Try

            CreateGradingHeader = ""
            Dim adjRecNo As Integer

            Dim strSQLRequest As String = ""

            For adjRecNo = 0 To 182

                strSQLRequest = strSQLRequest & adjRecNo.ToString & ","

            Next adjRecNo

            ' Len - 1 drops only the final comma. The loop always adds at least one number, so the
            ' length is never too short here.
            strSQLRequest = Mid(strSQLRequest, 1, Len(strSQLRequest) - 1)

            CreateGradingHeader = strSQLRequest

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Flattens MSACutScores into 240 entries keyed by cut code plus a column suffix. Returns
    ''' Nothing if any step throws, for example when two cuts share a code and Hashtable.Add meets a
    ''' duplicate key.
    ''' </summary>
    Private Function ConvertMuscleScoreToHashTable(ByVal MSACutScores(,) As Single, ByVal sCutName() As String) As Hashtable

        Dim intRow As Integer
        Dim intMuscleType As Integer
        Dim sMuscleType As String = ""
        Dim strScoreKey As String
        Dim intScoreValue As String
        Dim ht As New Hashtable
        Dim hashTable As Hashtable = Nothing
        Try
            For intRow = 1 To 40
                For intMuscleType = 1 To 6
                    ' The suffixes are GRL, RST, SFR, TSL, SC and CN, in the same order as the
                    ' first index of MSACutScores. The last two are shorter than the SCT and CRN
                    ' names in boneLevel, so readers of htMuscleScores must use SC and CN.
                    Select Case intMuscleType
                        Case 1
                            sMuscleType = "GRL"
                        Case 2
                            sMuscleType = "RST"
                        Case 3
                            sMuscleType = "SFR"
                        Case 4
                            sMuscleType = "TSL"
                        Case 5
                            sMuscleType = "SC"
                        Case 6
                            sMuscleType = "CN"
                    End Select
                    ' Each key is the fldMSAMuscleCode value for this cut, followed directly by
                    ' the suffix with no separator.
                    strScoreKey = sCutName(intRow - 1) & sMuscleType
                    ' The score is stored as text because intScoreValue is a String, so a score of
                    ' 381 is held as "381".
                    intScoreValue = IIf(IsDBNull(MSACutScores(intMuscleType - 1, intRow - 1)), "", MSACutScores(intMuscleType - 1, intRow - 1))
                    ht.Add(strScoreKey, intScoreValue)
                Next
            Next
            hashTable = ht

        Catch ex As Exception
            Dim lngError As Integer
            lngError = Err.Number
        End Try

        ' hashTable stays Nothing unless the whole loop finished. A caller therefore gets either
        ' all 240 entries or Nothing, never a partly filled table.
        Return hashTable
    End Function

End Module
