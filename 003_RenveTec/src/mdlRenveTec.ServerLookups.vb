Imports System.IO
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module mdlRenveTec

#Region " Variables Declaration "

#End Region

#Region " Public Routines "

    ''' <summary>
    ''' Asks the IXRORIO web service for the MSA grading data of one carcass and returns its string
    ''' unchanged. On any failure it shows a message and returns an empty string, so callers should
    ''' treat "" as "no data".
    ''' </summary>
    Public Function GetCarcassMSAData(ByVal lngKillNumber As Long) As String

        Dim strResult As String
        strResult = ""

        Try

            ' A new proxy is built on every call and pointed at the module-level service address.
            ' A change to strIXRORIOWebServicesURL therefore takes effect on the next call.
            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL
            strResult = objPCSWS.GetCarcassMSAData(lngKillNumber)
            ' The pause runs only after a successful call, because an exception skips straight to
            ' the Catch. Each web-service routine in this module follows the same order: call,
            ' then wait intmSecWSDelay milliseconds.
            DelaymSeconds((intmSecWSDelay))

        Catch ex As Exception

            ' Err is filled from the caught exception. Number 5 is treated as a lost wireless or
            ' server connection and gets a fixed hint. Every other number is shown together with
            ' the exception text.
            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return strResult

    End Function

    ''' <summary>
    ''' Passes the search text to the service's SearchCustomerByString and returns its raw string.
    ''' Any parsing, such as ExtractCustomerName below, is left to the caller. Returns "" on
    ''' failure.
    ''' </summary>
    Public Function GetCustomerSearchResults(ByVal strString As String) As String

        Dim strResult As String
        strResult = ""

        Try

            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL
            strResult = objPCSWS.SearchCustomerByString(strString)
            DelaymSeconds((intmSecWSDelay))

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return strResult

    End Function

    Public Function GetSMSCustomersSearchResults(ByVal strString As String) As String

        Dim strResult As String
        strResult = ""

        Try

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return strResult

    End Function

    ''' <summary>
    ''' Reads the retail price level for a company from the IXRORIO SQL Server through clsSQLServer.
    ''' Returns 0 in three cases: no row or more than one row matches, the level is NULL, or any
    ''' error occurs.
    ''' </summary>
    Public Function GetCompanyIDPriceLevel(ByVal lngCompanyID As Long) As Integer

        Dim daProductRetail As SqlClient.SqlDataAdapter
        Dim dsProductRetail As New DataSet
        Dim intPriceLevel As Integer

        intPriceLevel = 0

        Try

            ' The company ID is a Long and is concatenated as a bare number, so it needs no
            ' quoting.
            Dim strSQL As String = "SELECT * FROM ProductRetail WHERE fldProductRetailCompanyID = " & lngCompanyID
            dsProductRetail = clsSQLServer.GetDataSetIXRORIO_SQL(strSQL)

            ' Exactly one row is required. Zero rows or duplicate rows for the company leave the
            ' level at 0, not the first match.
            If dsProductRetail.Tables(0).Rows.Count = 1 Then

                If IsDBNull(dsProductRetail.Tables(0).Rows(0)("fldProductRetailLevel")) = True Then
                    intPriceLevel = 0
                Else
                    ' The value goes through String before the Integer conversion, so a stored "3"
                    ' gives 3. A non-numeric value throws, the message is shown, and 0 is returned
                    ' because intPriceLevel was never reassigned.
                    intPriceLevel = CInt(CType(dsProductRetail.Tables(0).Rows(0)("fldProductRetailLevel"), String))
                End If

            End If

            dsProductRetail.Dispose()

        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally

        End Try

        Return intPriceLevel

    End Function

    ''' <summary>
    ''' Looks up a company name in the local SQL Server CE database rather than on a server. If the
    ''' database file is missing, nothing is queried and "" is returned.
    ''' </summary>
    Public Function GetCompanyName(ByVal lngCompanyID As Long) As String

        Dim daCompany As SqlServerCe.SqlCeDataAdapter
        Dim dsCompany As New DataSet("dsCompanies")
        Dim strName As String

        strName = ""
        daCompany = Nothing
        Dim sqlConnection1 As SqlServerCe.SqlCeConnection = Nothing

        Try
            If (File.Exists(strSQLCEDatabase)) Then
                sqlConnection1 = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                sqlConnection1.Open()

                Dim strSQL As String = "SELECT * FROM Company WHERE fldCompanyID = " & lngCompanyID
                daCompany = New SqlServerCe.SqlCeDataAdapter(strSQL, sqlConnection1)
                daCompany.Fill(dsCompany, "dsCompanies")
                Dim intContactCount As Integer = dsCompany.Tables("dsCompanies").Rows.Count


                ' One matching row gives its name, or "" when the name is NULL. Any other row
                ' count takes the Else branch.
                If intContactCount = 1 Then
                    If IsDBNull(dsCompany.Tables("dsCompanies").Rows(0)("fldCompanyName")) = True Then
                        strName = ""
                    Else
                        strName = dsCompany.Tables("dsCompanies").Rows(0)("fldCompanyName")
                    End If
                Else
                    ' With late binding the Integer -1 is stored as the string "-1". Callers see
                    ' "-1" when zero or several companies match, which is different from the ""
                    ' returned for a NULL name or a missing file.
                    strName = -1
                End If

            End If

            If daCompany IsNot Nothing Then
                daCompany.Dispose()
            End If

        Catch ex As Exception

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally
            ' The connection is closed here so that it is released even when the query throws. The
            ' adapter above is disposed only on the success path.
            If sqlConnection1 IsNot Nothing Then
                sqlConnection1.Close()
            End If
        End Try

        Return strName

    End Function

    ''' <summary>
    ''' Gets one side's carcass weight from the web service. strSide is passed through as given.
    ''' Returns 0 on failure, which callers cannot tell apart from a real zero weight.
    ''' </summary>
    Public Function GetCarcasWeight(ByVal lngKillNumber As Long, ByVal strSide As String) As Single

        Dim sngResult As Single
        sngResult = 0

        Try

            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL
            sngResult = objPCSWS.GetCarcassWeight(lngKillNumber, strSide)
            DelaymSeconds((intmSecWSDelay))

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return sngResult

    End Function

    ''' <summary>
    ''' Offline counterpart of GetCarcassMSAData: reads the GradeData row for the kill number from
    ''' the local SQL CE database. It also copies that row's lot details into module-level variables
    ''' as a side effect.
    ''' </summary>
    Public Function GetCarcassMSADataOffLine(ByVal lngKillNumber As Long) As String

        Dim strResult As String
        strResult = ""

        Try

            Dim dsGradeData As DataSet
            Dim strSQL As String

            strSQL = "SELECT * FROM GradeData WHERE (fldKillNumber=" & lngKillNumber & ")"
            dsGradeData = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            If dsGradeData.Tables(0).Rows.Count > 0 Then
                ' Fifteen fields from the first matching row are joined with commas, and a comma
                ' follows the last one. NULLs pass through ConvertStringWithNull. Readers split
                ' this by position, so the field order must not change.
                strResult = ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSADNABarcode")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSALoinTemp")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAOSS")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAEMA")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAHumpHeight")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAMeatColour")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAFatColour")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAPHU")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAAUSMB")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAMB")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSARibFat")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSARib")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAGradeCode")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldKillWeight")) & "," & ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSASexMale")) & ","

                ' Runs after strResult is built. If a lot field cannot be converted (for example a
                ' DBNull in a Boolean column), the error is shown but the carcass string is still
                ' returned.
                SaveLotDataOffline(dsGradeData.Tables(0).Rows(0)("fldLotNumber"), dsGradeData.Tables(0).Rows(0)("fldDate"), ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSABreedPerc")), ConvertStringWithNull(dsGradeData.Tables(0).Rows(0)("fldMSAHungMethod")), dsGradeData.Tables(0).Rows(0)("fldMSAHGPStatus"), dsGradeData.Tables(0).Rows(0)("fldMSARinseFlush"), dsGradeData.Tables(0).Rows(0)("fldMSAMilkFedVealer"), dsGradeData.Tables(0).Rows(0)("fldMSASaleyard"))
            End If

        Catch ex As Exception

            Select Case Err.Number

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return strResult

    End Function

    ''' <summary>
    ''' Stores the given lot values in module-level variables shared with other code in the module.
    ''' A later call overwrites the values of an earlier one.
    ''' </summary>
    Public Function SaveLotDataOffline(ByVal lngLotNoTemp As Long, ByVal dteLotDateTemp As Date, ByVal strBreedPercentageTemp As String, ByVal strHungMethodeTemp As String, ByVal blnHGPStatusTemp As Boolean, ByVal blnRinseFlushTemp As Boolean, ByVal blnMilkFedVealerTemp As Boolean, ByVal blnSaleYardTemp As Boolean) As Boolean


        Try

            lngLotNo = lngLotNoTemp
            dteLotDate = dteLotDateTemp
            strBreedPercentage = strBreedPercentageTemp
            strHungMethode = strHungMethodeTemp
            blnHGPStatus = blnHGPStatusTemp
            blnRinseFlush = blnRinseFlushTemp
            blnMilkFedVealer = blnMilkFedVealerTemp
            blnSaleYard = blnSaleYardTemp

        Catch ex As Exception

            Select Case Err.Number

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Pads a string on the left with zeros up to intLength characters. For example "42" with
    ''' length 5 runs the loop three times and gives "00042".
    ''' </summary>
    Public Function AddLeadingZeros(ByVal strPacket As String, ByVal intLength As Integer) As String


        Dim intLoop As Integer

        If IsDBNull(strPacket) Then
            For intLoop = intLength To 1 Step -1
                strPacket = "0" & strPacket
            Next
        Else
            strPacket = strPacket
            ' When the string is already intLength or longer, the start value is 0 or less and the
            ' loop does not run. Longer input is returned untruncated.
            For intLoop = intLength - Len(strPacket) To 1 Step -1
                strPacket = "0" & strPacket
            Next
        End If

        Return strPacket

    End Function

    ''' <summary>
    ''' Returns True when the local Delivery table already holds the kill number, meaning the
    ''' carcass was scanned for delivery. Returns False on no match or any error.
    ''' </summary>
    Public Function CheckCarcassDeliveryScanned(ByVal strKillnumber As String) As Boolean

        Dim blnScanned As Boolean

        Try

            Dim dsDelivery As DataSet
            Dim strSQL As String
            blnScanned = False

            ' The kill number is compared as quoted text, so it goes through SqlEscapeString
            ' before being embedded.
            strSQL = "SELECT fldKillNumber FROM Delivery WHERE (fldKillNumber = '" & mdlGeneralSQLCE.SqlEscapeString(strKillnumber) & "')"
            dsDelivery = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            ' Any number of matching rows counts as scanned, so duplicate rows are harmless here.
            If dsDelivery.Tables(0).Rows.Count > 0 Then
                blnScanned = True
            End If

        Catch ex As Exception

            Select Case Err.Number

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return blnScanned

    End Function

    ''' <summary>
    ''' Same test as CheckCarcassDeliveryScanned, but against the local Batch table.
    ''' </summary>
    Public Function CheckCarcassBatchScanned(ByVal strKillnumber As String) As Boolean

        Dim blnScanned As Boolean

        Try

            Dim dsBatch As DataSet
            Dim strSQL As String
            blnScanned = False

            strSQL = "SELECT fldKillNumber FROM Batch WHERE (fldKillNumber = '" & mdlGeneralSQLCE.SqlEscapeString(strKillnumber) & "')"
            dsBatch = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            If dsBatch.Tables(0).Rows.Count > 0 Then
                blnScanned = True
            End If

        Catch ex As Exception

            Select Case Err.Number

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return blnScanned

    End Function

    ''' <summary>
    ''' Derives a carton count from the order note of an SMS order. Returns 0 when the note has no
    ''' usable number or the lookup fails, since intCartons starts at the Integer default.
    ''' </summary>
    Public Function GetSMSCartonCount(ByVal lngOrderID As Long) As Integer

        Dim intCartons As Integer

        Try

            Dim strOrderNote As String
            Dim intpos1 As Integer
            Dim intpos2 As Integer
            Dim strString As String

            strOrderNote = GetSMSOrderNote(lngOrderID)
            ' intpos1 is the 1-based position of the first ": " in the whole note, or 0 when there
            ' is none.
            intpos1 = InStr(strOrderNote, ": ")
            ' intpos2 is searched in the substring starting one character after intpos1. Its value
            ' is therefore relative to that substring, not to the whole note.
            intpos2 = InStr(Mid(strOrderNote, intpos1 + 1), ": ")

            If intpos1 > 0 And intpos2 > 0 Then
                strString = Mid(strOrderNote, intpos1 + 2, intpos2 - intpos1)
                ' The extracted text is converted only when IsNumeric accepts it; otherwise the
                ' count stays 0.
                If IsNumeric(strString) Then
                    intCartons = CInt(strString)
                End If
            End If

        Catch ex As Exception

            Select Case Err.Number

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return intCartons

    End Function

    ''' <summary>
    ''' Fetches the OrderNote of one order from the SMS database through clsSQLServer. The same
    ''' pause follows as for the web-service calls. Returns "" when no order matches or the query
    ''' fails.
    ''' </summary>
    Public Function GetSMSOrderNote(ByVal lngOrderID As Long) As String

        Dim strSMSClientCode As String
        strSMSClientCode = ""

        Try

            Dim dsConsignmentDetails As DataSet
            Dim strSQL As String


            strSQL = "SELECT OrderNote FROM Orders WHERE (OrderID = " & lngOrderID & ")"
            dsConsignmentDetails = clsSQLServer.GetDataSetSMS_SQL(strSQL)
            DelaymSeconds((intmSecWSDelay))

            If dsConsignmentDetails.Tables(0).Rows.Count > 0 Then
                ' Only the first row is used. A NULL note cannot be cast to String, so it lands in
                ' the Catch and "" is returned.
                strSMSClientCode = CType(dsConsignmentDetails.Tables(0).Rows(0)("OrderNote"), String)
            End If

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return strSMSClientCode

    End Function

    ''' <summary>
    ''' Same pattern as GetSMSOrderNote, but reads the item note for one product line of an order.
    ''' Returns "" when there is no such line or an error occurs.
    ''' </summary>
    Public Function GetSMSOrderProductNote(ByVal lngOrderID As Long, ByVal lngProductID As Long) As String

        Dim strSMSNote As String
        strSMSNote = ""

        Try

            Dim dsOrderDetails As DataSet
            Dim strSQL As String

            strSQL = "SELECT OrderItemNote FROM OrdersDetails WHERE (OrderID = " & lngOrderID & ") AND (ProductID = " & lngProductID & ")"
            dsOrderDetails = clsSQLServer.GetDataSetSMS_SQL(strSQL)
            DelaymSeconds((intmSecWSDelay))

            If dsOrderDetails.Tables(0).Rows.Count > 0 Then
                strSMSNote = CType(dsOrderDetails.Tables(0).Rows(0)("OrderItemNote"), String)
            End If

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

        Return strSMSNote

    End Function

    ''' <summary>
    ''' Tells the web service to run its goods-received processing. No result comes back, so callers
    ''' only learn of failure through the message box.
    ''' </summary>
    Public Sub ProcessGoodsReceivedWS()

        Try

            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL
            objPCSWS.ProcessGoodsReceived()
            DelaymSeconds((intmSecWSDelay))

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Same as ProcessGoodsReceivedWS, but triggers the service's goods-despatched processing.
    ''' </summary>
    Public Sub ProcessGoodsDespatchedWS()

        Try

            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL
            objPCSWS.ProcessGoodsDespatched()
            DelaymSeconds((intmSecWSDelay))

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Same as ProcessGoodsReceivedWS, but triggers the service's sub-operation processing.
    ''' </summary>
    Public Sub ProcessSubOperationsWS()

        Try

            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL
            objPCSWS.ProcessSubOperation()
            DelaymSeconds((intmSecWSDelay))

        Catch ex As Exception

            Select Case Err.Number

                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & "Check Wireless Indicator and Try Again.", "Communication Error")

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Waits at least lngmSeconds milliseconds while keeping the UI responsive. The wait is polled
    ''' in roughly 10 ms steps, so it may overshoot by about one step.
    ''' </summary>
    Public Sub DelaymSeconds(ByVal lngmSeconds As Long)

        Try

            Dim lngCurrentTickcount As Long
            Dim lngElapsed As Long

            lngCurrentTickcount = Environment.TickCount()
            lngElapsed = 0

            While lngElapsed < lngmSeconds
                ' DoEvents lets the form repaint and handle input during the wait. The Sleep stops
                ' the loop from spinning the CPU.
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
                ' TickCount is a 32-bit value that wraps to negative. Masking the difference to 32
                ' bits keeps elapsed time correct across the wrap. For example, a start of
                ' 2147483640 and a later tick of -2147483646 give -4294967286, which masks to 10.
                lngElapsed = (CLng(Environment.TickCount) - lngCurrentTickcount) And &HFFFFFFFFL
            End While

        Catch ex As Exception

            Select Case Err.Number

                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

    End Sub

    Public Sub SetGridDefaultRowHeight(ByVal dg As DataGrid, ByVal cy As Integer)

        ' The desktop DataGrid's row height is PreferredRowHeight, on the grid and on each table style.
        dg.PreferredRowHeight = cy
        For Each tsStyle As DataGridTableStyle In dg.TableStyles
            tsStyle.PreferredRowHeight = cy
        Next

    End Sub

    ''' <summary>
    ''' Sets the height of a single grid row by writing non-public fields through reflection. If the
    ''' grid type has no "m_rlrow" field, it returns without changing anything.
    ''' </summary>
    Public Sub SetGridRowHeight(ByVal dg As DataGrid, ByVal nRow As Integer, ByVal cy As Integer)

        Dim rowList As New ArrayList()
        Dim row As New Object()
        Dim fiRows As FieldInfo = dg.GetType().GetField("m_rlrow", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static)
        If fiRows Is Nothing Then Exit Sub ' the desktop DataGrid has no per-row height
        rowList = CType(fiRows.GetValue(dg), ArrayList)

        ' nRow indexes the internal row list directly. An index outside the list throws here, and
        ' nothing in this method catches it.
        row = rowList.Item(nRow)
        row.GetType().GetField("m_cy", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).SetValue(row, cy)

    End Sub

    ''' <summary>
    ''' Writes a log entry to the server's LOG table by sending an INSERT through the web service's
    ''' ExecuteSQLStatement. Returns that call's Boolean result, or False when an exception is
    ''' caught.
    ''' </summary>
    Public Function UpdateIXRORIOLog(ByVal intOperator As Integer, ByVal intType As Integer, ByVal strDescription As String) As Boolean

        Try

            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL
            ' Only the description is text and needs escaping; the two integers are embedded as
            ' numbers. GETDATE() is evaluated on the server, so the logged time comes from the
            ' server's clock, not the device's.
            Dim strSQL As String = "INSERT INTO LOG (fldLogDescription, fldLogTypeID ,fldOperatorCode, fldLogDateTime) VALUES ('" & mdlGeneralSQLCE.SqlEscapeString(strDescription) & "', " & intType & " ," & intOperator & ",GETDATE())"
            UpdateIXRORIOLog = objPCSWS.ExecuteSQLStatement(strSQL)
            DelaymSeconds((intmSecWSDelay))

        Catch ex As Exception

            Select Case Err.Number


                Case Else
                    MessageBox.Show("Error " & Err.Number & ": " & ex.Message)

            End Select

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Returns the text before the first comma. For example "ABC,42" gives "ABC". With no comma, or
    ''' a comma in the first position, the result is "".
    ''' </summary>
    Public Function ExtractCustomerName(ByVal strData As String) As String
        Dim strCustomerName As String
        strCustomerName = ""

        Try
            Dim intPos As Integer = InStr(strData, ",")
            If intPos > 0 Then
                strCustomerName = Mid(strData, 1, intPos - 1)
            Else
                strCustomerName = ""
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return strCustomerName
    End Function

#End Region

End Module
