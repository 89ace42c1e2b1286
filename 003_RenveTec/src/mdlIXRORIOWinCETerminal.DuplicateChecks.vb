Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.IO


Partial Module mdlIXRORIOWinCETerminal

    ' ===============================================================================================
    ' Database location
    ' ===============================================================================================

    ' ===============================================================================================
    '   SQL CE object variables
    ' ===============================================================================================


    Function CheckDuplicatetReadStockTakeOrPick(ByVal strBarcodeRead As String) As Boolean
        ' Returns True when ScannedRecords already holds at least one row whose fldBarcodeScanned
        ' equals the read, so a caller can reject a repeat scan. Barcodes that match the
        ' 35-character pattern tested below skip the lookup and are always reported as not
        ' duplicate, so they may be scanned any number of times.
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsScans")
        Dim strSQL As String
        Dim bolDataFound As Boolean = False

        ' LPD (a.k.a. Large Pallet SSCC)
        If Len(strBarcodeRead) = 35 And Mid(strBarcodeRead, 1, 3) = "011" And Mid(strBarcodeRead, 17, 4) = "3103" And Mid(strBarcodeRead, 27, 4) = "3922" Then
            ' The pattern needs all four tests to pass: length 35, characters 1-3 equal to "011",
            ' characters 17-20 equal to "3103" and characters 27-30 equal to "3922", counting from
            ' 1 as Mid does. A 34-character string with the same segments fails the length test
            ' and is looked up normally. The return comes before any connection is opened, so
            ' these reads return False even when the database file is absent.
            Return False
        End If


        ' Both disposable objects start as Nothing so that the Finally block and the IsNot Nothing
        ' guards can tell whether each one was ever created.
        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            ' When the database file is absent nothing is queried and bolDataFound stays False, so
            ' a missing file reads as "not a duplicate" and no message is shown.
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)


                cnCatalogData.Open()

                strSQL = "SELECT * " & _
                    "FROM ScannedRecords " & _
                    "WHERE (fldBarcodeScanned = @BarcodeScanned)"
                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                ' The barcode is sent as a parameter instead of being spliced into the SQL text. A
                ' Nothing argument is sent as an empty string, so it matches only rows whose
                ' stored barcode is empty.
                dscmd1.SelectCommand.Parameters.AddWithValue("@BarcodeScanned", If(strBarcodeRead, ""))
                dscmd1.Fill(dsData, "dsScans")

                ' See if any rows were returned
                If dsData.Tables("dsScans").Rows.Count > 0 Then
                    ' Any positive count counts as a duplicate here. The sibling checks below
                    ' instead require exactly one row.
                    bolDataFound = True
                End If
            Else
                ' Database file not on device

            End If
            ' The adapter is disposed only on the path that reaches this line, while the
            ' connection is closed in Finally whether or not the query succeeded.
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                ' Any exception, such as a failed Open or a bad query, is shown to the operator
                ' and swallowed, and the function then returns the False it started with.
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Reports whether CarcassEntry holds exactly one row for the given body number. Zero matches
    ''' return False, and so do two or more, so False alone does not show that the body number is
    ''' unused. A Nothing argument is queried as an empty string. A missing database file also
    ''' yields False, and so does any exception, after a MessageBox.
    ''' </summary>
    Function CheckCarcassEntryBodyExists(ByVal strBodyNo As String) As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsScans")
        Dim strSQL As String
        Dim bolDataFound As Boolean = False
        Dim intDataFound As Integer


        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)


                cnCatalogData.Open()


                strSQL = "SELECT * " & _
                "FROM CarcassEntry " & _
                "WHERE (fldBodyNo = @BodyNo)"

                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                dscmd1.SelectCommand.Parameters.AddWithValue("@BodyNo", If(strBodyNo, ""))
                dscmd1.Fill(dsData, "dsScans")

                ' See if any rows were returned
                intDataFound = dsData.Tables("dsScans").Rows.Count
                ' Example: one matching row gives intDataFound = 1 and returns True, while three
                ' matching rows give 3, fall to the Else branch and return False.
                If intDataFound = 1 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If

            Else
                ' Database file not on device
            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Applies the same exactly-one-row test as CheckCarcassEntryBodyExists to fldBarcodeScanned in
    ''' SubOperations, so it returns True only when a single stored row matches the scanned barcode.
    ''' </summary>
    Function CheckDuplicatetReadSubOperation(ByVal strBarcodeRead As String) As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsScans")
        Dim strSQL As String
        Dim bolDataFound As Boolean = False
        Dim intDataFound As Integer


        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()

                strSQL = "SELECT * " & _
                    "FROM SubOperations " & _
                    "WHERE (fldBarcodeScanned = @BarcodeScanned)"
                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                dscmd1.SelectCommand.Parameters.AddWithValue("@BarcodeScanned", If(strBarcodeRead, ""))
                dscmd1.Fill(dsData, "dsScans")

                ' See if any rows were returned
                intDataFound = dsData.Tables("dsScans").Rows.Count
                ' A count of 0 and a count of 2 or more both land in the Else branch and return
                ' False.
                If intDataFound = 1 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If

            Else
                ' Database file not on device
            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Checks the Pallet table for the scanned barcode under the same exactly-one-row rule. Unlike
    ''' CheckDuplicatetReadStockTakeOrPick, no barcode pattern bypasses the lookup, so every read
    ''' reaches the database.
    ''' </summary>
    Function CheckDuplicatetReadPallet(ByVal strBarcodeRead As String) As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsScans")
        Dim strSQL As String
        Dim bolDataFound As Boolean = False
        Dim intDataFound As Integer

        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()

                strSQL = "SELECT * " & _
                    "FROM Pallet " & _
                    "WHERE (fldBarcodeScanned = @BarcodeScanned)"

                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                dscmd1.SelectCommand.Parameters.AddWithValue("@BarcodeScanned", If(strBarcodeRead, ""))
                dscmd1.Fill(dsData, "dsScans")

                ' See if any rows were returned
                intDataFound = dsData.Tables("dsScans").Rows.Count

                If intDataFound = 1 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If

            Else
                ' Database file not on device
            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Returns True when ScannedRecords contains any row at all, which tells a caller whether scans
    ''' are stored on the device. The whole table is filled into the DataSet just to count it, so
    ''' the cost grows with the number of stored rows.
    ''' </summary>
    Function CheckStockTakeRecordEntered() As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsScannedRecords As New DataSet("dsScannedRecords")
        Dim strSQL As String

        Dim bolDataFound As Boolean = False
        dscmd1 = Nothing

        Dim connect1 As SqlCeConnection = Nothing
        ' Only SqlCeException is caught here. Any other exception type leaves the function once
        ' Finally has closed the connection, so it reaches the caller instead of a MessageBox.
        Try
            If File.Exists(strSQLCEDatabase) Then
                connect1 = New SqlCeConnection(strConnectionStringCE)
                connect1.Open()

                strSQL = "SELECT * FROM ScannedRecords"
                dscmd1 = New SqlCeDataAdapter(strSQL, connect1)
                dscmd1.Fill(dsScannedRecords, "ScannedRecords")

                If dsScannedRecords.Tables("ScannedRecords").Rows.Count > 0 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch sdqlexp As SqlCeException
            ' Display the error
            If sdqlexp.Message <> "" Then
                MessageBox.Show(sdqlexp.Message)
            End If
        Finally
            ' Tidy up
            If connect1 IsNot Nothing Then connect1.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Runs the same emptiness test as CheckStockTakeRecordEntered against CarcassEntry. It returns
    ''' True when at least one row is stored, and False when the table is empty, the file is absent
    ''' or a SqlCeException is caught.
    ''' </summary>
    Function CheckCarcassEntryRecordEntered() As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsScannedRecords As New DataSet("dsScannedRecords")
        Dim strSQL As String

        Dim bolDataFound As Boolean = False
        dscmd1 = Nothing

        Dim connect1 As SqlCeConnection = Nothing
        Try
            If File.Exists(strSQLCEDatabase) Then
                connect1 = New SqlCeConnection(strConnectionStringCE)
                connect1.Open()

                strSQL = "SELECT * FROM CarcassEntry"
                dscmd1 = New SqlCeDataAdapter(strSQL, connect1)
                dscmd1.Fill(dsScannedRecords, "CarcassEntry")

                If dsScannedRecords.Tables("CarcassEntry").Rows.Count > 0 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch sdqlexp As SqlCeException
            ' Display the error
            If sdqlexp.Message <> "" Then
                MessageBox.Show(sdqlexp.Message)
            End If
        Finally
            ' Tidy up
            If connect1 IsNot Nothing Then connect1.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Runs the same emptiness test against SubOperations, with only SqlCeException caught, so
    ''' other exception types propagate to the caller.
    ''' </summary>
    Function CheckSubOperationRecordEntered() As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsData")
        Dim strSQL As String

        Dim bolDataFound As Boolean = False
        dscmd1 = Nothing

        Dim connect1 As SqlCeConnection = Nothing
        Try
            If File.Exists(strSQLCEDatabase) Then
                connect1 = New SqlCeConnection(strConnectionStringCE)
                connect1.Open()

                strSQL = "SELECT * FROM SubOperations"

                dscmd1 = New SqlCeDataAdapter(strSQL, connect1)
                ' The table name given to Fill is the key that Tables() uses on the next line. If
                ' one is changed without the other, Tables("dsData") returns Nothing and the Rows
                ' access throws a NullReferenceException, which this Catch does not handle.
                dscmd1.Fill(dsData, "dsData")

                If dsData.Tables("dsData").Rows.Count > 0 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch sdqlexp As SqlCeException
            ' Display the error
            If sdqlexp.Message <> "" Then
                MessageBox.Show(sdqlexp.Message)
            End If
        Finally
            ' Tidy up
            If connect1 IsNot Nothing Then connect1.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Runs the same emptiness test against ScannedDryGoods, returning True as soon as that table
    ''' holds any row.
    ''' </summary>
    Function CheckDryGoodRecordEntered() As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsData")
        Dim strSQL As String

        Dim bolDataFound As Boolean = False
        dscmd1 = Nothing

        Dim connect1 As SqlCeConnection = Nothing
        Try
            If File.Exists(strSQLCEDatabase) Then
                connect1 = New SqlCeConnection(strConnectionStringCE)
                connect1.Open()

                strSQL = "SELECT * FROM ScannedDryGoods"
                dscmd1 = New SqlCeDataAdapter(strSQL, connect1)
                dscmd1.Fill(dsData, "dsData")

                If dsData.Tables("dsData").Rows.Count > 0 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch sdqlexp As SqlCeException
            ' Display the error
            If sdqlexp.Message <> "" Then
                MessageBox.Show(sdqlexp.Message)
            End If
        Finally
            ' Tidy up
            If connect1 IsNot Nothing Then connect1.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Runs the same emptiness test against Pallet, the table that CheckDuplicatetReadPallet
    ''' searches for a single barcode.
    ''' </summary>
    Function CheckPalletRecordEntered() As Boolean
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsData")
        Dim strSQL As String

        Dim bolDataFound As Boolean = False
        dscmd1 = Nothing

        Dim connect1 As SqlCeConnection = Nothing
        Try
            If File.Exists(strSQLCEDatabase) Then
                connect1 = New SqlCeConnection(strConnectionStringCE)
                connect1.Open()

                strSQL = "SELECT * FROM Pallet"
                dscmd1 = New SqlCeDataAdapter(strSQL, connect1)
                dscmd1.Fill(dsData, "dsData")

                If dsData.Tables("dsData").Rows.Count > 0 Then
                    bolDataFound = True
                Else
                    bolDataFound = False
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch sdqlexp As SqlCeException
            ' Display the error
            If sdqlexp.Message <> "" Then
                MessageBox.Show(sdqlexp.Message)
            End If
        Finally
            ' Tidy up
            If connect1 IsNot Nothing Then connect1.Close()
        End Try

        Return bolDataFound

    End Function

    ''' <summary>
    ''' Looks up fldOperatorPassword in Operator for an operator code and returns it as stored, so
    ''' the caller compares it with what the operator typed. An unknown code, a missing database
    ''' file and a caught exception all return an empty string, which cannot be told apart from a
    ''' stored empty password.
    ''' </summary>
    Function GetOperatorPassword(ByVal strOperatorCode As String) As String
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsOperators")
        Dim strSQL As String, strPassword As String

        strPassword = ""
        dscmd1 = Nothing

        Dim connect1 As SqlCeConnection = Nothing
        Try
            If File.Exists(strSQLCEDatabase) Then
                connect1 = New SqlCeConnection(strConnectionStringCE)
                connect1.Open()

                strSQL = "SELECT fldOperatorPassword FROM Operator WHERE fldOperatorCode = @OperatorCode"
                dscmd1 = New SqlCeDataAdapter(strSQL, connect1)
                dscmd1.SelectCommand.Parameters.AddWithValue("@OperatorCode", If(strOperatorCode, ""))
                dscmd1.Fill(dsData, "dsOperators")

                ' Tables(0) and Tables("dsOperators") are the same table, because Fill created the
                ' only one. When several operators share a code, the first row returned is used. A
                ' DBNull password cannot convert to String, so that case goes to the Catch, shows
                ' a message and returns the empty string.
                If dsData.Tables(0).Rows.Count > 0 Then
                    strPassword = dsData.Tables("dsOperators").Rows(0).Item("fldOperatorPassword")
                Else
                    strPassword = ""
                End If
            Else
                ' Database file not on device
            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If connect1 IsNot Nothing Then connect1.Close()
        End Try

        Return strPassword

    End Function

    Function GetOperatorMSAGraderCode(ByVal intOperatorCode As String) As String
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsOperators")
        Dim strSQL As String, strBarcode As String
        strBarcode = ""
        dscmd1 = Nothing
        Dim connect1 As SqlCeConnection = Nothing
        Try
            If File.Exists(strSQLCEDatabase) Then
                connect1 = New SqlCeConnection(strConnectionStringCE)
                connect1.Open()

                strSQL = "SELECT fldOperatorMSAGraderCode FROM Operator WHERE fldOperatorCode = @OperatorCode"
                dscmd1 = New SqlCeDataAdapter(strSQL, connect1)
                dscmd1.SelectCommand.Parameters.AddWithValue("@OperatorCode", If(intOperatorCode, ""))
                dscmd1.Fill(dsData, "dsOperators")
                If dsData.Tables(0).Rows.Count > 0 Then
                    strBarcode = dsData.Tables("dsOperators").Rows(0).Item("fldOperatorMSAGraderCode")
                Else
                    strBarcode = ""
                End If
            Else
                ' Database file not on device
            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()
        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If connect1 IsNot Nothing Then connect1.Close()
        End Try

        Return strBarcode

    End Function

    ''' <summary>
    ''' Returns the Quantity stored for a product, choosing the key from the first two characters of
    ''' the code. A code starting "28" or "24" is matched on CustomerCode using its first six
    ''' characters, and any other code is matched on ProductBarcode as a number. The result is the
    ''' quantity when exactly one row matches, 0 when that row's Quantity is NULL, -1 when zero or
    ''' several rows match, and 0 when the file is missing or an exception is caught.
    ''' </summary>
    Function GetProductQuantity(ByVal strProductCode As String) As Integer
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsProducts")
        Dim strSQL As String, sngPrice As Integer

        Dim intDataFound As Integer
        sngPrice = 0
        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()
                ' Example: "2812345000123" starts with "28", so the query matches CustomerCode =
                ' "281234". "5012345678900" takes the Else branch and becomes WHERE ProductBarcode
                ' = 5012345678900.
                If (Mid(strProductCode, 1, 2) = "28") Or (Mid(strProductCode, 1, 2) = "24") Then
                    strSQL = "SELECT ProductBarcode, Quantity " & _
                             "FROM Products " & _
                             "WHERE CustomerCode = @CustomerCode"
                Else
                    ' CLng converts the whole code before it goes into the SQL text, so leading
                    ' zeros are lost ("00123" becomes 123). A code with letters in it throws, and
                    ' the Catch reports the error and the function returns 0.
                    strSQL = "SELECT ProductBarcode, Quantity " & _
                            "FROM Products " & _
                            "WHERE ProductBarcode = " & CLng(strProductCode)
                End If

                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                ' The prefix test is repeated here because the parameter may only be added when
                ' the SQL text contains @CustomerCode, so the two If blocks must stay in step.
                If (Mid(strProductCode, 1, 2) = "28") Or (Mid(strProductCode, 1, 2) = "24") Then
                    dscmd1.SelectCommand.Parameters.AddWithValue("@CustomerCode", Mid(strProductCode, 1, 6))
                End If
                dscmd1.Fill(dsData, "dsProducts")


                intDataFound = dsData.Tables("dsProducts").Rows.Count

                ' Only a single exact match yields a quantity. The -1 lets a caller tell "not
                ' found or ambiguous" apart from a stored zero or a NULL, both of which return 0.
                If intDataFound = 1 Then
                    If IsDBNull(dsData.Tables("dsProducts").Rows(0).Item("Quantity")) Then
                        sngPrice = 0
                    Else
                        sngPrice = CInt(dsData.Tables("dsProducts").Rows(0).Item("Quantity"))
                    End If
                Else
                    sngPrice = -1
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return sngPrice

    End Function

    ''' <summary>
    ''' Returns Price for a product looked up by CustomerCode, always using the first six characters
    ''' of the code whatever its prefix. Mid returns the whole string when it is shorter, so "2812"
    ''' searches for "2812". Exactly one match gives the price, a NULL price gives 0.0, zero or
    ''' several matches give -1.0, and a missing file or a caught exception gives 0.0.
    ''' </summary>
    Function GetProductPriceCustomerCode(ByVal strProductCode As String) As Single
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsProducts")
        Dim strSQL As String
        Dim sngPrice As Single

        Dim intDataFound As Integer
        sngPrice = 0.0
        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()
                strSQL = "SELECT Price " & _
                        "FROM Products " & _
                        "WHERE CustomerCode = @CustomerCode"

                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                dscmd1.SelectCommand.Parameters.AddWithValue("@CustomerCode", Mid(strProductCode, 1, 6))
                dscmd1.Fill(dsData, "dsProducts")

                ' See if any rows were returned
                intDataFound = dsData.Tables("dsProducts").Rows.Count

                If intDataFound = 1 Then
                    If IsDBNull(dsData.Tables("dsProducts").Rows(0).Item("Price")) Then
                        sngPrice = 0.0
                    Else
                        ' The Object from the row is converted to Single at run time, so whatever
                        ' numeric type the column holds is reduced to about seven significant
                        ' digits.
                        sngPrice = dsData.Tables("dsProducts").Rows(0).Item("Price")
                    End If
                Else
                    sngPrice = -1.0
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return sngPrice

    End Function

    ''' <summary>
    ''' Returns Price for the product whose ProductBarcode equals the code read as a number, with
    ''' the same result values as GetProductPriceCustomerCode. No prefix check is made here, so a
    ''' code starting "28" or "24" is still looked up by barcode.
    ''' </summary>
    Function GetProductPrice(ByVal strProductCode As String) As Single
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsProducts")
        Dim strSQL As String
        Dim sngPrice As Single

        Dim intDataFound As Integer
        sngPrice = 0.0
        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()

                ' The code is converted with CLng and written into the SQL text. A non-numeric
                ' code throws before the query runs, and the function shows the message and
                ' returns 0.0.
                strSQL = "SELECT Price " & _
                        "FROM Products " & _
                        "WHERE ProductBarcode = " & CLng(strProductCode)


                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                dscmd1.Fill(dsData, "dsProducts")


                intDataFound = dsData.Tables("dsProducts").Rows.Count

                If intDataFound = 1 Then
                    If IsDBNull(dsData.Tables("dsProducts").Rows(0).Item("Price")) Then
                        sngPrice = 0.0
                    Else
                        sngPrice = dsData.Tables("dsProducts").Rows(0).Item("Price")
                    End If
                Else
                    sngPrice = -1.0
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return sngPrice

    End Function

    ''' <summary>
    ''' Returns ProductDescription for a product. It is keyed on CustomerCode (the first six
    ''' characters) when the code starts with "28" or "24", and on ProductBarcode otherwise. The
    ''' result uses text markers rather than Nothing: "Null" when the matched description is NULL,
    ''' "Not Found" unless exactly one row matches, and an empty string when the file is missing or
    ''' an exception is caught. Callers must check for all three.
    ''' </summary>
    Function GetProductDescription(ByVal strProductCode As String) As String
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsProducts")
        Dim strSQL As String, strProductDesc As String
        Dim intDataFound As Integer
        strProductDesc = ""
        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()

                If (Mid(strProductCode, 1, 2) = "28") Or (Mid(strProductCode, 1, 2) = "24") Then
                    strSQL = "SELECT ProductDescription, Quantity " & _
                            "FROM Products " & _
                            "WHERE CustomerCode = @CustomerCode"
                Else
                    strSQL = "SELECT ProductDescription, Quantity " & _
                            "FROM Products " & _
                            "WHERE ProductBarcode = @ProductBarcode"
                End If

                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                If (Mid(strProductCode, 1, 2) = "28") Or (Mid(strProductCode, 1, 2) = "24") Then
                    dscmd1.SelectCommand.Parameters.AddWithValue("@CustomerCode", Mid(strProductCode, 1, 6))
                Else
                    ' Here the code is sent as a string parameter, not as the CLng literal used by
                    ' GetProductQuantity and GetProductPrice. It therefore reaches the query
                    ' exactly as read, leading zeros included, and a non-numeric code causes no VB
                    ' conversion error before the query.
                    dscmd1.SelectCommand.Parameters.AddWithValue("@ProductBarcode", If(strProductCode, ""))
                End If
                dscmd1.Fill(dsData, "dsProducts")

                intDataFound = dsData.Tables("dsProducts").Rows.Count

                If intDataFound = 1 Then
                    If IsDBNull(dsData.Tables("dsProducts").Rows(0).Item("ProductDescription")) Then
                        strProductDesc = "Null"
                    Else
                        strProductDesc = dsData.Tables("dsProducts").Rows(0).Item("ProductDescription")
                    End If
                Else
                    strProductDesc = "Not Found"
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return strProductDesc

    End Function

    ''' <summary>
    ''' Uses the same keys and result markers as GetProductDescription, but the SQL joins
    ''' ProductCode and ProductDescription with a single space. For example, code "A12" with
    ''' description "Item" returns "A12 Item".
    ''' </summary>
    Function GetProductDescriptionWithPLU(ByVal strProductCode As String) As String
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsProducts")
        Dim strSQL As String, strProductDesc As String
        Dim intDataFound As Integer
        strProductDesc = ""
        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()

                If (Mid(strProductCode, 1, 2) = "28") Or (Mid(strProductCode, 1, 2) = "24") Then
                    strSQL = "SELECT ProductCode + ' ' + ProductDescription as Product, Quantity " & _
                            "FROM Products " & _
                            "WHERE CustomerCode = @CustomerCode"
                Else
                    strSQL = "SELECT ProductCode + ' ' + ProductDescription As Product, Quantity " & _
                            "FROM Products " & _
                            "WHERE ProductBarcode = @ProductBarcode"
                End If

                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                If (Mid(strProductCode, 1, 2) = "28") Or (Mid(strProductCode, 1, 2) = "24") Then
                    dscmd1.SelectCommand.Parameters.AddWithValue("@CustomerCode", Mid(strProductCode, 1, 6))
                Else
                    dscmd1.SelectCommand.Parameters.AddWithValue("@ProductBarcode", If(strProductCode, ""))
                End If
                dscmd1.Fill(dsData, "dsProducts")

                intDataFound = dsData.Tables("dsProducts").Rows.Count

                If intDataFound = 1 Then
                    ' With the + operator, the combined Product column is NULL when either
                    ' ProductCode or ProductDescription is NULL. A NULL code alone therefore also
                    ' produces the "Null" marker.
                    If IsDBNull(dsData.Tables("dsProducts").Rows(0).Item("Product")) Then
                        strProductDesc = "Null"
                    Else
                        strProductDesc = dsData.Tables("dsProducts").Rows(0).Item("Product")
                    End If
                Else
                    strProductDesc = "Not Found"
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return strProductDesc

    End Function

    ''' <summary>
    ''' Finds a product's barcode from its exact description, working in the opposite direction to
    ''' GetProductDescription. Unlike the other product lookups it accepts several matches and takes
    ''' the first row, and since the query has no ORDER BY, which row comes first is not fixed. A
    ''' NULL barcode, no match, a missing file and a caught exception all return 0.
    ''' </summary>
    Function GetProductEANByDescription(ByVal strProductDescription As String) As Long
        Dim dscmd1 As SqlCeDataAdapter
        Dim dsData As New DataSet("dsProducts")
        Dim strSQL As String, lngEAN As Long

        Dim intDataFound As Integer
        lngEAN = 0
        dscmd1 = Nothing
        Dim cnCatalogData As SqlCeConnection = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnCatalogData = New SqlCeConnection(strConnectionStringCE)

                cnCatalogData.Open()

                strSQL = "SELECT ProductBarcode " & _
                    "FROM Products " & _
                    "WHERE ProductDescription = @ProductDescription"


                dscmd1 = New SqlCeDataAdapter(strSQL, cnCatalogData)
                dscmd1.SelectCommand.Parameters.AddWithValue("@ProductDescription", If(strProductDescription, ""))
                dscmd1.Fill(dsData, "dsProducts")


                intDataFound = dsData.Tables("dsProducts").Rows.Count

                If intDataFound >= 1 Then

                    If IsDBNull(dsData.Tables("dsProducts").Rows(0).Item("ProductBarcode")) Then
                        lngEAN = 0
                    Else
                        ' CLng converts the stored barcode to Long. A value that is not numeric
                        ' throws here, and the Catch shows the message and the function returns 0.
                        lngEAN = CLng(dsData.Tables("dsProducts").Rows(0).Item("ProductBarcode"))
                    End If
                Else
                    lngEAN = 0
                End If
            Else
                ' Database file not on device

            End If
            If dscmd1 IsNot Nothing Then dscmd1.Dispose()

        Catch exp As Exception
            ' Display the error
            If exp.Message <> "" Then
                MessageBox.Show(exp.Message)
            End If
        Finally
            ' Tidy up
            If cnCatalogData IsNot Nothing Then cnCatalogData.Close()
        End Try

        Return lngEAN

    End Function

End Module
