Partial Module mdlRenveTec

    'UPGRADE_NOTE: SQLCEDatabase was upgraded to strSQLCEDatabase. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'

    ' Checks to see if a barcode has already been scanned previously
    Public Function CheckDuplicatetReadStockTakeOrPick(ByVal strBarcodeRead As String) As Boolean
        ' Returns True only when a barcode carries a GS1 serial and its full text is already in
        ' ScannedRecords. Seven fixed layouts are recognised by total length, the first three
        ' characters, and the four characters at positions 17 to 20. Some layouts also check
        ' characters from position 27. Mid is 1-based. These layouts return False without any
        ' lookup and leave g_lngSerial unchanged. Stock take and pick layouts are identical except
        ' for length: pick is 36 characters, stock take is 35. Mid returns an empty string past
        ' the end of the text, so evaluating every And operand on a short barcode does not throw.
        Dim strSQL As String = ""
        Dim objConnection As Object = Nothing
        Dim myreader As Object = Nothing
        Dim blnRecordFound As Boolean = False

        '***************************************
        ' Check for GS1-128 Stock Take Format 1
        '***************************************
        If Len(strBarcodeRead) = 35 And _
            (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") And _
             Mid(strBarcodeRead, 17, 4) = "3103" And
             Mid(strBarcodeRead, 27, 4) = "3922" Then
            'GS1-128 Stock Take Format 1 scanned, so skip 
            Return False
            '***************************************
            ' Check for GS1-128 Stock Take Format 2
            '***************************************
        ElseIf Len(strBarcodeRead) = 35 And _
            (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") And _
             Mid(strBarcodeRead, 17, 4) = "3102" And
             Mid(strBarcodeRead, 27, 4) = "3922" Then
            'GS1-128 Stock Take Format 2 scanned, so skip 
            Return False
            '***************************************
            ' Check for GS1-128 Pick Format 1
            '***************************************
        ElseIf Len(strBarcodeRead) = 36 And
            (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") And
             Mid(strBarcodeRead, 17, 4) = "3103" And
             Mid(strBarcodeRead, 27, 4) = "3922" Then
            'GS1-128 Pick Format 1 scanned
            Return False
            '***************************************
            ' Check for GS1-128 Pick Format 2
            '***************************************
        ElseIf Len(strBarcodeRead) = 36 And
            (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") And
             Mid(strBarcodeRead, 17, 4) = "3102" And
             Mid(strBarcodeRead, 27, 4) = "3922" Then
            'GS1-128 Pick Format 2 scanned, so skip 
            Return False
            '***************************************
            ' Check for GS1-128 RMC Kill Bin Format 1
            '***************************************
        ElseIf Len(strBarcodeRead) = 26 And
            (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") And
             Mid(strBarcodeRead, 17, 4) = "3103" Then
            'GS1-128 RMC Kill Bin Format 1 scanned, so skip 
            Return False
            '***************************************
            ' Check for GS1-128 RMC Kill Bin Format 2
            '***************************************
        ElseIf Len(strBarcodeRead) = 32 And
           (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") And
             Mid(strBarcodeRead, 17, 4) = "3103" And
             Mid(strBarcodeRead, 27, 2) = "30" Then
            'GS1-128 RMC Kill Bin Format 2 scanned, so skip 
            Return False
            '***************************************
            ' Check for GS1-128 RMC Kill Bin Format 3
            '***************************************
        ElseIf Len(strBarcodeRead) = 32 And
            (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") And
             Mid(strBarcodeRead, 17, 4) = "3102" And
             Mid(strBarcodeRead, 27, 2) = "30" Then
            'GS1-128 RMC Kill Bin Format 3 scanned so skip
            Return False
        Else
            Try
                '***************************************
                ' Check for GS1-128 Label
                '***************************************
                Dim strGS1Serial As String = clsGS1.GetBarcodeSection(strBarcodeRead, clsGS1.GS1Identifier.SERIAL)

                If Not String.IsNullOrEmpty(strGS1Serial) Then

                    'GS1-128 Label scanned
                    'Check for duplicate barcode First extract the serial number
                    g_lngSerial = strGS1Serial

                    ' Build an SQL string for SQL CE
                    strSQL = "SELECT * FROM ScannedRecords " & _
                        "WHERE (fldBarcodeScanned LIKE @fldBarcodeScanned)"

                    ' create sqlconnection object
                    ' and the dataadapter
                    Using myconnection = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                        ' Create a new command object
                        Dim mycommand = New SqlServerCe.SqlCeCommand(strSQL, myconnection)
                        ' Open the connection
                        myconnection.Open()

                        ' Look for the serial number
                        With mycommand
                            ' The value is the whole scanned barcode, not the extracted serial. It
                            ' contains no % or _, so LIKE matches only a stored barcode with
                            ' exactly the same text.
                            .Parameters.AddWithValue("@fldBarcodeScanned", strBarcodeRead)
                        End With

                        Dim rs As SqlServerCe.SqlCeDataReader = mycommand.ExecuteReader
                        ' Only existence matters, so reading stops after the first row.
                        While rs.Read
                            blnRecordFound = True
                            Exit While
                        End While

                        ' Close readers
                        rs.Close()

                        ' Close the connection
                        myconnection.Close()
                    End Using

                End If
            Catch ex As Exception
                ' Display an error message.
                If ex.Message <> "" Then
                    ' After the message the function returns False, so a failed lookup reads the
                    ' same as no duplicate.
                    MessageBox.Show(ex.Message)
                End If
            Finally

            End Try
        End If

        ' Also False when the barcode fits no layout and has no serial section.
        Return blnRecordFound
    End Function

    ' Checks to see if a SerialNo has already been scanned in Goods Despatched Screen
    Public Function CheckDuplicatetSerialNoinGoodsDespacthed(ByVal strSerial As String) As Boolean

        Dim adpScans As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsScans As New DataSet("dsScans")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScans = Nothing 'Set to nothing since we are going to initialize this next


        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        ' VB string comparison treats Nothing as "". So Nothing, "" and "0" all return False
        ' without opening the database.
        If strSerial = "0" Or strSerial = "" Then
            Exit Function
        End If
        ' When the database file is missing nothing is queried, and the function returns its
        ' default of False.
        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()

                ' Any note that contains the serial counts as a match, so serial 123 is also found
                ' in a note holding 41234. The serial passes through SqlEscapeStringLike before it
                ' is placed between the % wildcards.
                strSQL = "SELECT fldOrderItemNote FROM GoodsDespatched " & _
                         "WHERE (fldOrderItemNote Like '%" & SqlEscapeStringLike(strSerial) & "%')"

                adpScans = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScans.Fill(dsScans, "dsScans") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsScans.Tables("dsScans").Rows.Count

                If rows >= 1 Then
                    ' A record was found, so return True
                    CheckDuplicatetSerialNoinGoodsDespacthed = True
                Else
                    ' No matching record was found by that serial, 
                    CheckDuplicatetSerialNoinGoodsDespacthed = False
                End If

            End If

            If adpScans IsNot Nothing Then adpScans.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)

            End If
        Finally
            ' Runs after success and after a shown error alike. cnScans is still Nothing when the
            ' file was missing.
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    ' Checks to see if a carcass body number has already been entered
    Public Function CheckCarcassEntryBodyExists(ByVal strBodyNo As String) As Boolean

        ' Compares the body number for exact equality after SqlEscapeString. A missing file or a
        ' caught error returns False.
        Dim adpScans As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsScans As New DataSet("dsScans")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScans = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()


                strSQL = "SELECT * FROM CarcassEntry " & _
                         "WHERE (fldBodyNo = '" & SqlEscapeString(strBodyNo) & "')"

                adpScans = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScans.Fill(dsScans, "dsScans") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsScans.Tables("dsScans").Rows.Count

                If rows >= 1 Then
                    ' A record was found, so return True
                    CheckCarcassEntryBodyExists = True
                Else
                    ' No matching record was found by that body number, 
                    CheckCarcassEntryBodyExists = False
                End If

            End If

            If adpScans IsNot Nothing Then adpScans.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)

            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    ' Checks to see if a barcode has already been scanned previously
    Public Function CheckDuplicatetReadSubOperation(ByVal strBarcodeRead As String) As Boolean

        ' Compares the scanned barcode with SubOperations for exact equality after
        ' SqlEscapeString. A missing file or a caught error returns False.
        Dim adpScans As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsScans As New DataSet("dsScans")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScans = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()


                strSQL = "SELECT * FROM SubOperations " &
                         "WHERE (fldBarcodeScanned = '" & SqlEscapeString(strBarcodeRead) & "')"

                adpScans = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScans.Fill(dsScans, "dsScans") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsScans.Tables("dsScans").Rows.Count

                If rows >= 1 Then
                    ' A record was found, so return True
                    CheckDuplicatetReadSubOperation = True
                Else
                    ' No matching record was found by that barcode, 
                    CheckDuplicatetReadSubOperation = False
                End If

            End If

            If adpScans IsNot Nothing Then adpScans.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)

            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    ' Checks to see if a barcode has already been scanned previously
    Public Function CheckDuplicatetReadPallet(ByVal strBarcodeRead As String) As Boolean

        ' Compares the scanned barcode with Pallet for exact equality after SqlEscapeString. A
        ' missing file or a caught error returns False.
        Dim adpScans As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsScans As New DataSet("dsScans")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScans = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()


                strSQL = "SELECT * FROM Pallet " &
                         "WHERE (fldBarcodeScanned = '" & SqlEscapeString(strBarcodeRead) & "')"

                adpScans = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScans.Fill(dsScans, "dsScans") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsScans.Tables("dsScans").Rows.Count

                If rows >= 1 Then
                    ' A record was found, so return True
                    CheckDuplicatetReadPallet = True
                Else
                    ' No matching record was found by that barcode, 
                    CheckDuplicatetReadPallet = False
                End If

            End If

            If adpScans IsNot Nothing Then adpScans.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)

            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    ' Checks to see if any stock take records have been scanned
    Public Function CheckStockTakeRecordEntered() As Boolean

        ' True when ScannedRecords holds at least one row. False when it is empty or the database
        ' file is missing.
        Dim adpScanned As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsScans As New DataSet("dsScannedRecords")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScanned = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        ' This Try catches only SqlCeException. Any other exception goes to the caller once the
        ' Finally has closed the connection.
        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()

                strSQL = "SELECT * FROM ScannedRecords"

                adpScanned = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScanned.Fill(dsScans, "ScannedRecords") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsScans.Tables("ScannedRecords").Rows.Count

                If rows > 0 Then
                    CheckStockTakeRecordEntered = True
                Else
                    CheckStockTakeRecordEntered = False
                End If

            End If

            If adpScanned IsNot Nothing Then adpScanned.Dispose()

        Catch myException As SqlServerCe.SqlCeException
            ' Display an error message.
            If myException.Message <> "" Then
                MessageBox.Show(myException.Message)
            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function


    ' Checks to see if any CarcassEntry records have been entered
    Public Function CheckCarcassEntryRecordEntered() As Boolean

        ' True when CarcassEntry holds at least one row. False when it is empty or the database
        ' file is missing. Only SqlCeException is caught.
        Dim adpScanned As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsScans As New DataSet("dsScannedRecords")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScanned = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()

                strSQL = "SELECT * FROM CarcassEntry"

                adpScanned = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScanned.Fill(dsScans, "CarcassEntry") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsScans.Tables("CarcassEntry").Rows.Count

                If rows > 0 Then
                    CheckCarcassEntryRecordEntered = True
                Else
                    CheckCarcassEntryRecordEntered = False
                End If

            End If

            If adpScanned IsNot Nothing Then adpScanned.Dispose()

        Catch myException As SqlServerCe.SqlCeException
            ' Display an error message.
            If myException.Message <> "" Then
                MessageBox.Show(myException.Message)
            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    ' Checks to see if any SubOperations records have been entered
    Public Function CheckSubOperationRecordEntered() As Boolean

        ' True when SubOperations holds at least one row. False when it is empty or the database
        ' file is missing. Only SqlCeException is caught.
        Dim adpScanned As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsData As New DataSet("dsData")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScanned = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()

                strSQL = "SELECT * FROM SubOperations"

                adpScanned = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScanned.Fill(dsData, "dsData") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsData.Tables("dsData").Rows.Count

                If rows > 0 Then
                    CheckSubOperationRecordEntered = True
                Else
                    CheckSubOperationRecordEntered = False
                End If

            End If

            If adpScanned IsNot Nothing Then adpScanned.Dispose()

        Catch myException As SqlServerCe.SqlCeException
            ' Display an error message.
            If myException.Message <> "" Then
                MessageBox.Show(myException.Message)
            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    ' Checks to see if any dry goods records have been scanned
    Public Function CheckDryGoodRecordEntered() As Boolean

        ' True when ScannedDryGoods holds at least one row. False when it is empty or the database
        ' file is missing. Only SqlCeException is caught.
        Dim adpScanned As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsData As New DataSet("dsData")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScanned = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()


                strSQL = "SELECT * FROM ScannedDryGoods"

                adpScanned = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScanned.Fill(dsData, "dsData") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsData.Tables("dsData").Rows.Count

                If rows > 0 Then
                    CheckDryGoodRecordEntered = True
                Else
                    CheckDryGoodRecordEntered = False
                End If

            End If

            If adpScanned IsNot Nothing Then adpScanned.Dispose()

        Catch myException As SqlServerCe.SqlCeException
            ' Display an error message.
            If myException.Message <> "" Then
                MessageBox.Show(myException.Message)
            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    ' Checks to see if any pallet records have been scanned
    Public Function CheckPalletRecordEntered() As Boolean

        ' True when Pallet holds at least one row. False when it is empty or the database file is
        ' missing. Only SqlCeException is caught.
        Dim adpScanned As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim dsData As New DataSet("dsData")
        Dim retError As String = ""
        Dim blnRecordFound As Boolean = False
        Dim rows As Integer
        adpScanned = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnScans As SqlServerCe.SqlCeConnection = Nothing

        Try

            'Make sure the file exists!

            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnScans = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnScans.Open()

                strSQL = "SELECT * FROM Pallet"

                adpScanned = New SqlServerCe.SqlCeDataAdapter(strSQL, cnScans)

                adpScanned.Fill(dsData, "dsData") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsData.Tables("dsData").Rows.Count

                If rows > 0 Then
                    CheckPalletRecordEntered = True
                Else
                    CheckPalletRecordEntered = False
                End If

            End If

            If adpScanned IsNot Nothing Then adpScanned.Dispose()

        Catch myException As SqlServerCe.SqlCeException
            ' Display an error message.
            If myException.Message <> "" Then
                MessageBox.Show(myException.Message)
            End If
        Finally
            If cnScans IsNot Nothing Then cnScans.Close()

        End Try
    End Function

    'Get the password for this operator code 
    Public Function GetOperatorPassword(ByVal strOperatorCode As String) As String
        ' The result starts as "" and keeps that value on every path that does not find a row.
        Dim dsOperators As New DataSet("dsOperators")
        Dim adpOperators As SqlServerCe.SqlCeDataAdapter
        Dim retError As String = ""
        Dim rows As Integer

        GetOperatorPassword = ""
        adpOperators = Nothing 'Set to nothing since we are going to initialize this next

        ' define the SqlCeConnection and SqlCeCommand object variables
        Dim cnOperators As SqlServerCe.SqlCeConnection = Nothing

        Try

            ' When the database file is missing no connection is opened and "" is returned.
            If System.IO.File.Exists(strSQLCEDatabase) Then
                ' create sqlconnection object
                ' and the dataadapter
                cnOperators = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnOperators.Open()

                ' Build an SQL string for SQL CE
                Dim strSQL As String = "SELECT fldOperatorPassword FROM Operator " &
                                       "WHERE fldOperatorCode = @fldOperatorCode"

                adpOperators = New SqlServerCe.SqlCeDataAdapter(strSQL, cnOperators)
                adpOperators.SelectCommand.Parameters.AddWithValue("@fldOperatorCode", strOperatorCode)

                adpOperators.Fill(dsOperators, "dsOperators") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsOperators.Tables(0).Rows.Count

                ' Tables(0) and Tables("dsOperators") are the same table, the only one the Fill
                ' creates.
                If rows > 0 Then

                    ' Returns the password from the first matching row. A null password cannot be
                    ' converted to String. That error is caught and shown, and "" is returned.
                    ' Callers get "" for an unknown operator, a missing file and an error alike.
                    GetOperatorPassword = dsOperators.Tables("dsOperators").Rows(0).Item("fldOperatorPassword")
                Else
                    GetOperatorPassword = ""
                End If

            End If

            If adpOperators IsNot Nothing Then adpOperators.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnOperators IsNot Nothing Then cnOperators.Close()

        End Try
    End Function

    'Get the MSA grader code for this operator code
    Public Function GetOperatorMSAGraderCode(ByVal intOperatorCode As String) As String
        Dim dsOperators As New DataSet("dsOperators")
        Dim adpOperators As SqlServerCe.SqlCeDataAdapter
        Dim retError As String = ""
        Dim rows As Integer

        GetOperatorMSAGraderCode = ""
        adpOperators = Nothing 'Set to nothing since we are going to initialize this next

        ' define the SqlCeConnection and SqlCeCommand object variables
        Dim cnOperators As SqlServerCe.SqlCeConnection = Nothing

        Try

            ' When the database file is missing no connection is opened and "" is returned.
            If System.IO.File.Exists(strSQLCEDatabase) Then
                ' create sqlconnection object
                ' and the dataadapter
                cnOperators = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnOperators.Open()

                ' Build an SQL string for SQL CE
                Dim strSQL As String = "SELECT fldOperatorMSAGraderCode FROM Operator " &
                                       "WHERE fldOperatorCode = @fldOperatorCode"

                adpOperators = New SqlServerCe.SqlCeDataAdapter(strSQL, cnOperators)
                adpOperators.SelectCommand.Parameters.AddWithValue("@fldOperatorCode", intOperatorCode)

                adpOperators.Fill(dsOperators, "dsOperators") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsOperators.Tables(0).Rows.Count

                If rows > 0 Then

                    ' A null grader code cannot be converted to String. The error is caught and
                    ' shown, and "" is returned, as for an unknown operator or a missing file.
                    GetOperatorMSAGraderCode = dsOperators.Tables("dsOperators").Rows(0).Item("fldOperatorMSAGraderCode")
                Else
                    GetOperatorMSAGraderCode = ""
                End If

            End If

            If adpOperators IsNot Nothing Then adpOperators.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnOperators IsNot Nothing Then cnOperators.Close()

        End Try
    End Function

    Public Function GetProductQuantity(ByVal strProductCode As String) As Integer

        Dim dsProducts As New DataSet("dsProducts")
        Dim adpProducts As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim retError As String = ""
        Dim rows As Integer
        GetProductQuantity = 0 'Set Return Value to zero
        adpProducts = Nothing 'Set to nothing since we are going to initialize this next

        Dim cnOperators As SqlServerCe.SqlCeConnection = Nothing

        Try

            ' When the database file is missing no connection is opened and 0 is returned.
            If System.IO.File.Exists(strSQLCEDatabase) Then
                ' create sqlconnection object
                ' and the dataadapter
                cnOperators = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnOperators.Open()

                ' Build an SQL string for SQL CE
                ' The query returns the quantity for the product
                If Mid(strProductCode, 1, 2) = "22" Or Mid(strProductCode, 1, 2) = "23" Or Mid(strProductCode, 1, 2) = "24" Or
                    Mid(strProductCode, 1, 2) = "25" Or Mid(strProductCode, 1, 2) = "26" Or Mid(strProductCode, 1, 2) = "27" Or
                    Mid(strProductCode, 1, 2) = "28" Or Mid(strProductCode, 1, 2) = "29" Then

                    strSQL = "SELECT ProductBarcode, Quantity FROM Products " &
                             "WHERE CustomerCode = '" & SqlEscapeString(Mid(strProductCode, 1, 6)) & "'"

                Else
                    ' CStr(CLng(...)) puts the code into the SQL text as a bare number, dropping
                    ' leading zeros: "000123" becomes 123. Text that is not numeric, or exceeds
                    ' the Long range, throws. The Catch shows it and 0 is returned.
                    strSQL = "SELECT ProductBarcode, Quantity FROM Products " &
                             "WHERE ProductBarcode = " & CStr(CLng(strProductCode))

                End If


                adpProducts = New SqlServerCe.SqlCeDataAdapter(strSQL, cnOperators)

                adpProducts.Fill(dsProducts, "dsProducts") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsProducts.Tables("dsProducts").Rows.Count

                ' A quantity is taken only when exactly one row matches. No row or several rows
                ' give -1; a missing database file and a caught error give 0.
                If rows = 1 Then
                    'A record was found, so return the quantity
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item("Quantity")) Then
                        GetProductQuantity = 0
                    Else
                        ' CInt rounds a fractional quantity half to even: 2.5 gives 2 and 3.5
                        ' gives 4. A value beyond the Integer range throws; that error is caught
                        ' and the result stays 0.
                        GetProductQuantity = CInt(dsProducts.Tables("dsProducts").Rows(0).Item("Quantity"))
                    End If

                Else
                    'No matching record was found by that product code, 
                    GetProductQuantity = -1

                End If

            End If

            If adpProducts IsNot Nothing Then adpProducts.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)

            End If
        Finally
            If cnOperators IsNot Nothing Then cnOperators.Close()

        End Try
    End Function

    ''' <summary>
    ''' Always looks up the first six characters as CustomerCode, whatever the prefix. Returns -1
    ''' when no row or more than one row matches. Returns 0 for a null price, a missing database
    ''' file or a caught error. Otherwise returns the price as a Single.
    ''' </summary>
    Public Function GetProductPriceCustomerCode(ByVal strProductCode As String) As Single

        Dim dsProducts As New DataSet("dsProducts")
        Dim adpProducts As SqlServerCe.SqlCeDataAdapter
        Dim strSQL As String

        Dim retError As String = ""
        Dim rows As Integer
        GetProductPriceCustomerCode = 0 'Set Return Value to zero
        adpProducts = Nothing 'Set to nothing since we are going to initialize this next

        ' define the SqlCeConnection and SqlCeCommand object variables
        Dim cnOperators As SqlServerCe.SqlCeConnection = Nothing

        Try

            ' When the database file is missing no connection is opened and 0 is returned, not -1.
            If System.IO.File.Exists(strSQLCEDatabase) Then
                ' create sqlconnection object
                ' and the dataadapter
                cnOperators = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
                cnOperators.Open()


                strSQL = "SELECT Price FROM Products " &
                         "WHERE CustomerCode = '" & SqlEscapeString(Mid(strProductCode, 1, 6)) & "'"


                adpProducts = New SqlServerCe.SqlCeDataAdapter(strSQL, cnOperators)

                adpProducts.Fill(dsProducts, "dsProducts") 'We have to fill the dataset with a table name! because sqlce data adapter 
                'doesn't create the table automatically!

                'Store the row count in case we want to show the user the number of records
                rows = dsProducts.Tables("dsProducts").Rows.Count

                If rows = 1 Then
                    'A record was found, so return the price
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item("Price")) Then
                        GetProductPriceCustomerCode = 0
                    Else
                        ' CSng keeps about seven significant digits, so a long decimal price can
                        ' lose its last digits.
                        GetProductPriceCustomerCode = CSng(dsProducts.Tables("dsProducts").Rows(0).Item("Price"))
                    End If

                Else
                    'No matching record was found by that product code, 
                    GetProductPriceCustomerCode = -1

                End If

            End If

            If adpProducts IsNot Nothing Then adpProducts.Dispose()

        Catch ex As Exception
            ' Display an error message.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)

            End If
        Finally
            If cnOperators IsNot Nothing Then cnOperators.Close()

        End Try
    End Function

    ' Get the product price for the product code
    Public Function GetProductPrice(ByVal strProductCode As Long) As Decimal
        'Set Return Value To -1
        GetProductPrice = -1

        Dim retError As String = ""

        Dim strSQL As String = "SELECT Price FROM Products WHERE ProductBarcode = @ProductBarcode"

        ' This function has no file-existence check and no Try. A missing file or a failed query
        ' raises to the caller instead of showing a message.
        Using cnMaster = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
            ' Create a new command object
            Dim rsMaster As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand(strSQL, cnMaster)
            ' Open the connection
            cnMaster.Open()

            ' Loop through all the records using a SqlReader 
            Dim dr As SqlServerCe.SqlCeDataReader
            With rsMaster
                .Parameters.AddWithValue("@ProductBarcode", strProductCode)
            End With
            dr = rsMaster.ExecuteReader()

            ' When several rows match, the last non-null Price read is returned. The result stays
            ' -1 when no row matches or every Price is null.
            While dr.Read
                If dr("Price") IsNot DBNull.Value Then
                    'Set the return value
                    GetProductPrice = dr("Price")
                End If
            End While

            ' Close readers
            dr.Close()

            ' Close the connection
            cnMaster.Close()

        End Using
    End Function

End Module
