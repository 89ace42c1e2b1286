' Reads and writes records in a local SQL Server Compact database, using the module-level
' strSQLCEDatabase file path and strConnectionStringCE connection string. Each read function opens
' a connection only when the database file exists, fills a DataSet through a data adapter using a
' join query, and returns it; the result is Nothing when the file is missing or a SqlCeException
' is caught. Each insert routine opens its own connection and builds one INSERT. Most routines
' concatenate values, passing text through SqlEscapeString and formatting decimals with the
' invariant culture; two use named parameters. The routine executes the command and closes the
' connection in Finally. Errors are shown in a message box rather than rethrown, and no connection
' is shared, so calls need no particular order.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO

#End Region

Partial Module mdlRenveTec

#Region "Constants Definition"

#End Region

#Region "Public Variables"

    'Connection variables to store data information

#End Region

#Region "Data Retrieval Functions"


#Region "Misc Function"


    ''' <summary>
    ''' Returns one row per distinct product description, EAN barcode and product type description,
    ''' with weight and quantity summed over all matching SubOperations rows. The inner joins drop
    ''' any SubOperations row whose barcode has no Products match or whose type ID has no
    ''' ProductType match.
    ''' </summary>
    Function GetSubOperationRecords() As DataSet

        Dim dsData As DataSet
        Dim conSQLCE As SqlCeConnection = Nothing
        Dim dbsprodData As SqlCeDataAdapter = Nothing
        Dim strSelect As String

        dsData = New DataSet("dsData")

        ' The result stays Nothing unless Fill completes, so a missing database file or a caught
        ' SqlCeException reaches the caller as Nothing, and callers must test for it before
        ' reading the tables.
        GetSubOperationRecords = Nothing

        Try

            ' attempt to open the database
            If File.Exists(strSQLCEDatabase) = True Then
                ' open the connection and command objects
                conSQLCE = New SqlCeConnection(strConnectionStringCE)
                conSQLCE.Open()

                ' Example: two SubOperations rows with the same barcode and product type, with
                ' weights 2.5 and 1.5 and quantities 1 and 2, come back as one row with
                ' TotalWeight 4 and TotalQTY 3.
                strSelect = "SELECT Products.ProductDescription, SubOperations.fldProductEANBarcode, ProductType.fldProductTypeDescription, SUM(SubOperations.fldWeight) AS TotalWeight, SUM(SubOperations.fldQuantity) AS TotalQTY " & _
                            "FROM Products INNER JOIN SubOperations ON Products.ProductBarcode = SubOperations.fldProductEANBarcode " & _
                            "INNER JOIN ProductType ON SubOperations.fldProductTypeID = ProductType.fldProductTypeID " & _
                            "GROUP BY Products.ProductDescription, SubOperations.fldProductEANBarcode, ProductType.fldProductTypeDescription"

                dbsprodData = New SqlCeDataAdapter(strSelect, conSQLCE)
                ' Both the DataSet and the table filled into it are named "dsData", so callers
                ' read the rows from Tables("dsData").
                dbsprodData.Fill(dsData, "dsData")

                GetSubOperationRecords = dsData
            End If

            ' clean up
            If dbsprodData IsNot Nothing Then dbsprodData.Dispose()

        Catch SQLCEExc As SqlCeException

            ' Only SqlCeException is caught; any other exception type propagates to the caller. On
            ' any exception, the Dispose call above is skipped.
            If SQLCEExc.Message <> "" Then
                MessageBox.Show(SQLCEExc.Message)
            End If

        Finally

            'make sure to close the connection
            If conSQLCE IsNot Nothing Then conSQLCE.Close()

        End Try

    End Function

    ''' <summary>
    ''' Lists every scanned dry good line with its description, one row per scan and with no
    ''' ordering. A scan whose code has no DryGoods entry is dropped by the inner join. fldInOut
    ''' holds the 1 or 0 written by InsertDryGoodRecord.
    ''' </summary>
    Function GetDryGoodRecords() As DataSet

        Dim dsData As DataSet
        Dim conSQLCE As SqlCeConnection = Nothing
        Dim dbsprodData As SqlCeDataAdapter = Nothing
        Dim strSelect As String

        dsData = New DataSet("dsData")

        GetDryGoodRecords = Nothing

        Try

            ' attempt to open the database
            If File.Exists(strSQLCEDatabase) = True Then
                ' open the connection and command objects
                conSQLCE = New SqlCeConnection(strConnectionStringCE)
                conSQLCE.Open()

                strSelect = "SELECT ScannedDryGoods.fldOrderNo, ScannedDryGoods.fldDryGoodCode, DryGoods.fldDryGoodDescription, ScannedDryGoods.fldQuantity, " & _
                            "ScannedDryGoods.fldWeight, ScannedDryGoods.fldInOut " & _
                            "FROM ScannedDryGoods INNER JOIN DryGoods ON ScannedDryGoods.fldDryGoodCode = DryGoods.fldDryGoodCode"

                dbsprodData = New SqlCeDataAdapter(strSelect, conSQLCE)
                dbsprodData.Fill(dsData, "dsData")

                GetDryGoodRecords = dsData
            End If

            ' clean up
            If dbsprodData IsNot Nothing Then dbsprodData.Dispose()

        Catch SQLCEExc As SqlCeException

            If SQLCEExc.Message <> "" Then
                MessageBox.Show(SQLCEExc.Message)
            End If

        Finally

            'make sure to close the connection
            If conSQLCE IsNot Nothing Then conSQLCE.Close()

        End Try

    End Function

    ''' <summary>
    ''' Returns every Pallet column plus the product description. Pallet rows whose EAN barcode has
    ''' no Products match are left out by the inner join.
    ''' </summary>
    Function GetPalletRecords() As DataSet

        Dim dsData As DataSet
        Dim conSQLCE As SqlCeConnection = Nothing
        Dim dbsPalletData As SqlCeDataAdapter = Nothing
        Dim strSelect As String

        dsData = New DataSet("dsData")

        GetPalletRecords = Nothing

        Try

            ' attempt to open the database
            If File.Exists(strSQLCEDatabase) = True Then
                ' open the connection and command objects
                conSQLCE = New SqlCeConnection(strConnectionStringCE)
                conSQLCE.Open()

                ' Descending order puts the highest transaction ID first, so IDs 10, 12 and 11
                ' come back as 12, 11, 10.
                strSelect = "SELECT Pallet.*, Products.ProductDescription FROM Pallet INNER JOIN Products ON Pallet.fldProductEANBarcode = Products.ProductBarcode ORDER BY fldTransactionID DESC"
                dbsPalletData = New SqlCeDataAdapter(strSelect, conSQLCE)
                dbsPalletData.Fill(dsData, "dsData")

                GetPalletRecords = dsData
            End If

            ' clean up
            If dbsPalletData IsNot Nothing Then dbsPalletData.Dispose()

        Catch SQLCEExc As SqlCeException

            If SQLCEExc.Message <> "" Then
                MessageBox.Show(SQLCEExc.Message)
            End If

        Finally

            'make sure to close the connection
            If conSQLCE IsNot Nothing Then conSQLCE.Close()

        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the database file exists and at least one Products row has Quantity
    ''' above zero. A missing file or a caught SqlCeException yields False. The selected columns are
    ''' loaded, but only the row count is used.
    ''' </summary>
    Function CheckProductScanned() As Boolean

        Dim dsData As New DataSet("dsStock")
        Dim conSQLCE As SqlCeConnection = Nothing
        Dim dadProducts As SqlCeDataAdapter = Nothing
        Dim blnHasRecord As Boolean = False
        Dim strSelect As String

        Try

            blnHasRecord = False
            ' attempt to open the database
            If File.Exists(strSQLCEDatabase) = True Then
                ' open the connection and command objects
                conSQLCE = New SqlCeConnection(strConnectionStringCE)
                conSQLCE.Open()

                strSelect = "SELECT ProductBarcode, ProductDescription, Weight, Quantity  FROM Products WHERE Quantity > 0"
                dadProducts = New SqlCeDataAdapter(strSelect, conSQLCE)
                dadProducts.Fill(dsData, "dsStock")

                If dsData.Tables("dsStock").Rows.Count > 0 Then
                    blnHasRecord = True
                End If
            End If

            ' clean up
            If dadProducts IsNot Nothing Then dadProducts.Dispose()

        Catch SQLCEExc As SqlCeException

            If SQLCEExc.Message <> "" Then
                MessageBox.Show(SQLCEExc.Message)
            End If

        Finally

            'make sure to close the connection
            If conSQLCE IsNot Nothing Then conSQLCE.Close()

        End Try

        ' The result is assigned after the Try block, so it is set even when an exception was
        ' caught in it.
        CheckProductScanned = blnHasRecord

    End Function

#End Region

    ''' <summary>
    ''' Writes one ScannedRecords row for the barcode unless it matches one of the patterns tested
    ''' below; a matching barcode returns without writing anything and without opening the
    ''' connection. Location defaults to 0 and quantity to 1.
    ''' </summary>
    Sub InsertScanRecord(ByVal strBarcodeRead As String, Optional ByVal intLocation As Integer = 0, Optional ByVal intQuantity As Integer = 1)

        'Create a SqlCeConnection object.
        Dim conSQLCE As New SqlCeConnection(strConnectionStringCE)

        'Create command string
        Dim strCommand As String
        Dim intCnt As Integer = 0

        Dim cmdSQLCE As SqlCeCommand
        Dim errSQLCE As SqlCeException

        Dim strSupplierCode As String = ""
        Dim strAutoProductCode As String = ""


        'Check all the messages
        If Len(strBarcodeRead) = 35 And (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") _
            And Mid(strBarcodeRead, 17, 4) = "3103" And Mid(strBarcodeRead, 27, 4) = "3922" Then
            ' Mid is 1-based, so Mid(s, 1, 3) is characters 1 to 3, Mid(s, 17, 4) is characters 17
            ' to 20, and Mid(s, 27, 4) is characters 27 to 30. For example, a 35-character string
            ' starting "011" with "3103" at 17 and "3922" at 27 is skipped.
            Exit Sub

        ElseIf Len(strBarcodeRead) = 35 And (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") _
            And Mid(strBarcodeRead, 17, 4) = "3102" And Mid(strBarcodeRead, 27, 4) = "3922" Then
            Exit Sub

        ElseIf Len(strBarcodeRead) = 36 And (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") _
            And Mid(strBarcodeRead, 17, 4) = "3102" And Mid(strBarcodeRead, 27, 4) = "3922" Then
            ' The 36-character cases repeat the 35-character tests, so both lengths with either
            ' "3102" or "3103" at position 17 are skipped.
            Exit Sub

        ElseIf Len(strBarcodeRead) = 36 And (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") _
            And Mid(strBarcodeRead, 17, 4) = "3103" And Mid(strBarcodeRead, 27, 4) = "3922" Then
            Exit Sub

        ElseIf Len(strBarcodeRead) = 26 And Mid(strBarcodeRead, 1, 3) = "019" _
            And Mid(strBarcodeRead, 17, 4) = "3103" Then
            ' For length 26, only the "019" prefix is tested, so a 26-character string starting
            ' "011" falls through and is inserted.
            Exit Sub

        ElseIf Len(strBarcodeRead) = 32 And (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") _
              And Mid(strBarcodeRead, 17, 4) = "3103" And Mid(strBarcodeRead, 27, 2) = "30" Then
            ' For length 32, only the two characters at positions 27 and 28 are compared, not
            ' four.
            Exit Sub

        ElseIf Len(strBarcodeRead) = 32 And (Mid(strBarcodeRead, 1, 3) = "011" Or Mid(strBarcodeRead, 1, 3) = "019") _
              And Mid(strBarcodeRead, 17, 4) = "3102" And Mid(strBarcodeRead, 27, 2) = "30" Then
            Exit Sub

        Else

            'Create a SqlCeCommand object to insert a row.
            strCommand = "INSERT INTO ScannedRecords (fldBarcodeScanned,fldLocationID, fldQTY) " & _
                                       "VALUES('" & SqlEscapeString(strBarcodeRead) & "', " & intLocation.ToString & "," & intQuantity & ")"

            ' Only the barcode goes through SqlEscapeString and is quoted. Location and quantity
            ' are integers concatenated as digits, so location 4 and quantity 1 give
            ' VALUES('<escaped barcode>', 4,1).
            Try

                'Open the connection
                conSQLCE.Open()

                'Insert product
                cmdSQLCE = New SqlCeCommand(strCommand, conSQLCE)
                cmdSQLCE.ExecuteNonQuery()

            Catch errSQLCE
                If errSQLCE.Message <> "" Then MessageBox.Show(errSQLCE.Message)

            Finally

                ' The connection is created before the If, so it always exists here and Close is
                ' valid even when Open failed.
                conSQLCE.Close()

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Uses named parameters, so no escaping or culture formatting is applied to the values. The
    ''' product EAN column is filled from ExtractProductCode of the scanned barcode.
    ''' </summary>
    Sub InsertGoodsReceivedRecord(ByVal strBarcodeRead As String, ByVal strType As String, ByVal sngWeight As Single, ByVal sngCount As Single)

        Dim strCommand As String
        Dim conSQLCE As New SqlCeConnection(strConnectionStringCE)
        Dim cmdSQLCE As SqlCeCommand

        Try
            strCommand = "INSERT INTO GoodsReceived (fldBarcodeScanned,fldProductEANBarcode,fldProductType,fldWeight,fldQty,fldOperatorCode) " & _
                         "VALUES(@BarcodeScanned,@ProductEANBarcode,@ProductType,@Weight,@Qty,@OperatorCode)"

            conSQLCE.Open()

            cmdSQLCE = New SqlCeCommand(strCommand, conSQLCE)
            cmdSQLCE.Parameters.AddWithValue("@BarcodeScanned", strBarcodeRead)
            cmdSQLCE.Parameters.AddWithValue("@ProductEANBarcode", ExtractProductCode(strBarcodeRead))
            cmdSQLCE.Parameters.AddWithValue("@ProductType", strType)
            cmdSQLCE.Parameters.AddWithValue("@Weight", sngWeight)
            cmdSQLCE.Parameters.AddWithValue("@Qty", sngCount)
            ' The operator code is not an argument; it is whatever the module-level
            ' intCurrentOperator holds at call time.
            cmdSQLCE.Parameters.AddWithValue("@OperatorCode", intCurrentOperator)
            cmdSQLCE.ExecuteNonQuery()

        Catch errSQLCE As SqlCeException
            If errSQLCE.Message <> "" Then MessageBox.Show(errSQLCE.Message)

        Finally

            conSQLCE.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Matches InsertGoodsReceivedRecord except for the target table, so a column change to one
    ''' usually needs the same change in the other.
    ''' </summary>
    Sub InsertGoodsDespatchedRecord(ByVal strBarcodeRead As String, ByVal strType As String, ByVal sngWeight As Single, ByVal sngCount As Single)

        Dim strCommand As String
        Dim conSQLCE As New SqlCeConnection(strConnectionStringCE)
        Dim cmdSQLCE As SqlCeCommand

        Try
            strCommand = "INSERT INTO GoodsDespatched (fldBarcodeScanned,fldProductEANBarcode,fldProductType,fldWeight,fldQty,fldOperatorCode) " & _
                                   "VALUES(@BarcodeScanned,@ProductEANBarcode,@ProductType,@Weight,@Qty,@OperatorCode)"

            conSQLCE.Open()

            cmdSQLCE = New SqlCeCommand(strCommand, conSQLCE)
            cmdSQLCE.Parameters.AddWithValue("@BarcodeScanned", strBarcodeRead)
            cmdSQLCE.Parameters.AddWithValue("@ProductEANBarcode", ExtractProductCode(strBarcodeRead))
            cmdSQLCE.Parameters.AddWithValue("@ProductType", strType)
            cmdSQLCE.Parameters.AddWithValue("@Weight", sngWeight)
            cmdSQLCE.Parameters.AddWithValue("@Qty", sngCount)
            cmdSQLCE.Parameters.AddWithValue("@OperatorCode", intCurrentOperator)
            cmdSQLCE.ExecuteNonQuery()

        Catch errSQLCE As SqlCeException
            If errSQLCE.Message <> "" Then MessageBox.Show(errSQLCE.Message)

        Finally

            conSQLCE.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Weight and size are written with the invariant culture, so 12.5 becomes "12.5" on any
    ''' device. A current culture using a comma separator would give "12,5", which the VALUES list
    ''' would read as two values.
    ''' </summary>
    Sub InsertCarcassEntryRecord(ByVal strBodyNo As String, ByVal sngWeight As Single, ByVal sngSize As Single)

        'Create a SqlCeConnection object.
        Dim conSQLCE As New SqlCeConnection(strConnectionStringCE)


        Try


            Dim cmdSQLCE As SqlCeCommand


            Dim strCommand As String
            'Create a SqlCeCommand object to insert a row.
            strCommand = "INSERT INTO CarcassEntry (fldBodyNo, fldWeight, fldSize) VALUES('" & _
                         SqlEscapeString(strBodyNo) & "', " & _
                         sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
                         sngSize.ToString(System.Globalization.CultureInfo.InvariantCulture) & _
                         ")"


            'Open the connection
            conSQLCE.Open()

            'Insert product
            cmdSQLCE = New SqlCeCommand(strCommand, conSQLCE)
            cmdSQLCE.ExecuteNonQuery()


        Catch errSQLCE As SqlCeException
            If errSQLCE.Message <> "" Then MessageBox.Show(errSQLCE.Message)

        Finally

            conSQLCE.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Writes the rows that GetSubOperationRecords aggregates. Those rows appear there only if
    ''' fldProductEANBarcode matches Products.ProductBarcode and fldProductTypeID matches a
    ''' ProductType row.
    ''' </summary>
    Sub InsertSubOperationRecord(ByVal strScannedBarcode As String, _
                                     ByVal lngEANBarcode As Long, _
                                     ByVal sngWeight As Single, ByVal sngQTY As Single, _
                                      ByVal intProductTypeID As Integer, _
                                      ByVal lngTransactionID As Long, _
                                      ByVal intOperatorCode As Integer)

        'Create a SqlCeConnection object.
        Dim conSQLCE As New SqlCeConnection(strConnectionStringCE)

        Try

            Dim cmdSQLCE As SqlCeCommand

            ' The EAN barcode, product type, transaction ID and operator code are whole numbers,
            ' so they are concatenated unquoted with no separator issue. Only the scanned barcode
            ' is escaped and quoted.
            Dim strCommand As String
            'Create a SqlCeCommand object to insert a row.
            strCommand = "INSERT INTO SubOperations (fldBarcodeScanned, fldProductEANBarcode, " & _
            "fldWeight, fldQuantity, fldProductTypeID, fldTransactionID, fldOperatorCode) VALUES('" & _
            SqlEscapeString(strScannedBarcode) & "', " & _
            lngEANBarcode & ", " & _
            sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
            sngQTY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
            intProductTypeID & ", " & _
            lngTransactionID & ", " & _
            intOperatorCode & _
            ")"

            'Open the connection
            conSQLCE.Open()

            'Insert product
            cmdSQLCE = New SqlCeCommand(strCommand, conSQLCE)
            cmdSQLCE.ExecuteNonQuery()


        Catch errSQLCE As SqlCeException
            If errSQLCE.Message <> "" Then MessageBox.Show(errSQLCE.Message)

        Finally

            conSQLCE.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Order number and dry good code are escaped and quoted, while quantity and weight use
    ''' invariant-culture formatting.
    ''' </summary>
    Sub InsertDryGoodRecord(ByVal strOrderNo As String, ByVal strScannedBarcode As String, _
                                     ByVal sngQuantity As Single, ByVal sngWeight As Single, _
                                     ByVal intOperatorCode As Integer, ByVal blnInOut As Boolean)

        'Create a SqlCeConnection object.
        Dim conSQLCE As New SqlCeConnection(strConnectionStringCE)

        Try

            Dim cmdSQLCE As SqlCeCommand

            ' IIf maps blnInOut to 1 for True and 0 for False, and CStr turns that into the text
            ' "1" or "0" for fldInOut.
            Dim strCommand As String
            'Create a SqlCeCommand object to insert a row.
            strCommand = "INSERT INTO ScannedDryGoods (fldOrderNo, fldDryGoodCode, " & _
            "fldQuantity, fldWeight, fldOperatorCode, fldInOut) VALUES('" & SqlEscapeString(strOrderNo) & "', '" & _
            SqlEscapeString(strScannedBarcode) & "', " & _
            sngQuantity.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
            sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & _
            intOperatorCode.ToString & _
            ", " & CStr(IIf(blnInOut, 1, 0)) & ")"

            'Open the connection
            conSQLCE.Open()

            'Insert product
            cmdSQLCE = New SqlCeCommand(strCommand, conSQLCE)
            cmdSQLCE.ExecuteNonQuery()


        Catch errSQLCE As SqlCeException
            If errSQLCE.Message <> "" Then MessageBox.Show(errSQLCE.Message)

        Finally

            conSQLCE.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Stores the scanned text alongside the numeric EAN, transaction ID and operator code.
    ''' GetPalletRecords later shows the row only when this EAN matches a Products barcode.
    ''' </summary>
    Sub InsertPalletRecord(ByVal strScannedBarcode As String, ByVal lngEANBarcode As Long, _
                                     ByVal lngTransactionID As Long, ByVal intOperatorCode As Integer)

        'Create a SqlCeConnection object.
        Dim conSQLCE As New SqlCeConnection(strConnectionStringCE)

        Try

            Dim cmdSQLCE As SqlCeCommand

            Dim strCommand As String
            'Create a SqlCeCommand object to insert a row.
            strCommand = "INSERT INTO Pallet (fldBarcodeScanned, fldProductEANBarcode, " & _
            "fldTransactionID, fldOperatorCode) VALUES('" & SqlEscapeString(strScannedBarcode) & "', " & _
            lngEANBarcode & ", " & _
            lngTransactionID & ", " & _
            intOperatorCode & ")"


            'Open the connection
            conSQLCE.Open()

            'Insert product
            cmdSQLCE = New SqlCeCommand(strCommand, conSQLCE)
            cmdSQLCE.ExecuteNonQuery()

        Catch errSQLCE As SqlCeException
            If errSQLCE.Message <> "" Then MessageBox.Show(errSQLCE.Message)

        Finally

            ' Runs whether or not the insert succeeded, so every call leaves the connection
            ' closed.
            conSQLCE.Close()

        End Try

    End Sub

#End Region

End Module
