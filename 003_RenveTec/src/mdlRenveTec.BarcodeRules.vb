' Builds, validates and parses the numeric EAN128 barcodes used for cartons and pallets. It also
' keeps track of which local Delivery row is next to upload, and creates deliveries, despatches
' and receipts or looks up carcass data through the IXRORIO web service. Shared module state ties
' these together: blnError flags a failed service or database call, strIXRORIOWebServicesURL
' points every service proxy, and intTempNumber supplies the two-digit suffix for time-stamped
' carton barcodes. No method lets an exception escape its Try block; each shows the message in a
' MessageBox and returns its initial default, such as 0, "" or False.
Imports System.Windows.Forms
Imports System.Data.SqlServerCe
Imports RenveTec.mdlGeneralRoutines
Imports RenveTec.mdlGeneralSQLCE

Partial Module mdlRenveTec

    ''' <summary>
    ''' Finds the lowest fldDeliveryID that has not yet been flagged as uploaded, or returns 0 when
    ''' there is none or the query fails.
    ''' </summary>
    Public Function GetCurrentDeliveryToUpload() As Integer
        Dim sqlString As String
        Dim dstData As DataSet

        Try

            GetCurrentDeliveryToUpload = 0

            ' MIN over an empty match still yields one row whose value is DBNull, so the null test
            ' below is what separates "nothing pending" from a real ID.
            sqlString = "SELECT MIN(fldDeliveryID) AS MinID FROM Delivery " & _
                        "WHERE (fldDeliveryUploaded = 0)"
            dstData = SQLCEReturnDataSet(sqlString)

            If dstData.Tables(0).Rows.Count > 0 And (Not IsDBNull(dstData.Tables(0).Rows(0).Item(0))) Then

                GetCurrentDeliveryToUpload = CInt(dstData.Tables(0).Rows(0).Item(0))

            End If

        Catch ex As Exception

            ' Only sets blnError to True; callers that read it should clear it themselves, because
            ' this function never resets it.
            blnError = True

            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally

        End Try

    End Function

    Public Sub UpdateDeliveryIDUploaded(ByVal intDeliveryID As Integer)

        Dim sqlString As String

        Try

            ' Setting the flag to 1 removes the row from the WHERE clause of
            ' GetCurrentDeliveryToUpload, so calling this after each upload moves that function on
            ' to the next-lowest pending ID.
            sqlString = "UPDATE Delivery SET fldDeliveryUploaded = 1 " & _
                        "WHERE (fldDeliveryID = " & CStr(intDeliveryID) & ")"

            SQLCEExecuteSQLStatement(sqlString, strConnectionStringCE)

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Creates a delivery through the web service and returns the ID the service gives back.
    ''' </summary>
    Public Function InsertNewDelivery(ByVal strTruckRego As String, ByVal intOperatorCode As Integer, ByVal lngCustomerID As Long, ByVal strNote As String) As Long

        Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices
        Dim retDeliveryID As Long


        Try

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            blnError = False
            ' Because the Finally block assigns the result, this 1 is what the caller receives if
            ' the proxy or the call throws; blnError is then True.
            retDeliveryID = 1

            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            retDeliveryID = objIXRORIOWebServices.InsertNewDelivery(strTruckRego, intOperatorCode, lngCustomerID, strNote)

            ' The 10 ms pause via DelaymSeconds runs only after a call that succeeds, because a
            ' throwing call jumps straight to Catch.
            DelaymSeconds(10)
        Catch ex As Exception

            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally

            objIXRORIOWebServices = Nothing
            InsertNewDelivery = retDeliveryID

        End Try

    End Function
    ''' <summary>
    ''' Follows the same pattern as InsertNewDelivery, with InsertNewGoodsDespatched on the service;
    ''' a failed call returns 1 and sets blnError.
    ''' </summary>
    Public Function InsertNewGoodsDespatch(ByVal strOrderNo As String, ByVal strCustomer As String, ByVal strNote As String, ByVal intOperatorCode As Integer) As Long

        Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices
        Dim retFinishedGoodsID As Long

        Try

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            blnError = False
            retFinishedGoodsID = 1

            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            retFinishedGoodsID = objIXRORIOWebServices.InsertNewGoodsDespatched(strOrderNo, strCustomer, strNote, intOperatorCode)

            DelaymSeconds(10)

        Catch ex As Exception

            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally

            objIXRORIOWebServices = Nothing
            InsertNewGoodsDespatch = retFinishedGoodsID

        End Try

    End Function
    Public Function InsertNewGoodsReceived(ByVal strOrderNo As String, ByVal strSupplier As String, ByVal strNote As String, ByVal intOperatorCode As Integer) As Long

        Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices
        Dim retGoodsReceivedID As Long

        Try

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            blnError = False
            ' Unlike the two functions above, the fallback here is 0, so a failed receipt returns
            ' 0 with blnError set to True.
            retGoodsReceivedID = 0

            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            retGoodsReceivedID = objIXRORIOWebServices.InsertNewGoodsReceived(strOrderNo, strSupplier, strNote, intOperatorCode)

            DelaymSeconds(10)

        Catch ex As Exception

            blnError = True

            If ex.Message <> "" Then MessageBox.Show(ex.Message)

        Finally

            objIXRORIOWebServices = Nothing
            InsertNewGoodsReceived = retGoodsReceivedID

        End Try

    End Function
    Public Sub PrintPalletLabel(ByVal lngPaqlletID As Long)

        Try

            blnError = False

        Catch ex As Exception

            blnError = True

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Accepts a carton barcode when its digits start with 01 followed by 9, 1 or 0, or when its
    ''' digit count is 12 or 13.
    ''' </summary>
    Public Function CheckEAN128BarcodeValid(ByVal strEAN128Barcode As String) As Boolean

        Try

            ' Every position test below is made on the output of RemoveNonNumeric, not on the raw
            ' scan.
            strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

            CheckEAN128BarcodeValid = False 'initialise flag to false

            'Check if barcode is good
            'Must be P1 (01) starter for EAN128 label
            'All labels commence with 01
            If Mid(strEAN128Barcode, 1, 2) = "01" Then
                Select Case Mid(strEAN128Barcode, 3, 1)
                    Case "9"
                        'Boxed Product
                        CheckEAN128BarcodeValid = True
                    Case "1"
                        'Bulk Products
                        CheckEAN128BarcodeValid = True
                    Case "0"
                        'Returns
                        CheckEAN128BarcodeValid = True
                    Case Else
                        'Unknown
                        CheckEAN128BarcodeValid = False
                End Select
            End If

            ' This test can only raise the result to True, never lower it; for example, a 13-digit
            ' string starting 015 fails the prefix test but still returns True.
            If Len(strEAN128Barcode) = 12 Or Len(strEAN128Barcode) = 13 Then
                CheckEAN128BarcodeValid = True
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function CheckEAN128PalletBarcodeValid(ByVal strEAN128Barcode As String) As Boolean

        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

        Try

            'Check if barcode is good

            CheckEAN128PalletBarcodeValid = False 'initialise flag to false

            ' Example: a 20-digit string starting 00 returns True, while the same prefix with 18
            ' digits returns False.
            If Mid(strEAN128Barcode, 1, 2) = "00" And (Len(strEAN128Barcode) = 19 Or Len(strEAN128Barcode) = 20) Then CheckEAN128PalletBarcodeValid = True

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' A 12-digit input is returned whole; any other length returns digits 4 to 15. That matches
    ''' the 12-digit code that the Merge functions place after their 019 prefix.
    ''' </summary>
    Public Function ExtractProductCode(ByVal strEAN128Barcode As String) As String

        ExtractProductCode = "0"
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

        Try
            If Len(strEAN128Barcode) = 12 Then
                ExtractProductCode = Mid(strEAN128Barcode, 1, 12)
            Else
                ExtractProductCode = Mid(strEAN128Barcode, 4, 12)
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try


    End Function

    Public Function ExtractQty(ByVal strEAN128Barcode As String) As Integer

        ExtractQty = "1"
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

        Try
            ' Only a 32-digit string carries a quantity, at digits 29 to 32; every other length
            ' yields 1.
            If Len(strEAN128Barcode) = 32 Then
                ExtractQty = Mid(strEAN128Barcode, 29, 4)
            Else
                ExtractQty = 1
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function ExtractWeight(ByVal strEAN128Barcode As String) As String

        ExtractWeight = ""
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

        Try
            ' Digits 17 to 20 hold the weight identifier, and its last digit picks the decimal
            ' places for the six digits at 21 to 26. For example, 3102 with 001234 gives
            ' "0012.34", and 3101 with 001234 gives "00123.4".
            If Len(strEAN128Barcode) >= 26 Then

                If Mid(strEAN128Barcode, 17, 4) = "3101" Then
                    ExtractWeight = Mid(strEAN128Barcode, 21, 5) & "." & _
                                    Mid(strEAN128Barcode, 26, 1)
                ElseIf Mid(strEAN128Barcode, 17, 4) = "3102" Then
                    ExtractWeight = Mid(strEAN128Barcode, 21, 4) & "." & _
                                    Mid(strEAN128Barcode, 25, 2)
                ElseIf Mid(strEAN128Barcode, 17, 4) = "3103" Then
                    ExtractWeight = Mid(strEAN128Barcode, 21, 3) & "." & _
                                    Mid(strEAN128Barcode, 24, 3)
                Else
                    ' Any other identifier at 17 to 20 is read with the two-decimal 3102 layout.
                    ExtractWeight = Mid(strEAN128Barcode, 21, 4) & "." & _
                                    Mid(strEAN128Barcode, 25, 2)
                End If
            Else
                'No weight spplied, assume zero
                ExtractWeight = "0"
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function ExtractTransactionNo(ByVal strEAN128Barcode As String) As Long

        ExtractTransactionNo = 0
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

        Try
            ' Strings shorter than 37 digits yield 0. A 42-digit string is read from digit 35, and
            ' any other longer one from digit 37. For a 44-digit barcode from MergeToEANBarcode,
            ' digit 37 onward is the HHmmss time plus the two-digit counter.
            If Len(strEAN128Barcode) < 37 Then
                ExtractTransactionNo = 0
            Else
                If Len(strEAN128Barcode) = 42 Then
                    ExtractTransactionNo = CLng(Mid(strEAN128Barcode, 35))
                Else
                    ExtractTransactionNo = CLng(Mid(strEAN128Barcode, 37))
                End If
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function ExtractPalletNo(ByVal strEAN128Barcode As String) As Long

        'Possible values:
        '(1)00990018514000000001
        '(1)009900185140000000018
        'Currently output to Disari Plus as:
        '00185140001

        ExtractPalletNo = 0
        strEAN128Barcode = RemoveNonNumeric(strEAN128Barcode)

        Try
            ' Strings over 20 digits yield 0. Otherwise the last digit is dropped and the
            ' remaining digits from 13 onward become the number, so a 20-digit input gives digits
            ' 13 to 19.
            If Len(strEAN128Barcode) > 20 Then
                ExtractPalletNo = 0
            Else
                'Remove last digit
                strEAN128Barcode = Mid(strEAN128Barcode, 1, Len(strEAN128Barcode) - 1)
                ExtractPalletNo = CLng(Mid(strEAN128Barcode, 13))
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Sub ProcessPallet(ByVal dt As DataTable)

        Dim row As DataRow


        Try
            For Each row In dt.Rows
                ' Each row must have EAN, TotalWeight and TotalCount columns convertible to
                ' String, Single and Integer. A bad row stops the loop after earlier rows have
                ' already been passed to UpdateDatabase2.
                UpdateDatabase2(CStr(row.Item("EAN")), CSng(row.Item("TotalWeight")), CInt(row.Item("TotalCount")))
                ' DoEvents lets the form process pending messages between rows of a long table.
                Application.DoEvents()
            Next

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Sub


    Public Function CheckBarcodeFrame(ByVal strModifiedFrameBarcode As String) As String

        CheckBarcodeFrame = ""
        Try
            'Clean out the potential +, ' and &
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, "+", "++")
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, "'", "''")
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, "&", "&&")
            strModifiedFrameBarcode = Replace(strModifiedFrameBarcode, Chr(34), Chr(34) & Chr(34))

            CheckBarcodeFrame = strModifiedFrameBarcode

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function
    ''' <summary>
    ''' A product code is valid only if it maps to a product barcode (a BIGINT): the lookup's
    ''' "Not Found" and "Null" are not numbers.
    ''' </summary>
    Public Function CheckProductCodeEntry(ByVal strProductCode As String) As Boolean

        CheckProductCodeEntry = False

        Try

            ' If the lookup throws, the message is shown and the result stays False.
            If IsNumeric(GetProductBarcodeByProductCode(strProductCode)) Then CheckProductCodeEntry = True

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try


    End Function

    Public Function CheckProductWeightEntry(ByVal strProductWeight As String) As Boolean
        Dim lngDPlace, lngDigits As Integer
        CheckProductWeightEntry = False

        Try

            'Standard weigh in kg's uses the '.' to represent grams
            lngDPlace = strProductWeight.LastIndexOf(".")
            If lngDPlace = -1 Then
                lngDPlace = Len(strProductWeight)
            Else
                lngDPlace = lngDPlace + 1
            End If
            lngDigits = Len(strProductWeight) - lngDPlace

            'Changed for new agcher weigher
            'Changed for toledo scale set at 6digits of weight 03/07/2014
            If lngDigits >= 0 And lngDigits <= 3 Then
                CheckProductWeightEntry = True
            End If

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function MergeToEANBarcode(ByVal strProductCode As String, ByVal strProductWeight As String) As String
        'Used for Boxing rooms boxing
        'This version of the merge is used where the carton label is defined with a decimal point
        ' eg: 12.345kgs
        'Used prior to the mdl G-Prefix configuration becoming effective 23/03/2010
        Dim TempWeight As Long
        Dim TempWeightText As String

        MergeToEANBarcode = ""
        ' The shared counter is advanced before anything else and wraps from 99 back to 1, so
        ' consecutive barcodes made in the same second still differ in their last two digits.
        intTempNumber = intTempNumber + 1
        If intTempNumber >= 100 Then intTempNumber = 1

        ' Pads the product code to 12 digits so that the identifier lands at digits 17 to 20 and
        ' the weight at 21 to 26, where ExtractWeight reads them.
        strProductCode = AddLeadingZeros(strProductCode, 12)

        Try

            ' Weight in kg is scaled to hundredths and zero-padded to six digits; for example,
            ' "12.34" becomes 1234 and then "001234". A non-numeric weight throws, and "" is
            ' returned.
            TempWeight = CInt(CSng(strProductWeight) * 100)
            TempWeightText = Format(TempWeight, "000000")
            ' The result is 019 + 12 digits + 03102 + 6 weight digits + the fixed 10-digit block +
            ' HHmmss + counter, or 44 digits in all.
            MergeToEANBarcode = "019" & strProductCode & _
                                "03102" & TempWeightText & _
                                "1301010021" & _
                                Format(Date.Now, "HHmmss") & _
                                Format(intTempNumber, "00")
        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function MergeToEANBarcodeFromProductCode(ByVal strProductCode As String, ByVal strProductWeight As String) As String
        Dim strProductBarcode As String
        Dim TempWeight As Long
        Dim TempWeightText As String

        MergeToEANBarcodeFromProductCode = ""

        Try
            ' Uses the barcode looked up for the product code rather than the code itself, and
            ' reuses the current intTempNumber without advancing it.
            strProductBarcode = AddLeadingZeros(GetProductBarcodeByProductCode(strProductCode), 12)
            TempWeight = CInt(CSng(strProductWeight) * 100)
            TempWeightText = Format(TempWeight, "000000")
            MergeToEANBarcodeFromProductCode = "019" & strProductBarcode & _
                                                "03102" & TempWeightText & _
                                                "1301010021" & _
                                                Format(Date.Now, "HHmmss") & _
                                                Format(intTempNumber, "00")
        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function MergeToEANBarcode36(ByVal strProductCode As String, ByVal strProductWeight As String, ByVal strTransactionID As String) As String
        'Used for Boning room boxing

        Dim TempWeight As Long
        Dim TempWeightText As String

        MergeToEANBarcode36 = ""
        Try
            TempWeight = CInt(CSng(strProductWeight) * 100)
            TempWeightText = Format(TempWeight, "000000")
            ' The product code is used exactly as passed, with no padding, so it must already be
            ' 12 digits for the weight to sit at 21 to 26. The transaction ID is padded to 8
            ' digits in place of the time and counter.
            MergeToEANBarcode36 = "019" & strProductCode & _
                                    "03102" & TempWeightText & _
                                    "1301010021" & AddLeadingZeros(strTransactionID, 8)

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    Public Function MergeToEANBarcode2(ByVal strProductCode As String, ByVal strProductWeight As String, ByVal strTransactionID As String) As String
        'Used for Boning room boxing,
        'used after the increased length of product code, from 8 digits to 12
        'This version of the merge is used where the carton label is defined without decimal point
        'eg: 12.345kgs becomes 12345, 12.45kgs becomes 1245, 2.3kgs becomes 23
        Dim TempWeight, lngLen As Integer
        Dim strProductBarcode As String
        Dim TempWeightText As String

        MergeToEANBarcode2 = ""
        TempWeightText = ""
        ' The lookup runs before the Try, so any exception it raises goes to the caller instead of
        ' to a MessageBox.
        strProductBarcode = GetProductBarcodeByProductCode(strProductCode)

        Try

            'Standard weigh in kg's uses the '.' to represent grams
            TempWeight = strProductWeight.LastIndexOf(".")
            If TempWeight = -1 Then
                'Zero grams
                TempWeightText = strProductWeight & "00"
            Else
                lngLen = Len(strProductWeight) - (TempWeight + 1)
                If lngLen = 0 Then
                    'Zero grams
                    TempWeightText = strProductWeight.Remove(TempWeight, 1) & "00"
                ElseIf lngLen = 1 Then
                    'Ten grams
                    TempWeightText = strProductWeight.Remove(TempWeight, 2) & Mid(strProductWeight, TempWeight + 2, 1) & "0"
                ElseIf lngLen = 2 Then
                    'One hundred grams
                    TempWeightText = strProductWeight.Remove(TempWeight, 3) & Mid(strProductWeight, TempWeight + 2, 2)
                ElseIf lngLen = 3 Then
                    'Grams, kept to two decimals as AI 3102 carries
                    TempWeightText = strProductWeight.Remove(TempWeight, 4) & Mid(strProductWeight, TempWeight + 2, 2)
                End If
            End If
            ' Left-pads to six digits, e.g. "230" becomes "000230". If there are more than three
            ' decimals, no branch above sets the text, so it pads to "000000".
            Do While Len(TempWeightText) < 6
                TempWeightText = TempWeightText.Insert(0, "0")
            Loop
            MergeToEANBarcode2 = "019" & strProductBarcode & _
                                  "03102" & TempWeightText & _
                                  "1301010021" & AddLeadingZeros(CStr(CLng(strTransactionID)), 8)

        Catch ex As Exception

            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally

        End Try


    End Function
    Public Function GetBoningRoomCarcassScale() As Single

        Return 0

    End Function

    Public Function GetBoningRoomCarcassScale2() As Single

        Return 0

    End Function

    Public Function CheckCarcassExists(ByVal lngKillNumber As Long) As Boolean
        Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices

        CheckCarcassExists = False
        Try

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            CheckCarcassExists = objIXRORIOWebServices.CheckCarcassExists(lngKillNumber)
            DelaymSeconds(10)

        Catch ex As Exception
            ' Error number 5 gets the wireless/server message, and any other number is shown with
            ' its text. The function then returns False.
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & _
                                    "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & CStr(Err.Number) & ": " & ex.Message)
            End Select

        Finally
            objIXRORIOWebServices = Nothing
        End Try

    End Function
    Public Function GetCarcassBoningGroup(ByVal lngKillNumber As Long) As String
        Dim objIXRORIOWebServices As IXRORIO.IXRORIOWebServices

        GetCarcassBoningGroup = ""
        Try

            objIXRORIOWebServices = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebServices.Url = strIXRORIOWebServicesURL
            ' Returns the service's GradeMSACarcasseData string as the boning group; on failure
            ' the result stays "".
            GetCarcassBoningGroup = objIXRORIOWebServices.GradeMSACarcasseData(lngKillNumber)
            DelaymSeconds(10)

        Catch ex As Exception
            Select Case Err.Number
                Case 5
                    MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf & _
                                    "Check Wireless Indicator and Try Again.", "Communication Error")
                Case Else
                    MessageBox.Show("Error " & CStr(Err.Number) & ": " & ex.Message)
            End Select

        Finally
            objIXRORIOWebServices = Nothing
        End Try

    End Function
    Public Function GetCarcassBoningGroupOffline(ByVal lngKillNumber As Long) As String
        Dim data As DataSet
        Dim result As Hashtable
        Dim sqlString As String

        GetCarcassBoningGroupOffline = ""
        Try
            ' Reads the locally stored grade row for the kill number, so a group can be worked out
            ' without the web service.
            sqlString = "SELECT * FROM GradeData WHERE (fldKillNumber = " & CStr(lngKillNumber) & ")"
            data = mdlGeneralSQLCE.SQLCEReturnDataSet(sqlString)

            ' If no row matches, the result stays "". When more than one row matches, only the
            ' first is graded.
            If data.Tables(0).Rows.Count > 0 Then
                ' Boolean columns are turned into the letters MSAGradeBasedOnValues takes: M/F for
                ' sex and Y/N for the other flags. Numeric and text columns are passed through
                ' unconverted.
                result = mdlMSA.MSAGradeBasedOnValues(data.Tables(0).Rows(0).Item("fldMSABreedPerc"), _
                                              IIf(data.Tables(0).Rows(0).Item("fldMSASexMale") = True, "M", "F"), _
                                              IIf(data.Tables(0).Rows(0).Item("fldMSAHGPStatus"), "Y", "N"), _
                                              IIf(data.Tables(0).Rows(0).Item("fldMSAMilkFedVealer"), "Y", "N"), _
                                              IIf(data.Tables(0).Rows(0).Item("fldMSASaleyard"), "Y", "N"), _
                                              IIf(data.Tables(0).Rows(0).Item("fldMSARinseFlush"), "Y", "N"), _
                                              data.Tables(0).Rows(0).Item("fldKillWeight"), _
                                              data.Tables(0).Rows(0).Item("fldMSAHungMethod"), _
                                              data.Tables(0).Rows(0).Item("fldMSAHumpHeight"), _
                                              data.Tables(0).Rows(0).Item("fldMSAOSS"), _
                                              data.Tables(0).Rows(0).Item("fldMSAMB"), _
                                              data.Tables(0).Rows(0).Item("fldMSARibFat"), _
                                              data.Tables(0).Rows(0).Item("fldMSAPHU"), _
                                              data.Tables(0).Rows(0).Item("fldMSALoinTemp"), _
                                              5)
                ' Reads only the "BoningGroup" entry of the Hashtable that the grading call
                ' returns.
                GetCarcassBoningGroupOffline = CStr(result("BoningGroup"))
            End If

        Catch ex As Exception
            Select Case Err.Number
                Case Else
                    MessageBox.Show("Error " & CStr(Err.Number) & ": " & ex.Message)
            End Select

        Finally

        End Try

    End Function


End Module
