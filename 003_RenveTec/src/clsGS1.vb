''' <summary>
''' Parses and rewrites GS1 barcodes held as strings, one application-identifier element at a time.
''' BarcodePart is the single parser: it reads the prefix at the front of a ByRef string, formats
''' that element's value and cuts the element off. ExtactBarcode and GetBarcodeSection walk a
''' barcode by calling it again and again on their own copy. FormatBarcode reads a scanned code, a
''' 310n weight and a date at fixed character positions through GetGTinCode, GetWeight and GetDate.
''' It then rebuilds a 01 code with a new indicator and check digit, followed by the weight, the
''' date and the rest of the scan. Every function is Shared and no state is kept between calls.
''' </summary>
Public Class clsGS1

#Region "Declarations"
    ''' <summary>
    ''' Member order fixes the numbers ExtactBarcode writes, from SSCC 0 to PRICE 12, so inserting
    ''' or reordering members changes its output.
    ''' </summary>
    Public Enum GS1Identifier
        SSCC
        GTIN
        BATCH_LOT
        PROD_DATE
        DUE_DATE
        PACK_DATE
        BEST_BEFORE
        EXP_DATE
        SERIAL
        QTY
        COUNT
        WGT
        PRICE
    End Enum

    ''' <summary>
    ''' Returns the formatted value of the first element whose identifier equals intIdentifier,
    ''' walking a local copy of the barcode through BarcodePart. The caller's string is untouched
    ''' because strBarcode is passed ByVal, and intIdentifier is only read even though it is ByRef.
    ''' If nothing matches, the default chosen below is returned.
    ''' </summary>
    Friend Shared Function GetBarcodeSection(ByVal strBarcode As String, ByRef intIdentifier As GS1Identifier) As String
        Dim strOriginal As String = strBarcode
        Dim strBarcodePart As String
        Dim strBarcodeIdentifier As String = ""
        Dim strBarcodeValue As String = ""
        Dim intReturnValue As String = ""
        Dim intLoop As Integer = 0
        Dim tmpObj As clsGS1.GS1Identifier
        ' Default when the identifier is not found: an empty string for SERIAL and QTY and "1" for
        ' every other identifier.
        If intIdentifier = clsGS1.GS1Identifier.SERIAL Or intIdentifier = clsGS1.GS1Identifier.QTY Then
            intReturnValue = ""
        Else
            intReturnValue = 1
        End If
        Do
            intLoop += 1
            ' At most nine BarcodePart calls are made. The cap also ends the loop when an
            ' unrecognized prefix leaves the string unchanged, which the Loop Until test alone
            ' would never do.
            If intLoop >= 10 Then Exit Do
            strBarcodePart = clsGS1.BarcodePart(strBarcode, tmpObj)
            If intIdentifier = tmpObj Then
                intReturnValue = strBarcodePart
                Exit Do
            End If
        Loop Until strBarcode.Length <= 0

        Return intReturnValue

    End Function

    ''' <summary>
    ''' Turns a whole barcode into identifier;value pairs joined by ";;", in the order the elements
    ''' appear. For "0110012345678902" followed by "10ABC" it returns "1;001234567890;;2;ABC".
    ''' </summary>
    Friend Shared Function ExtactBarcode(ByVal strBarcode As String) As String
        Dim strOriginal As String = strBarcode
        Dim strBarcodePart As String
        Dim strBarcodeIdentifier As String = ""
        Dim strBarcodeValue As String = ""
        Dim strValue As String = ""
        Dim intLoop As Integer = 0
        Dim intPreviousLength As Integer
        Dim tmpObj As clsGS1.GS1Identifier

        Do
            ' The length before the call lets the check after it tell whether BarcodePart consumed
            ' anything.
            intPreviousLength = Len(strBarcode)
            strBarcodePart = clsGS1.BarcodePart(strBarcode, tmpObj)
            If String.IsNullOrEmpty(strValue) Then
                ' Joining an enum value with & writes its underlying number, so GTIN appears as 1,
                ' not as its name.
                strValue = tmpObj & ";" & strBarcodePart
            Else
                strValue = strValue & ";;" & tmpObj & ";" & strBarcodePart
            End If
            ' A call that consumed nothing has already added a pair before this exit. That pair
            ' has an empty value and whatever identifier tmpObj still held. Without this check the
            ' loop would never end.
            If Len(strBarcode) >= intPreviousLength Then Exit Do
        Loop Until strBarcode.Length <= 0

        Return strValue
    End Function

    ''' <summary>
    ''' Reads the element at the front of strBarcode, sets intGS1Identifier from its prefix, removes
    ''' the element and returns its value reformatted. Both arguments are ByRef and changed in
    ''' place, which is how callers advance. For an unrecognized prefix it returns an empty string
    ''' and leaves both arguments as they were, apart from a dropped leading group separator.
    ''' </summary>
    Private Shared Function BarcodePart(ByRef strBarcode As String, ByRef intGS1Identifier As GS1Identifier) As String
        Dim strBarcodePart As String = ""
        Dim intLoop As Integer = 0
        Dim strSize As String = ""
        Dim strValue As String = ""
        Dim strField1 As String = ""
        Dim strField2 As String = ""
        Dim strFormatter As String = ""

        ' A group separator ends a batch or a serial. One left in front by the previous element is
        ' dropped here; the others stay until their field is cut at them.
        If Microsoft.VisualBasic.Left(strBarcode, 1) = Chr(29) Then strBarcode = Mid(strBarcode, 2)
        ' Prefixes are matched on two characters; the weight branch reads two more to learn its
        ' decimal places.
        strField1 = Mid(strBarcode, 1, 2)
        Select Case strField1
            Case "00"
                ' SSCC is the eighteen digits after the prefix.
                intGS1Identifier = GS1Identifier.SSCC
                strBarcodePart = Mid(strBarcode, 3, 18)
                ' The element is cut by Replace. Replace deletes every occurrence of prefix plus
                ' value in the string, not only the one at the front.
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
            Case "01"
                intGS1Identifier = GS1Identifier.GTIN
                strBarcodePart = Mid(strBarcode, 3, 14)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
                ' Keeps the middle twelve of the fourteen digits, dropping the leading indicator
                ' and the trailing check digit: 10012345678902 returns 001234567890.
                strBarcodePart = Mid(strBarcodePart, 2, 12)
            Case "10"
                intGS1Identifier = GS1Identifier.BATCH_LOT
                ' At most eight characters are read. Any longer batch is cut at eight, and its
                ' remaining characters are left at the front as the next element.
                strValue = Mid(strBarcode, 3, 8)
                If InStr(strValue, Chr(29)) > 0 Then strValue = Microsoft.VisualBasic.Left(strValue, InStr(strValue, Chr(29)) - 1)
                strBarcode = Replace(strBarcode, strField1 & strValue, "")
                strBarcodePart = strValue
            Case "11"
                intGS1Identifier = GS1Identifier.PROD_DATE
                strBarcodePart = Mid(strBarcode, 3, 6)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
                ' The six digits are read as YYMMDD and turned round to DD/MM/YY, so 240315
                ' becomes 15/03/24. Each date prefix below repeats this conversion.
                strBarcodePart = Mid(strBarcodePart, 5, 2) & "/" & Mid(strBarcodePart, 3, 2) & "/" & Mid(strBarcodePart, 1, 2)
            Case "12"
                intGS1Identifier = GS1Identifier.DUE_DATE
                strBarcodePart = Mid(strBarcode, 3, 6)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
                strBarcodePart = Mid(strBarcodePart, 5, 2) & "/" & Mid(strBarcodePart, 3, 2) & "/" & Mid(strBarcodePart, 1, 2)
            Case "13"
                intGS1Identifier = GS1Identifier.PACK_DATE
                strBarcodePart = Mid(strBarcode, 3, 6)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
                strBarcodePart = Mid(strBarcodePart, 5, 2) & "/" & Mid(strBarcodePart, 3, 2) & "/" & Mid(strBarcodePart, 1, 2)
            Case "15"
                intGS1Identifier = GS1Identifier.BEST_BEFORE
                strBarcodePart = Mid(strBarcode, 3, 6)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
                strBarcodePart = Mid(strBarcodePart, 5, 2) & "/" & Mid(strBarcodePart, 3, 2) & "/" & Mid(strBarcodePart, 1, 2)
            Case "17"
                intGS1Identifier = GS1Identifier.EXP_DATE
                strBarcodePart = Mid(strBarcode, 3, 6)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
                strBarcodePart = Mid(strBarcodePart, 5, 2) & "/" & Mid(strBarcodePart, 3, 2) & "/" & Mid(strBarcodePart, 1, 2)
            Case "21"
                intGS1Identifier = GS1Identifier.SERIAL
                ' Takes everything after the prefix up to a group separator, so without one the
                ' serial consumes the rest of the barcode and parsing ends after it.
                strBarcodePart = Mid(strBarcode, 3)
                If InStr(strBarcodePart, Chr(29)) > 0 Then strBarcodePart = Microsoft.VisualBasic.Left(strBarcodePart, InStr(strBarcodePart, Chr(29)) - 1)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
            Case "30"
                intGS1Identifier = GS1Identifier.QTY
                ' Exactly four characters are taken as the quantity and returned as they stand,
                ' with no separator check.
                strBarcodePart = Mid(strBarcode, 3, 4)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
            Case "31"
                intGS1Identifier = GS1Identifier.WGT
                ' Any prefix starting with 31 lands here. The full four characters, such as 3102,
                ' decide where the point goes in the six value digits after them.
                strField2 = Mid(strBarcode, 1, 4)
                strBarcodePart = Mid(strBarcode, 5, 6)
                strBarcode = Replace(strBarcode, strField2 & strBarcodePart, "")
                Select Case strField2
                    ' 3100, and any 31 prefix not listed, keep the six digits as they are, with no
                    ' point.
                    Case "3100"
                    Case "3101"
                        ' The point goes before the last n digits. With 001250, 3101 gives
                        ' 00125.0, 3102 gives 0012.50 and 3103 gives 001.250. The second Mid asks
                        ' for at least as many characters as remain, so it takes the rest.
                        strBarcodePart = Mid(strBarcodePart, 1, strBarcodePart.Length - 1) & "." & Mid(strBarcodePart, strBarcodePart.Length, strBarcodePart.Length - 1)
                    Case "3102"
                        strBarcodePart = Mid(strBarcodePart, 1, strBarcodePart.Length - 2) & "." & Mid(strBarcodePart, strBarcodePart.Length - 1, strBarcodePart.Length - 2)
                    Case "3103"
                        strBarcodePart = Mid(strBarcodePart, 1, strBarcodePart.Length - 3) & "." & Mid(strBarcodePart, strBarcodePart.Length - 2, strBarcodePart.Length - 3)
                    Case "3104"
                        strBarcodePart = Mid(strBarcodePart, 1, strBarcodePart.Length - 4) & "." & Mid(strBarcodePart, strBarcodePart.Length - 3, strBarcodePart.Length - 4)
                    Case "3105"
                        strBarcodePart = Mid(strBarcodePart, 1, strBarcodePart.Length - 5) & "." & Mid(strBarcodePart, strBarcodePart.Length - 4, strBarcodePart.Length - 5)
                End Select
            Case "39"
                intGS1Identifier = GS1Identifier.PRICE
                strBarcodePart = Mid(strBarcode, 3, 8)
                strBarcode = Replace(strBarcode, strField1 & strBarcodePart, "")
                ' Of the eight characters read, the first two are skipped and the other six become
                ' four digits, a point and two digits: 20012345 returns 0123.45.
                strBarcodePart = Mid(strBarcodePart, 3, 4) & "." & Mid(strBarcodePart, 7, 2)
        End Select
        ' An unknown prefix matches no case and returns the empty string set at the top.
        Return strBarcodePart

    End Function

    ''' <summary>
    ''' Counts digits after "." in the number written in the invariant culture, whatever the
    ''' device's culture. Trailing zeros are lost, so 12.50 counts as 1.
    ''' </summary>
    Friend Shared Function NumberOfDecimalPlaces(ByVal decNumber As Double) As Integer
        Dim strNumber As String, intPlace As Integer
        Dim strDummy As String
        strNumber = decNumber.ToString(Globalization.CultureInfo.InvariantCulture)
        ' For 2.345 the text is "2.345", the point is at index 1, and the three characters after
        ' it are counted.
        intPlace = strNumber.IndexOf(".")
        If intPlace = -1 Then
            ' no decimal point found
            Return 0
        Else
            strDummy = strNumber.Substring(intPlace + 1)
            Return strDummy.Length()
        End If
    End Function

    ''' <summary>
    ''' Rebuilds a scan laid out as sixteen code characters, then a weight or date element at
    ''' character 17. The output is "01" plus thirteen digits and a fresh check digit, then a weight
    ''' element, the date element and whatever the scan had after them. The indicator digit is 9 for
    ''' a variable-weight scan and 1 otherwise.
    ''' </summary>
    Friend Shared Function FormatBarcode(ByVal strBarcodeScanned As String) As String
        Dim strBarcode As String = strBarcodeScanned
        Dim blnIsVariableWeight As Boolean, dblValue As Decimal
        Dim strGTinCode As String, strWeightPrefix As String = "", strWeight As String, strDate As String, strScale As String, strDatePrefix As String = ""
        Dim strFinalGS1128Barcode As String

        ' Twelve digits after the scan's prefix and indicator, excluding its check digit.
        strGTinCode = GetGTinCode(strBarcodeScanned, blnIsVariableWeight, 12)
        ' The weight is 0 when the scan has no 310n element where GetWeight looks.
        dblValue = GetWeight(strBarcodeScanned)
        ' The weight's digits are written with a "." whatever the device's culture.
        strWeight = dblValue.ToString(Globalization.CultureInfo.InvariantCulture)

        ' The decimal count picks the prefix. A whole weight is written with one decimal: 12
        ' becomes "12.0", then "120", padded to 000120, giving 3101000120. A scan with no weight
        ' gives 3101000000. More than four decimals matches no case and writes no weight element.
        Select Case NumberOfDecimalPlaces(System.Convert.ToDouble(dblValue))
            Case 0
                strWeightPrefix = "3101"
                strWeightPrefix = strWeightPrefix & Microsoft.VisualBasic.Right("000000" & Replace(strWeight & ".0", ".", ""), 6)
            Case 1
                strWeightPrefix = "3101"
                ' With one decimal, 12.5 gives 3101000125. In every case Right keeps only the last
                ' six digits, so a weight with more than six digits loses its leading ones.
                strWeightPrefix = strWeightPrefix & Microsoft.VisualBasic.Right("000000" & Replace(strWeight, ".", ""), 6)
            Case 2
                strWeightPrefix = "3102"
                strWeightPrefix = strWeightPrefix & Microsoft.VisualBasic.Right("000000" & Replace(strWeight, ".", ""), 6)
            Case 3
                strWeightPrefix = "3103"
                strWeightPrefix = strWeightPrefix & Microsoft.VisualBasic.Right("000000" & Replace(strWeight, ".", ""), 6)
            Case 4
                strWeightPrefix = "3104"
                strWeightPrefix = strWeightPrefix & Microsoft.VisualBasic.Right("000000" & Replace(strWeight, ".", ""), 6)
        End Select

        ' GetDate returns the six date digits after an 11, 13, 15 or 17 prefix and passes the
        ' prefix back through strDatePrefix. Both stay empty when no date is found.
        strDate = GetDate(strBarcodeScanned, strDatePrefix)

        If blnIsVariableWeight Then
            strGTinCode = "9" & strGTinCode
        Else
            strGTinCode = "1" & strGTinCode
        End If
        ' The check digit is worked out for the new indicator: from the left, odd digits weigh 3.
        Dim intSum As Integer = 0
        ' For 1001234567890, the odd-position digits 1,0,2,4,6,8,0 sum to 21, and 21 times 3 is
        ' 63; adding the even-position sum of 25 gives 88. CInt needs a digit at every position,
        ' so a code shorter than thirteen digits or holding a non-digit raises an error here.
        For intDigit As Integer = 1 To 13
            intSum += CInt(Mid(strGTinCode, intDigit, 1)) * IIf(intDigit Mod 2 = 1, 3, 1)
        Next
        ' 88 Mod 10 is 8, and 10 - 8 gives check digit 2. The outer Mod 10 turns a sum ending in 0
        ' into 0 rather than 10.
        strScale = CStr((10 - intSum Mod 10) Mod 10)
        ' Rebuilds the 16-character code element, then weight and date. What follows the scan's
        ' code, weight and date elements is copied unchanged.
        Dim intRest As Integer = 17 + IIf(Mid(strBarcodeScanned, 17, 3) = "310", 10, 0) + Len(strDatePrefix & strDate)
        ' Covers a weight that follows the date. With 11240315 at 17 and the weight at 25, the
        ' step above gives 25 and this adds 10 to skip the weight. The output always puts the
        ' weight before the date.
        If Mid(strBarcodeScanned, intRest, 3) = "310" Then intRest += 10
        strFinalGS1128Barcode = strGTinCode & strScale & strWeightPrefix & strDatePrefix & strDate & Mid(strBarcodeScanned, intRest)

        ' The 01 prefix is added last, so the check-digit loop above indexes the code from its
        ' first digit.
        strFinalGS1128Barcode = "01" & strFinalGS1128Barcode
        Return strFinalGS1128Barcode

    End Function

    ''' <summary>
    ''' Reads code digits from a scan. A scan of thirteen or fewer characters is taken as bare
    ''' digits: its first twelve are returned and the flag is left as the caller set it. A longer
    ''' scan is taken to begin with a two-character prefix and an indicator digit, so intLength
    ''' characters from position 4 are returned and the flag is set from whether the indicator is 9.
    ''' </summary>
    Friend Shared Function GetGTinCode(ByVal strData As String, ByRef blnIsVariableWeight As Boolean, ByVal intLength As Integer) As String

        Dim strResult As String

        If strData.Length <= 13 Then
            Return Mid(strData, 1, 12)
        Else
            Dim strDummy As String
            strDummy = Mid(strData, 1, 16)
            strResult = Mid(strDummy, 4, intLength)
            ' The one-character string is compared with the number 9, so it is converted to a
            ' number first, and a non-digit there raises an error.
            If Mid(strDummy, 3, 1) = 9 Then
                blnIsVariableWeight = True
            Else
                blnIsVariableWeight = False
            End If

        End If
        Return strResult

    End Function

    ''' <summary>
    ''' Returns the weight from a 310n element at character 17. If an 11, 13, 15 or 17 date element
    ''' sits at 17 instead, the weight is read at character 25. The fourth prefix digit is the power
    ''' of ten to divide by, so 3102001250 gives 1250 / 100 = 12.5.
    ''' </summary>
    Friend Shared Function GetWeight(ByVal strData As String) As Decimal

        Dim strResult As String
        Dim strDummy As String
        ' These ten characters are the four-character prefix and six value digits.
        strDummy = Mid(strData, 17, 10)
        Select Case Microsoft.VisualBasic.Left(strDummy, 3)
            Case "310" ' NEW 3101 format
                Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                ' A power above 5 falls through. The next Select then sees "31", which is not a
                ' date prefix, and returns 0.
                Select Case pow
                    Case 0
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                    Case 1
                        Return CDec(Mid(strDummy, 5, 6)) / 10
                    Case 2
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                    Case 3
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                    Case 4
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                    Case 5
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                End Select
        End Select

        ' With no weight at 17, checks whether a date element is there; its eight characters put
        ' any weight at 25.
        Select Case Microsoft.VisualBasic.Left(strDummy, 2)
            Case "11"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select
            Case "13"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select

            Case "17"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select

            Case "15"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select

            ' Neither a weight nor a recognized date at 17 gives 0. A date branch whose next
            ' element is not a weight reaches End Function without a Return, which also yields the
            ' Decimal default, 0.
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Returns the six digits of a date element and sets strPrefix to its two-character prefix.
    ''' With a weight at 17 the date is looked for at 27, after the ten weight characters; otherwise
    ''' it is looked for at 17. Any other prefix, including 12, returns an empty string and leaves
    ''' strPrefix unchanged.
    ''' </summary>
    Friend Shared Function GetDate(ByVal strData As String, ByRef strPrefix As String) As String

        Dim strResult As String = ""
        Dim strWeightHeader As Decimal
        Dim strDummy As String
        ' These eight characters are a two-character prefix and six date digits.
        strDummy = Mid(strData, 17, 8)
        If Microsoft.VisualBasic.Left(strDummy, 3) = "310" Then
            strDummy = Mid(strData, 27, 8)
            Select Case Microsoft.VisualBasic.Left(strDummy, 2)
                Case "11"
                    strPrefix = "11"
                    strResult = Microsoft.VisualBasic.Right(strDummy, 6)

                Case "13"
                    strPrefix = "13"
                    strResult = Microsoft.VisualBasic.Right(strDummy, 6)

                Case "17"
                    strPrefix = "17"
                    strResult = Microsoft.VisualBasic.Right(strDummy, 6)

                Case "15"
                    strPrefix = "15"
                    strResult = Microsoft.VisualBasic.Right(strDummy, 6)

                Case Else
                    strWeightHeader = 0
            End Select
            Return strResult
        End If

        ' No weight comes first here, so any date must be the element at 17.
        Select Case Microsoft.VisualBasic.Left(strDummy, 2)
            Case "11"
                strPrefix = "11"
                strResult = Microsoft.VisualBasic.Right(strDummy, 6)

            Case "13"
                strPrefix = "13"
                strResult = Microsoft.VisualBasic.Right(strDummy, 6)

            Case "17"
                strPrefix = "17"
                strResult = Microsoft.VisualBasic.Right(strDummy, 6)

            Case "15"
                strPrefix = "15"
                strResult = Microsoft.VisualBasic.Right(strDummy, 6)

            Case Else
                strWeightHeader = 0
        End Select
        Return strResult

    End Function

    ''' <summary>
    ''' Decodes the weight with the same positions and steps as GetWeight. It reads a 310n element
    ''' at 17, or one at 25 behind a date element, divides by ten to the power of the fourth digit,
    ''' and returns 0 otherwise.
    ''' </summary>
    Friend Shared Function GetWeight_old(ByVal strData As String) As Decimal

        Dim strResult As String
        Dim strDummy As String
        strDummy = Mid(strData, 17, 10)
        Select Case Microsoft.VisualBasic.Left(strDummy, 3)
            ' For example, 3103012345 at character 17 gives 12345 / 1000 = 12.345.
            Case "310" ' NEW 3101 format
                Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                Select Case pow
                    Case 0
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                    Case 1
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                    Case 2
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                    Case 3
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                    Case 4
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                    Case 5
                        Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                End Select
        End Select

        ' With no weight at 17, a date prefix here moves the search eight characters on, to 25.
        Select Case Microsoft.VisualBasic.Left(strDummy, 2)
            Case "11"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select
            Case "13"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select

            Case "17"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select

            Case "15"
                strDummy = Mid(strData, 25, 10)
                Select Case Microsoft.VisualBasic.Left(strDummy, 3)
                    Case "310" ' NEW 3101 format
                        Dim pow As String = Microsoft.VisualBasic.Mid(strDummy, 4, 1)
                        Select Case pow
                            Case 0
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6))
                            Case 1
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10
                            Case 2
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100
                            Case 3
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 1000
                            Case 4
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 10000
                            Case 5
                                Return CDec(Microsoft.VisualBasic.Mid(strDummy, 5, 6)) / 100000
                        End Select

                End Select

            ' No weight and no recognized date at 17 gives 0.
            Case Else
                Return 0
        End Select

    End Function

#End Region
End Class
