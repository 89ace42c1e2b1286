Option Strict Off
Option Explicit On

Imports System.Data.Sqlserverce
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.IO
Imports System.Reflection

Partial Module mdlIXRORIOWinCETerminal

    ''' <summary>
    ''' Builds a numeric barcode string from a product code, a weight and a transaction ID. It joins
    ''' fixed digit groups with the product's barcode, a six-digit weight in hundredths and an
    ''' eight-digit transaction number. Any exception, such as a non-numeric transaction ID, is
    ''' shown in a message box and the method returns an empty string.
    ''' </summary>
    Public Function MergeToEANBarcode2(ByVal strProductCode As String, ByVal strProductWeight As String, ByVal strTransactionID As String) As String

        Dim intPoint As Integer
        Dim strBarcode As String = ""
        Dim strProductWeightTemp As String = ""
        Dim strTransactionIDTemp As String
        Dim strProductCodeTemp As String
        Dim strProductBarcodeTemp As String
        Dim strTotalBarcode As String


        strProductCodeTemp = strProductCode

        ' The product barcode is looked up before the Try block, so a failure inside
        ' GetProductBarcodeByProductCode is not caught here and reaches the caller.
        strProductBarcodeTemp = GetProductBarcodeByProductCode(strProductCodeTemp)

        Try
            strTransactionIDTemp = strTransactionID

            ' The weight is turned into hundredths by removing the decimal point and padding the
            ' fraction to two digits: "12" and "12." both become "1200", "12.5" becomes "1250" and
            ' "12.34" becomes "1234". A weight with three or more decimal places matches no
            ' branch, so the temporary value stays empty and becomes "000000" after padding.
            intPoint = strProductWeight.LastIndexOf(".")
            If intPoint = -1 Then
                strProductWeightTemp = strProductWeight & "00"
            ElseIf Len(strProductWeight) - (intPoint + 1) = 0 Then
                strProductWeightTemp = strProductWeight.Remove(intPoint, 1) & "00"

            ElseIf Len(strProductWeight) - (intPoint + 1) = 1 Then
                strProductWeightTemp = strProductWeight.Remove(intPoint, 2) & Mid(strProductWeight, intPoint + 2, 1) & "0"
            ElseIf Len(strProductWeight) - (intPoint + 1) = 2 Then
                strProductWeightTemp = strProductWeight.Remove(intPoint, 3) & Mid(strProductWeight, intPoint + 2, 2)
            End If


            ' Left-pads with zeros to at least six characters, so "1250" becomes "001250"; a
            ' longer value such as "1234567" is kept whole, which lengthens the barcode.
            While Len(strProductWeightTemp) < 6
                strProductWeightTemp = strProductWeightTemp.Insert(0, "0")
            End While


            ' The digit groups are fixed literals joined in this order. The transaction ID goes
            ' through CLng first, so leading zeros are dropped before AddLeadingZeros pads it to
            ' eight digits: "007" gives "00000007". A value longer than eight digits is not cut
            ' down.
            strTotalBarcode = "019" & strProductBarcodeTemp & "03102" & strProductWeightTemp & "1301010021" & AddLeadingZeros(CStr(CLng(strTransactionIDTemp)), 8)

            strBarcode = strTotalBarcode


        Catch exErr As Exception
            ' A message is shown only when the exception has text; strBarcode keeps its initial
            ' empty value either way.
            If exErr.Message <> "" Then
                MessageBox.Show(exErr.Message)
            End If

        End Try

        Return strBarcode

    End Function

    ''' <summary>
    ''' Asks the web service for the current boning-room entry carcass weight and returns it through
    ''' the function name. On any exception it shows a message and returns 0, the default Single
    ''' value, so a failed call and a zero reading give the same result.
    ''' </summary>
    Public Function GetBoningRoomCarcassScale() As Single

        Try

            ' A new proxy is created for each call and pointed at the module-level service URL, so
            ' a change to strIXRORIOWebServicesURL takes effect on the next call.
            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL

            GetBoningRoomCarcassScale = IXRORIOWebServices.GetBoningRoomEntryCarcassWeight

            ' Pauses for the configured interval only after a successful call; when the service
            ' throws, control jumps to the Catch block and the delay is skipped.
            DelaymSeconds(intmSecWSDelay)

        Catch exErr As Exception
            ' Err.Number is filled from the caught exception; number 5 is reported as a lost
            ' wireless link or unavailable server, and any other number is shown with the
            ' exception text.
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Reads the same service value as a string, with network credentials set, then trims it and
    ''' converts it to Single. Returns 0 when the call, the trimming or the conversion fails.
    ''' </summary>
    Public Function GetBoningRoomCarcassScale2() As Single
        Dim strCarcasWeight As String
        Dim sngCarcasWeight As Single

        Try

            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL

            ' Credentials are attached before the call; the other service lookups here call the
            ' service without them.
            IXRORIOWebServices.Credentials = New System.Net.NetworkCredential("Administrator", "<password>")
            strCarcasWeight = IXRORIOWebServices.GetBoningRoomEntryCarcassWeight
            ' Keeps Len - 4 characters starting at the second one, dropping the first character
            ' and the last three: a 10-character reply yields its characters 2 to 7. A reply of
            ' three characters gives a negative length that Mid rejects, and one of four gives an
            ' empty string that CSng rejects; both end in the error message and a 0 result.
            strCarcasWeight = Mid(strCarcasWeight, 2, Len(strCarcasWeight) - 4)
            sngCarcasWeight = CSng(strCarcasWeight)

            Return sngCarcasWeight

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function


    ''' <summary>
    ''' Asks the web service whether a carcass with the given kill number exists. Returns False both
    ''' when it does not and when the call fails after showing the error.
    ''' </summary>
    Public Function CheckCarcassExists(ByVal lngKillNumber As Long) As Boolean
        Try
            Dim blnKillFound As Boolean = False

            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL
            blnKillFound = IXRORIOWebServices.CheckCarcassExists(lngKillNumber)

            DelaymSeconds(intmSecWSDelay)

            Return blnKillFound

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the string the service's GradeMSACarcasseData call gives for the kill number, used
    ''' here as the boning group. After a failure the message is shown and Nothing is returned, not
    ''' an empty string, because the Return inside Try is never reached.
    ''' </summary>
    Public Function GetCarcassBoningGroup(ByVal lngKillNumber As Long) As String
        Try
            Dim strBoningGroup As String = ""

            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL
            strBoningGroup = IXRORIOWebServices.GradeMSACarcasseData(lngKillNumber)

            DelaymSeconds(intmSecWSDelay)

            Return strBoningGroup

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Works out the boning group without the server: reads the carcass's row from the local
    ''' GradeData table and passes its values to MSAGradeBasedOnValues. Returns an empty string when
    ''' no row matches, and Nothing after an error.
    ''' </summary>
    Public Function GetCarcassBoningGroupOffline(ByVal lngKillNumber As Long) As String
        Try
            Dim strBoningGroup As String = ""
            Dim dsGradeData As DataSet
            Dim strSQL As String

            ' The kill number is a Long, so concatenating it into the SQL text can only add digits
            ' and a sign.
            strSQL = "SELECT * FROM GradeData WHERE (fldKillNumber = " & lngKillNumber & ")"

            dsGradeData = SQLCEReturnDataSet(strSQL)

            ' Only the first matching row is used if several share the kill number.
            If dsGradeData.Tables(0).Rows.Count > 0 Then
                Dim hashResults As Hashtable
                ' The sex flag is passed as "M" when fldMSASexMale is True and "F" otherwise; the
                ' other columns go in as raw field values in this fixed positional order, with 5
                ' as the final argument.
                hashResults = MSAGradeBasedOnValues(dsGradeData.Tables(0).Rows(0).Item("fldMSABreedPerc"), _
                        IIf(dsGradeData.Tables(0).Rows(0).Item("fldMSASexMale") = True, "M", "F"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSAHGPStatus"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSAMilkFedVealer"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSASaleyard"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSARinseFlush"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldKillWeight"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSAHungMethod"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSAHumpHeight"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSAOSS"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSAMB"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSARibFat"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSAPHU"), _
                        dsGradeData.Tables(0).Rows(0).Item("fldMSALoinTemp"), 5)

                ' Reads the result stored under the "BoningGroup" key; a Hashtable without that
                ' key yields Nothing.
                strBoningGroup = hashResults.Item("BoningGroup")

            End If

            Return strBoningGroup

        Catch exErr As Exception

            ' Every error is shown with its number; there is no case for number 5 here because no
            ' network call is made.
            Select Case Err.Number
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the service's MSA data string for the kill number unchanged;
    ''' GetCarcassMSADataOffLine builds a comma-separated string from the local GradeData row
    ''' instead.
    ''' </summary>
    Public Function GetCarcassMSAData(ByVal lngKillNumber As Long) As String
        Try
            Dim strBoningGroup As String = ""

            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL
            strBoningGroup = IXRORIOWebServices.GetCarcassMSAData(lngKillNumber)

            DelaymSeconds(intmSecWSDelay)

            Return strBoningGroup

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function


    ''' <summary>
    ''' Passes the search text to the service's customer search and returns its reply string as is;
    ''' Nothing is returned after a failure.
    ''' </summary>
    Public Function GetCustomerSearchResults(ByVal strString As String) As String
        Try
            Dim strResults As String = ""

            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL
            strResults = IXRORIOWebServices.SearchCustomerByString(strString)

            DelaymSeconds(intmSecWSDelay)

            Return strResults

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns an empty string without contacting any service, so the error branches below are not
    ''' reached by the code shown.
    ''' </summary>
    Public Function GetSMSCustomersSearchResults(ByVal strString As String) As String
        Try
            Dim strResults As String = ""

            Return strResults

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function


    ''' <summary>
    ''' Looks up a company name in the local SQL CE database. Returns an empty string when the
    ''' database file is missing or the name is DBNull, and "-1" when the ID matches zero rows or
    ''' more than one.
    ''' </summary>
    Public Function GetCompanyName(ByVal lngCompanyID As Long) As String
        Dim strCompanyName As String = ""
        Dim saComp As SqlCeDataAdapter = Nothing
        Dim dsComp As New DataSet("dsCompanies")
        Dim cnPP As SqlCeConnection = Nothing

        Try

            ' When the database file is absent, no connection is opened and the method returns the
            ' empty default.
            If File.Exists(strSQLCEDatabase) Then
                cnPP = New SqlCeConnection(strConnectionStringCE)
                cnPP.Open()

                Dim strSQL As String = "SELECT * FROM Company WHERE fldCompanyID = " & lngCompanyID
                saComp = New SqlCeDataAdapter(strSQL, cnPP)
                ' Fill puts the rows in a table named "dsCompanies" inside the dataset, which is
                ' why the same name is used to read them back.
                saComp.Fill(dsComp, "dsCompanies")

                Dim intRowCount As Integer = dsComp.Tables("dsCompanies").Rows.Count

                If intRowCount = 1 Then
                    If IsDBNull(dsComp.Tables("dsCompanies").Rows(0).Item("fldCompanyName")) Then
                        strCompanyName = ""
                    Else
                        strCompanyName = dsComp.Tables("dsCompanies").Rows(0).Item("fldCompanyName")
                    End If

                Else
                    ' CStr(-1) yields the text "-1", a marker callers can check for in place of a
                    ' name.
                    strCompanyName = CStr(-1)
                End If
            End If

            ' The adapter is disposed only when the query succeeds; the connection is closed in
            ' Finally, so it is released even when the query throws.
            If saComp IsNot Nothing Then
                saComp.Dispose()
            End If

        Catch exErr As Exception

            If exErr.Message <> "" Then
                MessageBox.Show(exErr.Message)
            End If

        Finally
            If cnPP IsNot Nothing Then
                cnPP.Close()
            End If
        End Try

        Return strCompanyName

    End Function

    ''' <summary>
    ''' Asks the service for the weight of one side of a carcass, the side given as text. Returns 0
    ''' after an error, because control leaves the Try before the Return.
    ''' </summary>
    Public Function GetCarcasWeight(ByVal lngKillNumber As Long, ByVal strSide As String) As Single
        Dim sngCarcasWeight As Single = 0

        Try
            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL
            sngCarcasWeight = IXRORIOWebServices.GetCarcassWeight(lngKillNumber, strSide)

            DelaymSeconds(intmSecWSDelay)

            Return sngCarcasWeight

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function


#Region " Offline "

    ''' <summary>
    ''' Reads the carcass's local GradeData row and returns fifteen of its fields joined by commas
    ''' in the fixed order below, ending with a comma. It also copies the lot fields of the same row
    ''' into the module-level lot state through SaveLotDataOffline. With no matching row it returns
    ''' an empty string and leaves the lot state untouched.
    ''' </summary>
    Public Function GetCarcassMSADataOffLine(ByVal lngKillNumber As Long) As String
        Try
            Dim strMSAData As String = ""
            Dim dsGradeData As DataSet
            Dim strSQL As String

            strSQL = "SELECT * FROM GradeData WHERE (fldKillNumber=" & lngKillNumber & ")"

            dsGradeData = SQLCEReturnDataSet(strSQL)

            If dsGradeData.Tables(0).Rows.Count > 0 Then

                ' The commas are literals, so each value keeps its position as long as it contains
                ' no comma itself; splitting the result on commas gives an empty last element
                ' after the trailing comma.
                strMSAData = ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSADNABarcode")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSALoinTemp")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAOSS")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAEMA")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAHumpHeight")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAMeatColour")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAFatColour")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAPHU")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAAUSMB")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAMB")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSARibFat")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSARib")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAGradeCode")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldKillWeight")) & "," & _
                              ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSASexMale")) & ","

                ' CLng, CDate and CBool convert the lot number, date and flag columns; a value
                ' they cannot convert throws, which skips the Return and yields Nothing after the
                ' error message even though the MSA string was already built.
                Call SaveLotDataOffline(CLng(dsGradeData.Tables(0).Rows(0).Item("fldLotNumber")), CDate(dsGradeData.Tables(0).Rows(0).Item("fldDate")), ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSABreedPerc")), ConnvertStringWithNull(dsGradeData.Tables(0).Rows(0).Item("fldMSAHungMethod")), CBool(dsGradeData.Tables(0).Rows(0).Item("fldMSAHGPStatus")), CBool(dsGradeData.Tables(0).Rows(0).Item("fldMSARinseFlush")), CBool(dsGradeData.Tables(0).Rows(0).Item("fldMSAMilkFedVealer")), CBool(dsGradeData.Tables(0).Rows(0).Item("fldMSASaleyard")))

            End If

            Return strMSAData

        Catch exErr As Exception
            Select Case Err.Number
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Copies the given lot values into module-level fields: lot number, date, breed percentage,
    ''' hung method and four flags. Callers read those fields afterwards; the Boolean result is not
    ''' set and comes back False.
    ''' </summary>
    Public Function SaveLotDataOffline(ByVal lngLotNoTemp As Long, ByVal dteLotDateTemp As Date, ByVal strBreedPercentageTemp As String, ByVal strHungMethodeTemp As String, _
                                       ByVal blnHGPStatusTemp As Boolean, ByVal blnRinseFlushTemp As Boolean, ByVal blnMilkFedVealerTemp As Boolean, ByVal blnSaleYardTemp As Boolean) As Boolean
        Try

            lngLotNo = lngLotNoTemp
            dteLotDate = dteLotDateTemp

            strBreedPercentage = strBreedPercentageTemp
            strHungMethode = strHungMethodeTemp

            blnHGPStatus = blnHGPStatusTemp
            blnRinseFlush = blnRinseFlushTemp
            blnMilkFedVealer = blnMilkFedVealerTemp
            blnSaleYard = blnSaleYardTemp

        Catch exErr As Exception
            Select Case Err.Number

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Sets the default row height of a DataGrid by writing its non-public m_cyRow field through
    ''' reflection, then invoking its non-public _DataRebind method so the rows are laid out again.
    ''' There is no error handling: if either member is absent on the grid's runtime type, GetField
    ''' or GetMethod returns Nothing and the next call throws to the caller.
    ''' </summary>
    Public Sub SetGridDefaultRowHeight(ByVal dg As DataGrid, _
                                    ByVal cy As Integer)


        Dim objGrid As Object
        Dim objField As FieldInfo
        Dim nullparam As Object() = Nothing


        objGrid = dg

        ' Set default row height.
        objField = objGrid.GetType().GetField( _
           "m_cyRow", BindingFlags.NonPublic Or _
                      BindingFlags.Instance Or _
                      BindingFlags.Static)


        ' The height is written before the rebind so the rebind lays the rows out with the new
        ' value.
        objField.SetValue(objGrid, cy)

        ' Call DataRebind.
        objGrid.GetType().GetMethod( _
           "_DataRebind", BindingFlags.NonPublic Or _
                          BindingFlags.Instance Or _
                          BindingFlags.Static) _
           .Invoke(objGrid, nullparam)


    End Sub


    ''' <summary>
    ''' Changes the height of one grid row by reading the grid's non-public m_rlrow list through
    ''' reflection and setting the non-public m_cy field of the entry at index nRow. Unlike
    ''' SetGridDefaultRowHeight, it does not invoke _DataRebind afterwards.
    ''' </summary>
    Public Sub SetGridRowHeight(ByVal dg As DataGrid, _
    ByVal nRow As Integer, _
    ByVal cy As Integer)


        Dim objGrid As Object
        Dim cRowList As New ArrayList
        Dim objCRow As New Object


        objGrid = dg

        ' Nothing here catches errors, so an nRow outside the list's range makes the indexer below
        ' throw to the caller.
        cRowList = objGrid.GetType().GetField("m_rlrow", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).GetValue(objGrid)

        ' Get the specific row whose height you want to change.
        objCRow = CType(cRowList(nRow), Object)

        ' Change the row's height.
        objCRow.GetType().GetField("m_cy", _
           BindingFlags.NonPublic Or _
           BindingFlags.Instance Or _
           BindingFlags.Static) _
           .SetValue(objCRow, cy)


    End Sub
    ''' <summary>
    ''' Left-pads a string with zeros to intLength characters: "123" with length 8 gives "00000123".
    ''' When the string is already that long or longer, the loop range is empty and the string is
    ''' returned unchanged.
    ''' </summary>
    Public Function AddLeadingZeros(ByVal strPacket As String, ByVal intLength As Integer) As String

        Dim i As Integer

        If IsDBNull(strPacket) Then
            For i = intLength To 1 Step -1
                strPacket = "0" & strPacket
            Next
        Else
            strPacket = strPacket
            For i = intLength - Len(strPacket) To 1 Step -1
                strPacket = "0" & strPacket
            Next
        End If

        Return strPacket
    End Function

    ''' <summary>
    ''' Reports whether the kill number already appears in the local Delivery table. The result is
    ''' set to False before the query, so a failed query also returns False after showing the error.
    ''' </summary>
    Public Function CheckCarcassDeliveryScanned(ByVal strKillnumber As String) As Boolean

        Try

            Dim strSQL As String
            Dim dsKillnumber As DataSet

            CheckCarcassDeliveryScanned = False

            ' Single quotes in the kill number are doubled so the value stays one string literal
            ' in the SQL text: O'1 becomes 'O''1'.
            strSQL = "SELECT fldKillNumber FROM Delivery WHERE (fldKillNumber = '" & Replace(strKillnumber, "'", "''") & "')"

            dsKillnumber = SQLCEReturnDataSet(strSQL)

            If dsKillnumber.Tables(0).Rows.Count > 0 Then
                CheckCarcassDeliveryScanned = True
            End If

        Catch exErr As Exception

            Select Case Err.Number
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Same check as CheckCarcassDeliveryScanned, run against the local Batch table, with the same
    ''' quote doubling and the same False result on error.
    ''' </summary>
    Public Function CheckCarcassBatchScanned(ByVal strKillnumber As String) As Boolean

        Try
            Dim strSQL As String
            Dim dsKillnumber As DataSet

            CheckCarcassBatchScanned = False

            strSQL = "SELECT fldKillNumber FROM Batch WHERE (fldKillNumber = '" & Replace(strKillnumber, "'", "''") & "')"

            dsKillnumber = SQLCEReturnDataSet(strSQL)

            If dsKillnumber.Tables(0).Rows.Count > 0 Then
                CheckCarcassBatchScanned = True
            End If

        Catch exErr As Exception

            Select Case Err.Number
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    'Sales Management System Realetd
    Public Function GetSMSCartonCount(ByVal lngOrderID As Long) As Integer

        ' Fetches the order note through GetSMSOrderNote and reads a carton count from the text
        ' after the first ": ". The count is returned only when that extract is numeric;
        ' otherwise, and after any error, the function's default of 0 is returned.
        Try
            Dim strOrderNote As String
            Dim intStartChar As Integer
            Dim intEndChar As Integer
            Dim strNoOfCartons As String

            strOrderNote = GetSMSOrderNote(lngOrderID)

            intStartChar = InStr(strOrderNote, ": ")
            ' The second search starts at the character after the first colon, so it finds the
            ' next ": " and gives its position relative to that point, not to the whole note.
            intEndChar = InStr(Mid(strOrderNote, intStartChar + 1), ": ")

            ' Both separators must be present. A note with only one ": ", or a Nothing note as
            ' GetSMSOrderNote returns after an error, gives 0.
            If intStartChar > 0 And intEndChar > 0 Then

                strNoOfCartons = Mid(strOrderNote, intStartChar + 2, intEndChar - intStartChar)

                If IsNumeric(strNoOfCartons) Then
                    GetSMSCartonCount = CInt(strNoOfCartons)
                End If

            End If

        Catch exErr As Exception
            Select Case Err.Number
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Sends a SELECT for the order's note to the service's GetDataSetSMS call, which returns a
    ''' DataSet, and returns OrderNote from the first row. Returns an empty string when the order
    ''' has no row, and Nothing after an error, including when OrderNote is DBNull and CStr throws.
    ''' </summary>
    Public Function GetSMSOrderNote(ByVal lngOrderID As Long) As String
        Try
            Dim strOrderDetail As String = ""
            Dim dsOrderDetail As DataSet
            Dim strSQL As String

            Dim IXRORIOWebServices As New RenveTec.IXRORIO.IXRORIOWebServices

            ' The order ID is a Long, so the SQL text built here contains only a number in that
            ' position.
            strSQL = "SELECT OrderNote FROM Orders WHERE (OrderID = " & lngOrderID & ")"

            IXRORIOWebServices.Url = strIXRORIOWebServicesURL

            dsOrderDetail = IXRORIOWebServices.GetDataSetSMS(strSQL)

            ' As with the other service lookups, the pause follows a successful call and is
            ' skipped when the call throws.
            DelaymSeconds(intmSecWSDelay)

            If dsOrderDetail.Tables(0).Rows.Count > 0 Then
                strOrderDetail = CStr(dsOrderDetail.Tables(0).Rows(0).Item("OrderNote"))
            End If

            Return strOrderDetail

        Catch exErr As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbNewLine & "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & exErr.Message)
            End Select
        Finally

        End Try

    End Function

End Module
