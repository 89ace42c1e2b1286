Imports RenveTec.mdlIXRORIOWinCETerminal
Imports RenveTec.mdlGeneralSQLCE
Imports System.Globalization

Partial Module mdlIXRORIOWinCETerminal

#Region " Global Variables "

#End Region

#Region " UpdateMSAGrading "

    ''' <summary>
    ''' Clears the shared blnError flag before starting, so that a caller reading it afterwards sees
    ''' only the outcome of this upload.
    ''' </summary>
    Public Sub UploadMSAGradingOfflineWS()
        '09/04/08 - added blnError = False
        Try
            Dim da As SqlServerCe.SqlCeDataAdapter
            Dim ds As New DataSet
            Dim strSQL As String
            Dim intRecordCount As Integer
            Dim lngRowCount As Long

            Dim cnnCE As SqlServerCe.SqlCeConnection


            Dim strSQLUpload As String
            Dim strUploadedKillNumbers As String = ""

            ' All uploads go through this one web service proxy, which points at the URL held in
            ' strIXRORIOWebServicesURL.
            Dim objPCSWS As New IXRORIO.IXRORIOWebServices
            objPCSWS.Url = strIXRORIOWebServicesURL

            blnError = False

            ' The whole GradeData table is read into memory, and the local connection is closed
            ' before any web calls, so no connection stays open during slow network work.
            cnnCE = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
            cnnCE.Open()

            strSQL = "SELECT * FROM GradeData"
            da = New SqlServerCe.SqlCeDataAdapter(strSQL, cnnCE)
            da.Fill(ds)
            cnnCE.Close()
            cnnCE.Dispose()

            ' intSubmitSQLRecordCount is the batch size: the counter drops by one for each UPDATE
            ' added, and a batch is sent when it reaches zero.
            intRecordCount = intSubmitSQLRecordCount

            strSQLUpload = ""

            ' The loop runs from 1 to the row count, so each row is read at index lngRowCount - 1.
            For lngRowCount = 1 To ds.Tables(0).Rows.Count Step 1
                ' An UPDATE is built only when CheckCarcassExists returns True for the row's kill
                ' number. Other rows are neither sent nor listed for deletion, so they stay in
                ' GradeData for a later run.
                If CheckCarcassExists(CLng(ds.Tables(0).Rows(lngRowCount - 1)("fldKillNumber"))) = True Then
                    ' Each UPDATE is appended with a leading space so several statements travel in
                    ' one call. Text fields are escaped by doubling single quotes, and numeric
                    ' fields go through SQLNumber.
                    strSQLUpload = strSQLUpload + " UPDATE [KILL] " & _
                        "SET fldMSADNABarcode = '" & Replace(ds.Tables(0).Rows(lngRowCount - 1)("fldMSADNABarcode").ToString(), "'", "''") & "', " & _
                        "fldMSALoinTemp = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSALoinTemp")) & ", " & _
                        "fldMSAOSS = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAOSS")) & ", " & _
                        "fldMSAEMA = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAEMA")) & ", " & _
                        "fldMSAHumpHeight = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAHumpHeight")) & ", " & _
                        "fldMSAMeatColour = '" & Replace(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAMeatColour").ToString(), "'", "''") & "', " & _
                        "fldMSAFatColour = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAFatColour")) & ", " & _
                        "fldMSAPHU = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAPHU")) & ", " & _
                        "fldMSAAUSMB = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAAUSMB")) & ", " & _
                        "fldMSAMB = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAMB")) & ", " & _
                        "fldMSARibFat = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSARibFat")) & ", " & _
                        "fldMSARib = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSARib")) & ", " & _
                        "fldMSAGradeCode = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAGradeCode")) & ", " & _
                        "fldMSAGrader = '" & Replace(ds.Tables(0).Rows(lngRowCount - 1)("fldMSAGrader").ToString(), "'", "''") & "' " & _
                        "WHERE (fldKillNumber = " & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldKillNumber")) & ")"

                    ' Kill numbers are collected with a leading comma, for example ",101,102";
                    ' Mid(…, 2) later strips that comma to form the IN list "101,102".
                    strUploadedKillNumbers = strUploadedKillNumbers & "," & SQLNumber(ds.Tables(0).Rows(lngRowCount - 1)("fldKillNumber"))

                    intRecordCount = intRecordCount - 1
                End If

                ' Example with a batch size of 3 and seven matching rows: batches are sent after
                ' rows 3 and 6, the counter resets each time, and row 7 goes in the final call
                ' after the loop.
                If intRecordCount = 0 Then

                    objPCSWS.ExecuteSQLStatement(strSQLUpload)
                    ' Each web call is followed by a pause from DelaymSeconds before the next
                    ' call.
                    DelaymSeconds(10)

                    intRecordCount = intSubmitSQLRecordCount
                    strSQLUpload = ""

                End If
            Next

            ' Sends whatever statements remain after the last full batch.
            objPCSWS.ExecuteSQLStatement(strSQLUpload)
            DelaymSeconds(10)

            blnError = False

            If blnError = False And strUploadedKillNumbers <> "" Then
                ' Local rows are deleted only after every upload call has returned. An exception
                ' in any call jumps to Catch, so no GradeData rows are deleted in that case.
                SQLCEExecuteSQLStatement("DELETE FROM GradeData WHERE fldKillNumber IN (" & Mid(strUploadedKillNumbers, 2) & ")", strConnectionStringCE)
            End If

        Catch ex As Exception
            ' On failure the flag is set and the message is shown. The exception is not rethrown,
            ' so the caller learns of the failure only through blnError.
            blnError = True

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Turns a field into SQL literal text. DBNull becomes the keyword NULL, and other values pass
    ''' through Decimal with the invariant culture, so 5.5 is written "5.5" even on a device whose
    ''' locale uses a decimal comma. A value that cannot convert throws into the caller's Catch.
    ''' </summary>
    Private Function SQLNumber(ByVal value As Object) As String
        If IsDBNull(value) Then Return "NULL"
        Return Convert.ToDecimal(value, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

#End Region

#Region " InsertNewPallet "
    Public Function InsertNewPallet(ByVal strProductCode As String, ByVal sngCount As Single, ByVal sngWeight As Single) As Long
        Try
            Dim PCSWS As New IXRORIO.IXRORIOWebServices
            PCSWS.Url = strIXRORIOWebServicesURL
            ' The result is set to 0 before the call, so the function returns 0 when the web
            ' service call throws.
            InsertNewPallet = 0
            ' The pallet is recorded against the operator held in intCurrentOperator, not one
            ' passed in.
            InsertNewPallet = PCSWS.InsertNewPallet(strProductCode, sngCount, sngWeight, intCurrentOperator)
            DelaymSeconds(10)

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Function

#End Region

#Region " GetCurrentDeliveryToUpload "
    Public Function GetCurrentDeliveryToUpload() As Integer
        Try
            Dim strSQL As String
            Dim dtsTempHeader As DataSet

            GetCurrentDeliveryToUpload = 0

            ' Us the MIN Delivery ID as it is obvious the ID SHOULD be incremented, OR passed back from the Web Service
            ' For now, switched over to Min as there is a problem be incomplete deliveries being uploaded
            '09/04/07 - switched from max to min for problem with internet connection ie deaths
            strSQL = "SELECT MIN(fldDeliveryID) AS MinID FROM Delivery WHERE (fldDeliveryUploaded = 0)"
            ' MIN over no matching rows still returns one row, holding NULL, which is why the
            ' check below tests for DBNull as well as the row count.
            dtsTempHeader = SQLCEReturnDataSet(strSQL)

            If dtsTempHeader.Tables(0).Rows.Count > 0 And IsDBNull(dtsTempHeader.Tables(0).Rows(0)(0)) = False Then
                ' Returns the oldest delivery ID not yet uploaded. It returns 0 when every
                ' delivery is uploaded or the query fails.
                GetCurrentDeliveryToUpload = CInt(dtsTempHeader.Tables(0).Rows(0)(0))
            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Function

#End Region

#Region " UpdateDeliveryHeaderUploaded "
    ''' <summary>
    ''' Marks one local delivery as uploaded so that GetCurrentDeliveryToUpload moves on to the next
    ''' one. Unlike its neighbours, it does not set blnError on failure.
    ''' </summary>
    Public Sub UpdateDeliveryIDUploaded(ByVal intDeliveryID As Integer)
        Try
            Dim sql As String

            sql = "UPDATE Delivery SET fldDeliveryUploaded = 1 WHERE (fldDeliveryID = " & intDeliveryID & ")"
            SQLCEExecuteSQLStatement(sql, strConnectionStringCE)

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Sub

#End Region

#Region " InsertNewDelivery "
    Public Function InsertNewDelivery(ByVal strTruckRego As String, ByVal intOperatorCode As Integer, ByVal lngCustomerID As Long, ByVal strNote As String) As Long
        Try
            Dim PCSWS As New IXRORIO.IXRORIOWebServices
            blnError = False
            ' The result starts at 1, so a failed web call still returns 1. Callers must check
            ' blnError to tell failure from a real ID.
            InsertNewDelivery = 1

            PCSWS.Url = strIXRORIOWebServicesURL

            InsertNewDelivery = PCSWS.InsertNewDelivery(strTruckRego, intOperatorCode, lngCustomerID, strNote)
            DelaymSeconds(10)

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Function

#End Region

#Region " Finished Goods "

    Public Function InsertNewGoodsDespatch(ByVal strOrderNo As String, ByVal strCustomer As String, ByVal strNote As String, ByVal intOperatorCode As Integer) As Long
        Try
            Dim PCSWS As New IXRORIO.IXRORIOWebServices
            blnError = False
            ' As in InsertNewDelivery, the result starts at 1, so blnError is the only sign that
            ' the web call failed.
            InsertNewGoodsDespatch = 1
            PCSWS.Url = strIXRORIOWebServicesURL

            InsertNewGoodsDespatch = PCSWS.InsertNewGoodsDespatched(strOrderNo, strCustomer, strNote, intOperatorCode)
            DelaymSeconds(10)

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Function

    Public Function InsertNewGoodsReceived(ByVal strOrderNo As String, ByVal strSupplier As String, _
    ByVal strNote As String, ByVal intOperatorCode As Integer) As Long
        Try
            blnError = False

            ' Here the result starts at 0, so a failed web call returns 0 as well as setting
            ' blnError.
            InsertNewGoodsReceived = 0

            Dim PCSWS As New IXRORIO.IXRORIOWebServices
            PCSWS.Url = strIXRORIOWebServicesURL
            InsertNewGoodsReceived = PCSWS.InsertNewGoodsReceived(strOrderNo, strSupplier, strNote, intOperatorCode)

            DelaymSeconds(10)

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

    Public Sub PrintPalletLabel(ByVal lngPaqlletID As Long)
        Try
            blnError = False

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally

        End Try
    End Sub

#End Region

#Region " EAN128/EAN13 functions "

    Public Function CheckEAN128BarcodeValid(ByVal strEAN128Barcode As String) As Boolean
        Try
            ' The check works on the digits kept by RemoveNonNumeric, so any separators in a
            ' scanned or typed code do not count toward its length.
            strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)
            CheckEAN128BarcodeValid = False
            ' Accepts codes that start with the GS1 application identifier 01 and have 35, 36 or
            ' 44-plus digits. The 44-digit form matches the layout built by MergeToEANBarcode.
            ' Lengths 37 to 43 are rejected.
            If Mid(strEAN128Barcode, 1, 2) = "01" And (Len(strEAN128Barcode) = 35 Or Len(strEAN128Barcode) = 36 Or Len(strEAN128Barcode) = 44 Or Len(strEAN128Barcode) > 44) Then CheckEAN128BarcodeValid = True
            '02/04/13 - added for UPC-A
            If Len(strEAN128Barcode) = 12 Then CheckEAN128BarcodeValid = True

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

    '09/04/09
    Public Function CheckEAN128PalletBarcodeValid(ByVal strEAN128Barcode As String) As Boolean
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)
        Try
            CheckEAN128PalletBarcodeValid = False
            ' Accepts a code starting with GS1 identifier 00 (SSCC) only when it has 19 or 20
            ' digits; "00" plus 18 digits gives 20.
            If Mid(strEAN128Barcode, 1, 2) = "00" And (Len(strEAN128Barcode) = 19 Or Len(strEAN128Barcode) = 20) Then CheckEAN128PalletBarcodeValid = True

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

    Public Function ExtractProductCode(ByVal strEAN128Barcode As String) As String
        Dim strProductCode As String = ""
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

        Try
            If Len(strEAN128Barcode) = 12 Then
                ' A 12-digit code is taken whole as the product code.
                strProductCode = Mid(strEAN128Barcode, 1, 12)
            Else
                ' In the 44-digit layout, positions 1 to 3 hold "019" and positions 4 to 15 hold
                ' the 12-digit product code that the Merge functions insert, so characters 4 to 15
                ' are taken.
                strProductCode = Mid(strEAN128Barcode, 4, 12)
            End If
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return strProductCode
    End Function

    Public Function ExtractWeight(ByVal strEAN128Barcode As String) As String
        Dim strWeight As String = ""
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)
        Try
            ' Positions 17 to 20 hold the GS1 weight identifier 310n, where n is the number of
            ' decimals in the six-digit value at positions 21 to 26. For example, "3102" followed
            ' by "001250" gives "0012.50".
            If Mid(strEAN128Barcode, 17, 4) = "3101" Then
                strWeight = Mid(strEAN128Barcode, 21, 5) & "." & Mid(strEAN128Barcode, 26, 1)
            ElseIf Mid(strEAN128Barcode, 17, 4) = "3102" Then
                strWeight = Mid(strEAN128Barcode, 21, 4) & "." & Mid(strEAN128Barcode, 25, 2)
            ElseIf Mid(strEAN128Barcode, 17, 4) = "3103" Then
                strWeight = Mid(strEAN128Barcode, 21, 3) & "." & Mid(strEAN128Barcode, 24, 3)
            Else
                ' Any other identifier is read as two decimals, the same as 3102. The result is a
                ' string and keeps its leading zeros.
                strWeight = Mid(strEAN128Barcode, 21, 4) & "." & Mid(strEAN128Barcode, 25, 2)
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return strWeight
    End Function

    Public Function ExtractTransactionNo(ByVal strEAN128Barcode As String) As Long
        ExtractTransactionNo = 0
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)
        Try
            ' Codes shorter than 37 digits carry no transaction field and return 0.
            If Len(strEAN128Barcode) < 37 Then
                ExtractTransactionNo = 0
            Else
                ' Everything from position 37 on is the transaction number. In a 44-digit code
                ' built by MergeToEANBarcode this is the 8-digit ddHHmmss time, so "15093045"
                ' becomes 15093045.
                ExtractTransactionNo = CLng(Mid(strEAN128Barcode, 37))
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

    Public Function ExtractPalletNo(ByVal strEAN128Barcode As String) As Long
        ExtractPalletNo = 0
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)
        Try
            ' Codes longer than 20 digits are not pallet codes and return 0.
            If Len(strEAN128Barcode) > 20 Then
                ExtractPalletNo = 0
            Else
                ' Drops the final digit, then reads from position 13. A 20-digit SSCC leaves 19
                ' digits, so positions 13 to 19 give a 7-digit pallet number.
                strEAN128Barcode = Mid(strEAN128Barcode, 1, Len(strEAN128Barcode) - 1)
                ExtractPalletNo = CLng(Mid(strEAN128Barcode, 13))
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

#End Region

#Region " Pallet Processing "

    Public Sub ProcessPallet(ByVal dt As DataTable)
        Dim dr As DataRow

        Try
            ' Each row's EAN, total weight and total count go to UpdateDatabase2 in table order.
            ' An exception stops the loop at the failing row, and rows before it stay processed.
            For Each dr In dt.Rows
                UpdateDatabase2(CStr(dr("EAN")), CSng(dr("TotalWeight")), CInt(dr("TotalCount")))
                ' DoEvents lets the UI process pending messages between rows of a long pallet.
                Application.DoEvents()
            Next
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Sub

#End Region

#Region " Check Barcode Frame "

    Public Function CheckBarcodeFrame(ByVal strModifiedFrameBarcode As String) As String
        Try
            ' Each of the characters + ' & and " is doubled. Every replacement targets a different
            ' character, so their order does not change the result; "AB'C&D" becomes "AB''C&&D".
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, "+", "++")
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, "'", "''")
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, "&", "&&")
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, """", """""")

            CheckBarcodeFrame = strModifiedFrameBarcode

        Catch ex As Exception
            ' An empty string is returned if the replacements throw.
            CheckBarcodeFrame = ""

            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

#End Region

#Region " CheckProductCode "

    Public Function CheckProductCodeEntry(ByVal strProductCode As String) As Boolean
        Try
            CheckProductCodeEntry = False

            ' A product code is valid when GetProductBarcodeByProductCode returns a non-empty
            ' barcode for it.
            If Len(GetProductBarcodeByProductCode(strProductCode)) > 0 Then
                CheckProductCodeEntry = True
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

#End Region

#Region " CheckProductWeight "

    Public Function CheckProductWeightEntry(ByVal strProductWeight As String) As Boolean
        Try
            ' The digits after the last "." are counted as decimals; with no "." the count is 0.
            Dim intIndexOf As Integer = strProductWeight.LastIndexOf(".")
            Dim intLenStrWeight As Integer

            If intIndexOf = -1 Then
                intLenStrWeight = Len(strProductWeight)
            Else
                intLenStrWeight = intIndexOf + 1
            End If

            ' Example: for "12.345" the dot is at index 2, so the whole part counts 3 characters
            ' and 6 - 3 = 3 decimals, which fails. "12." has 0 decimals and passes. The text is
            ' not checked for being numeric.
            Dim intDecimalPlaces As Integer = Len(strProductWeight) - intLenStrWeight

            CheckProductWeightEntry = False
            If intDecimalPlaces >= 0 And intDecimalPlaces <= 2 Then CheckProductWeightEntry = True

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

#End Region

#Region " Create EAN barcode "

    Public Function MergeToEANBarcode(ByVal strProductCode As String, ByVal strProductWeight As String) As String
        Dim strEANBarcode As String = ""
        Try
            ' The weight is scaled to hundredths and zero-padded to six digits, so "12.5" becomes
            ' 1250 and then "001250". This matches the 3102 (two decimal) identifier written after
            ' it.
            Dim lngProductWeight As Long = CInt(CSng(strProductWeight) * 100)
            Dim strProductWeight2 As String = Format(lngProductWeight, "000000")

            ' The layout is "019", the 12-digit product code, "0", "3102", six weight digits, a
            ' fixed 10-digit block and the 8-digit ddHHmmss time. That gives 44 digits when the
            ' product code has 12, the length ExtractProductCode, ExtractWeight and
            ' ExtractTransactionNo rely on.
            strEANBarcode = "019" & strProductCode & "03102" & strProductWeight2 & "1301010021" & _
                            Format(Now, "ddHHmmss")
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return strEANBarcode
    End Function

    Public Function MergeToEANBarcodeFromProductCode(ByVal strProductCode As String, ByVal strProductWeight As String) As String
        Dim strEANBarcode As String = ""
        Dim strProductBarcode As String
        Dim strProductWeight2 As String
        Try
            ' The product's stored barcode is looked up and padded to 12 digits with
            ' AddLeadingZeros, so a short barcode still fills positions 4 to 15.
            strProductBarcode = AddLeadingZeros(GetProductBarcodeByProductCode(strProductCode), 12)
            Dim lngProductWeight As Long = CInt(CSng(strProductWeight) * 100)
            strProductWeight2 = Format(lngProductWeight, "000000")

            strEANBarcode = "019" & strProductBarcode & "03102" & strProductWeight2 & "1301010021" & _
                            Format(Now, "ddHHmmss")
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return strEANBarcode
    End Function

    Public Function MergeToEANBarcode36(ByVal strProductCode As String, ByVal strProductWeight As String, ByVal strTransactionID As String) As String
        Dim strEANBarcode As String = ""
        Try
            Dim lngProductWeight As Long = CInt(CSng(strProductWeight) * 100)
            Dim strProductWeight2 As String = Format(lngProductWeight, "000000")

            ' Same layout as MergeToEANBarcode, but the trailing field is the given transaction ID
            ' padded to 8 digits instead of the current time, so ExtractTransactionNo returns that
            ' ID.
            strEANBarcode = "019" & strProductCode & "03102" & strProductWeight2 & "1301010021" & _
                            AddLeadingZeros(strTransactionID, 8)

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return strEANBarcode
    End Function

#End Region

End Module
