' Reads and writes rows in a local SQL Server CE database file for a handheld terminal. Every Get
' function works the same way: it checks that the file at strSQLCEDatabase exists, opens a
' connection from strConnectionStringCE, fills a DataSet through a data adapter, and closes the
' connection in Finally. The insert routines build INSERT text by concatenation, doubling single
' quotes in string values. Most run the statement on their own connection; the goods received and
' despatched routines pass it to SQLCEExecuteSQLStatement. Module-level values such as
' lngSelectedDeliveryID and intCurrentOperator are read here but set elsewhere, so callers must
' set them before calling.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.SqlServerCe
Partial Module mdlIXRORIOWinCETerminal

    ' Constants used within the application

    Public Function GetDeliveryRegoCustRecords() As DataSet

        'Create new DataAdapter
        Dim sdaDeliveryRegoCust As SqlCeDataAdapter
        'Create new DataSet
        Dim dsDeliveryRegoCust As New DataSet("dsData")

        ' Stays Nothing unless Fill completes, so callers must test the result for Nothing before
        ' reading its tables.
        Dim dsReturnDeliveryRegoCust As DataSet = Nothing
        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        sdaDeliveryRegoCust = Nothing

        Try

            ' When the database file is missing, no message is shown and the function returns
            ' Nothing, which differs from the SQL error path only in the missing message box.
            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                ' The filter uses the module-level lngSelectedDeliveryID, which must be set before
                ' this call. For example, a value of 42 produces "WHERE (fldDeliveryID = 42)". The
                ' result holds at most the rows stored for that one delivery.
                Dim strSQL As String = "SELECT fldDeliveryID, fldKillNumber, fldSide, " & _
                                        "fldDeliveryWeight, fldProductDeliveryQty " & _
                                        "FROM Delivery " & _
                                        "WHERE (fldDeliveryID = " & lngSelectedDeliveryID & ")"

                'Create and fill the dataset with the information within the Datatable
                sdaDeliveryRegoCust = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                ' The connection is already open, so the adapter uses it as it is. Both the
                ' DataSet and its single table are named "dsData", so callers read the rows
                ' through Tables("dsData").
                sdaDeliveryRegoCust.Fill(dsDeliveryRegoCust, "dsData")
                dsReturnDeliveryRegoCust = dsDeliveryRegoCust

            End If
            If sdaDeliveryRegoCust IsNot Nothing Then sdaDeliveryRegoCust.Dispose()

        Catch SQLex As SqlCeException
            ' A SQL CE error with a non-empty message is shown to the operator, then execution
            ' falls through to return Nothing, because the assignment after Fill never ran.
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            ' Runs on success, on a caught error, and when the file was missing. The Nothing test
            ' is needed because the connection is only created inside the file check.
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnDeliveryRegoCust

    End Function

    ''' <summary>
    ''' Returns all orders with their company name, in the same "dsData" shape as the other Get
    ''' functions.
    ''' </summary>
    Public Function GetOrdersRecords() As DataSet

        'Create new DataAdapter
        Dim sdaOrders As SqlCeDataAdapter
        'Create new DataSet
        Dim dsOrders As New DataSet("dsData")

        Dim dsReturnOrders As DataSet = Nothing
        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        sdaOrders = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()
                ' The company name comes first, followed by every Orders column. The INNER JOIN
                ' leaves out any order whose fldCompanyID has no Company row. There is no ORDER
                ' BY, so callers must not rely on the row order.
                Dim strSQL As String = "SELECT Company.fldCompanyName, Orders.* FROM Orders " & _
                "INNER JOIN Company ON Orders.fldCompanyID  = Company.fldCompanyID "
                'Create and fill the dataset with the information within the Datatable
                sdaOrders = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaOrders.Fill(dsOrders, "dsData")
                dsReturnOrders = dsOrders

            End If
            If sdaOrders IsNot Nothing Then sdaOrders.Dispose()

        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnOrders

    End Function

    ''' <summary>
    ''' Returns batches with a readable size description in place of the stored size id.
    ''' </summary>
    Public Function GetBatchRecords() As DataSet

        'Create new DataAdapter
        Dim sdaBatch As SqlCeDataAdapter
        'Create new DataSet
        Dim dsBatch As New DataSet("dsData")

        Dim dsReturnBatch As DataSet = Nothing
        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        sdaBatch = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()
                ' Batch.fldSize is matched against Size.fldSizeID, so a batch whose size id has no
                ' Size row does not appear in the result.
                Dim strSQL As String = "SELECT Batch.fldBatchID, Batch.fldKillNumber, Batch.fldBatchWeight, Size.fldSizeDescription " & _
                                        "FROM Batch " & _
                                        "INNER JOIN Size ON Batch.fldSize = Size.fldSizeID"
                'Create and fill the dataset with the information within the Datatable
                sdaBatch = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaBatch.Fill(dsBatch, "dsData")
                dsReturnBatch = dsBatch


            End If
            If sdaBatch IsNot Nothing Then sdaBatch.Dispose()

        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnBatch

    End Function

    ''' <summary>
    ''' Returns every CarcassEntry row without a filter, including the rows written by
    ''' InsertCarcassEntryRecord.
    ''' </summary>
    Public Function GetCarcassEntryRecords() As DataSet

        'Create new DataAdapter
        Dim sdaCarcassEntry As SqlCeDataAdapter = Nothing
        'Create new DataSet
        Dim dsCarcassEntry As New DataSet("dsData")

        Dim dsReturnCarcassEntry As DataSet = Nothing
        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        sdaCarcassEntry = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                Dim strSQL As String = "SELECT * FROM CarcassEntry"

                'Create and fill the dataset with the information within the Datatable
                sdaCarcassEntry = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaCarcassEntry.Fill(dsCarcassEntry, "dsData")
                dsReturnCarcassEntry = dsCarcassEntry

            End If
            If sdaCarcassEntry IsNot Nothing Then sdaCarcassEntry.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnCarcassEntry

    End Function

    ''' <summary>
    ''' Loads the whole ProductType table, in contrast to GetProductTypeShopRecords, which loads
    ''' only a subset.
    ''' </summary>
    Public Function GetProductTypeRecords() As DataSet

        'Create new DataAdapter
        Dim sdaProductType As SqlCeDataAdapter
        'Create new DataSet
        Dim dsProductType As New DataSet("dsData")

        Dim dsReturnProductType As DataSet = Nothing

        sdaProductType = Nothing
        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                Dim strSQL As String = "SELECT * FROM ProductType"

                'Create and fill the dataset with the information within the Datatable
                sdaProductType = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaProductType.Fill(dsProductType, "dsData")
                dsReturnProductType = dsProductType

            End If
            If sdaProductType IsNot Nothing Then sdaProductType.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnProductType

    End Function

    ''' <summary>
    ''' Loads all product locations using the same open, fill and close pattern.
    ''' </summary>
    Public Function GetProductLocationRecords() As DataSet

        'Create new DataAdapter
        Dim sdaProductLocation As SqlCeDataAdapter
        'Create new DataSet
        Dim dsProductLocation As New DataSet("dsData")

        Dim dsReturnProductLocation As DataSet = Nothing

        sdaProductLocation = Nothing

        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                ' Sorting by id gives callers a stable order, so a list bound to this table shows
                ' the locations in the same order on every load.
                Dim strSQL As String = "SELECT * FROM ProductLocation ORDER BY fldProductLocationID"

                'Create and fill the dataset with the information within the Datatable
                sdaProductLocation = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaProductLocation.Fill(dsProductLocation, "dsData")
                dsReturnProductLocation = dsProductLocation

            End If
            If sdaProductLocation IsNot Nothing Then sdaProductLocation.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnProductLocation

    End Function

    ''' <summary>
    ''' Same shape as GetProductTypeRecords, but limited to the product types whose description
    ''' contains the text "shop".
    ''' </summary>
    Public Function GetProductTypeShopRecords() As DataSet

        'Create new DataAdapter
        Dim sdaProductType As SqlCeDataAdapter
        'Create new DataSet
        Dim dsProductType As New DataSet("dsData")

        Dim dsReturnProductType As DataSet = Nothing

        sdaProductType = Nothing

        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                ' The pattern '%shop%' matches "shop" anywhere in the description, so a value such
                ' as "Workshop" is included as well as one that begins with it.
                Dim strSQL As String = "SELECT * FROM ProductType " & _
                            "WHERE (fldProductTypeDescription Like '%shop%')"

                'Create and fill the dataset with the information within the Datatable
                sdaProductType = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaProductType.Fill(dsProductType, "dsData")
                dsReturnProductType = dsProductType

            End If
            If sdaProductType IsNot Nothing Then sdaProductType.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnProductType

    End Function

    ''' <summary>
    ''' Summarises the sub-operation rows written by InsertSubOperationRecord, giving one totals row
    ''' per product and product type.
    ''' </summary>
    Public Function GetSubOperationRecords() As DataSet

        'Create new DataAdapter
        Dim sdaSubOperations As SqlCeDataAdapter
        'Create new DataSet
        Dim dsSubOperations As New DataSet("dsData")

        Dim dsReturnSubOperations As DataSet = Nothing

        sdaSubOperations = Nothing

        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                ' Rows are grouped by product description, EAN barcode and product type
                ' description. For example, two sub-operations for the same barcode and type,
                ' weighing 1.5 and 2.0 with quantity 1 each, become one row with TotalWeight 3.5
                ' and TotalQTY 2. A sub-operation whose barcode has no Products row, or whose type
                ' id has no ProductType row, is not counted.
                Dim strSQL As String = "SELECT Products.ProductDescription, SubOperations.fldProductEANBarcode, ProductType.fldProductTypeDescription, " & _
                            "SUM(SubOperations.fldWeight) AS TotalWeight, SUM(SubOperations.fldQuantity) AS TotalQTY " & _
                            "FROM Products INNER JOIN SubOperations ON Products.ProductBarcode = SubOperations.fldProductEANBarcode " & _
                            "INNER JOIN ProductType ON SubOperations.fldProductTypeID = ProductType.fldProductTypeID " & _
                            "GROUP BY Products.ProductDescription, SubOperations.fldProductEANBarcode, ProductType.fldProductTypeDescription"

                'Create and fill the dataset with the information within the Datatable
                sdaSubOperations = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaSubOperations.Fill(dsSubOperations, "dsData")
                dsReturnSubOperations = dsSubOperations

            End If
            If sdaSubOperations IsNot Nothing Then sdaSubOperations.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnSubOperations

    End Function

    ''' <summary>
    ''' Lists the scanned dry goods written by InsertDryGoodRecord, adding each item's description
    ''' from DryGoods.
    ''' </summary>
    Public Function GetDryGoodRecords() As DataSet

        'Create new DataAdapter
        Dim sdaDryGoods As SqlCeDataAdapter
        'Create new DataSet
        Dim dsDryGoods As New DataSet("dsData")

        Dim dsReturnDryGoods As DataSet = Nothing

        sdaDryGoods = Nothing

        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                ' fldInOut is returned as stored, which is 1 or 0 from InsertDryGoodRecord. A
                ' scanned code with no DryGoods row is dropped by the INNER JOIN.
                Dim strSQL As String = "SELECT ScannedDryGoods.fldOrderNo, ScannedDryGoods.fldDryGoodCode, " & _
                            "DryGoods.fldDryGoodDescription, ScannedDryGoods.fldQuantity, ScannedDryGoods.fldWeight, ScannedDryGoods.fldInOut " & _
                            "FROM ScannedDryGoods INNER JOIN DryGoods ON ScannedDryGoods.fldDryGoodCode = DryGoods.fldDryGoodCode"

                'Create and fill the dataset with the information within the Datatable
                sdaDryGoods = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaDryGoods.Fill(dsDryGoods, "dsData")
                dsReturnDryGoods = dsDryGoods

            End If
            If sdaDryGoods IsNot Nothing Then sdaDryGoods.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnDryGoods

    End Function

    ''' <summary>
    ''' Lists pallet scans with their product descriptions, newest transaction first.
    ''' </summary>
    Public Function GetPalletRecords() As DataSet

        'Create new DataAdapter
        Dim sdaPallet As SqlCeDataAdapter
        'Create new DataSet
        Dim dsPallet As New DataSet("dsData")

        Dim dsReturnPallet As DataSet = Nothing

        sdaPallet = Nothing

        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        Try

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                ' Sorting fldTransactionID in descending order puts the highest transaction id in
                ' the first row. A pallet whose EAN barcode has no Products row is not returned.
                Dim strSQL As String = "SELECT Pallet.*, Products.ProductDescription " & _
                            "FROM Pallet INNER JOIN Products ON Pallet.fldProductEANBarcode = Products.ProductBarcode " & _
                            "ORDER BY fldTransactionID DESC"

                'Create and fill the dataset with the information within the Datatable
                sdaPallet = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                sdaPallet.Fill(dsPallet, "dsData")
                dsReturnPallet = dsPallet

            End If
            If sdaPallet IsNot Nothing Then sdaPallet.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

        Return dsReturnPallet

    End Function

    ''' <summary>
    ''' Returns True when at least one Products row has a Quantity above zero. It returns False when
    ''' the file is missing, when there are no such rows, or after a SQL CE error. The result is set
    ''' through the function name, so the value at exit is what the caller gets.
    ''' </summary>
    Public Function CheckProductScanned() As Boolean

        'Create new DataAdapter
        Dim sdaBarcodes As SqlCeDataAdapter
        'Create new DataSet
        Dim dsBarcodes As New DataSet("dsStock")

        CheckProductScanned = False

        sdaBarcodes = Nothing

        Dim cnnDatabaseCE As SqlCeConnection = Nothing

        Try

            CheckProductScanned = False

            If (File.Exists(strSQLCEDatabase)) Then

                cnnDatabaseCE = New SqlCeConnection(strConnectionStringCE)
                cnnDatabaseCE.Open()

                Dim strSQL As String = "SELECT ProductBarcode, ProductDescription, Weight, Quantity  " & _
                            "FROM Products " & _
                            "WHERE Quantity > 0"

                'Create and fill the dataset with the information within the Datatable
                sdaBarcodes = New SqlCeDataAdapter(strSQL, cnnDatabaseCE)

                ' Uses "dsStock" as the name for both the DataSet and the table, which is why the
                ' count below reads Tables("dsStock").
                sdaBarcodes.Fill(dsBarcodes, "dsStock")

                ' Only the number of rows matters here; the selected columns are never read.
                If dsBarcodes.Tables("dsStock").Rows.Count > 0 Then
                    CheckProductScanned = True
                End If

            End If
            If sdaBarcodes IsNot Nothing Then sdaBarcodes.Dispose()
        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            If cnnDatabaseCE IsNot Nothing Then cnnDatabaseCE.Close()

        End Try

    End Function

    ''' <summary>
    ''' Stores one raw scan in ScannedRecords. Unlike the Get functions, it does not check that the
    ''' database file exists first, so a missing file surfaces as a SQL CE error from Open.
    ''' </summary>
    Public Sub InsertScanRecord(ByVal strBarcodeRead As String)

        Dim cnnDataBaseCE As New SqlCeConnection(strConnectionStringCE)

        Try

            'Set command object and add values
            Dim strSQL As String

            ' Recognises one fixed 35-character layout: "011" at positions 1 to 3, "3103" at
            ' positions 17 to 20, and "3922" at positions 27 to 30. VB's And evaluates every part.
            ' Mid on a shorter string returns a shorter or empty string rather than throwing, and
            ' the length test fails in that case anyway.
            If Len(strBarcodeRead) = 35 And _
                Mid(strBarcodeRead, 1, 3) = "011" And _
                Mid(strBarcodeRead, 17, 4) = "3103" And _
                Mid(strBarcodeRead, 27, 4) = "3922" Then

                ' For the recognised layout, the literal "21" and an 8-digit day, hour, minute and
                ' second stamp from the device clock are appended. For example, a scan on the 14th
                ' at 09:30:15 stores the barcode followed by "2114093015", 45 characters in all.
                ' Two scans of the same label get different values unless they fall in the same
                ' second.
                strSQL = "INSERT INTO ScannedRecords (fldBarcodeScanned) " & _
                        "VALUES('" & Replace(strBarcodeRead, "'", "''") & "21" & Format(Now, "ddHHmmss") & "')"

            Else

                ' Any other barcode is stored as read. Only single quotes are changed, each
                ' doubled, so a value such as O'Neil is written as O''Neil inside the literal.
                strSQL = "INSERT INTO ScannedRecords (fldBarcodeScanned) " & _
                        "VALUES('" & Replace(strBarcodeRead, "'", "''") & "')"

            End If


            ' Opening inside Try means a failure to open is reported through the same message box
            ' as a failed insert.
            cnnDataBaseCE.Open()
            Dim cmdInsert As SqlCeCommand

            cmdInsert = New SqlCeCommand(strSQL, cnnDataBaseCE)
            cmdInsert.ExecuteNonQuery()

        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            ' Closing a connection that never opened is allowed, so this runs on every path,
            ' including when Open itself failed.
            cnnDataBaseCE.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Records a received item. The product code is taken from the scanned barcode, and the
    ''' operator is taken from the module-level intCurrentOperator.
    ''' </summary>
    Public Sub InsertGoodsReceivedRecord(ByVal strBarcodeRead As String, ByVal strType As String, ByVal sngWeight As Single, ByVal sngCount As Single)

        Dim strSQL As String

        Try
            'Set command object and add values
            strSQL = "INSERT INTO GoodsReceived (fldBarcodeScanned,fldProductEANBarcode,fldProductType,fldWeight,fldQty,fldOperatorCode) " & _
                                    "VALUES('" & _
                                    Replace(strBarcodeRead, "'", "''") & "'," & _
                                    ExtractProductCode(strBarcodeRead) & ",'" & _
                                    Replace(strType, "'", "''") & "'," & _
                                    sngWeight & "," & _
                                    sngCount & "," & _
                                    intCurrentOperator & ")"

            ' Running the statement is handed to SQLCEExecuteSQLStatement, which opens and closes
            ' its own connection from strConnectionStringCE. Only a SqlCeException that reaches
            ' this routine is caught and shown.
            SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)


        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If

        Finally


        End Try

    End Sub

    ''' <summary>
    ''' Mirrors InsertGoodsReceivedRecord column for column but writes to GoodsDespatched. A change
    ''' to one column list will usually need the same change in the other.
    ''' </summary>
    Public Sub InsertGoodsDespatchedRecord(ByVal strBarcodeRead As String, ByVal strType As String, ByVal sngWeight As Single, ByVal sngCount As Single)

        Dim strSQL As String

        Try
            'Set command object and add values
            strSQL = "INSERT INTO GoodsDespatched (fldBarcodeScanned,fldProductEANBarcode,fldProductType,fldWeight,fldQty,fldOperatorCode) " & _
                                    "VALUES('" & _
                                    Replace(strBarcodeRead, "'", "''") & "'," & _
                                    ExtractProductCode(strBarcodeRead) & ",'" & _
                                        Replace(strType, "'", "''") & "'," & _
                                    sngWeight & "," & _
                                    sngCount & "," & _
                                    intCurrentOperator & ")"

            SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)


        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If

        Finally


        End Try

    End Sub

    ''' <summary>
    ''' Writes one carcass row that GetCarcassEntryRecords will later return. The body number is
    ''' quoted and escaped; weight and size are written as bare numbers.
    ''' </summary>
    Public Sub InsertCarcassEntryRecord(ByVal strBodyNo As String, ByVal sngWeight As Single, ByVal sngSize As Single)

        Dim cnnDataBaseCE As New SqlCeConnection(strConnectionStringCE)

        Try

            'Set command object and add values
            Dim strSQL As String = _
            "INSERT INTO CarcassEntry (fldBodyNo, fldWeight, fldSize) " & _
                                    "VALUES('" & _
                                    Replace(strBodyNo, "'", "''") & "', " & _
                                    sngWeight & ", " & _
                                    sngSize & ")"

            cnnDataBaseCE.Open()
            Dim cmdInsert As SqlCeCommand

            cmdInsert = New SqlCeCommand(strSQL, cnnDataBaseCE)
            cmdInsert.ExecuteNonQuery()

        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            cnnDataBaseCE.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the goods routines, the operator code comes in as a parameter rather than from
    ''' intCurrentOperator. All values except the scanned barcode are written without quotes.
    ''' </summary>
    Public Sub InsertSubOperationRecord(ByVal strScannedBarcode As String, ByVal lngEANBarcode As Long, ByVal sngWeight As Single, ByVal sngQTY As Single, ByVal intProductTypeID As Integer, ByVal lngTransactionID As Long, ByVal intOperatorCode As Integer)

        Dim cnnDataBaseCE As New SqlCeConnection(strConnectionStringCE)

        Try

            'Set command object and add values
            Dim strSQL As String = _
            "INSERT INTO SubOperations (fldBarcodeScanned, fldProductEANBarcode, fldWeight, fldQuantity, fldProductTypeID, fldTransactionID, fldOperatorCode) " & _
                                    "VALUES('" & _
                                    Replace(strScannedBarcode, "'", "''") & "', " & _
                                    lngEANBarcode & ", " & _
                                    sngWeight & ", " & _
                                    sngQTY & ", " & _
                                    intProductTypeID & ", " & _
                                    lngTransactionID & ", " & _
                                    intOperatorCode & ")"

            cnnDataBaseCE.Open()
            Dim cmdInsert As SqlCeCommand

            cmdInsert = New SqlCeCommand(strSQL, cnnDataBaseCE)
            cmdInsert.ExecuteNonQuery()

        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            cnnDataBaseCE.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Records a dry-good movement against an order. The scanned barcode is stored as the dry-good
    ''' code, and the in/out flag is stored as a number.
    ''' </summary>
    Public Sub InsertDryGoodRecord(ByVal strOrderNo As String, ByVal strScannedBarcode As String, ByVal sngQuantity As Single, ByVal sngWeight As Single, ByVal intOperatorCode As Integer, ByVal blnInOut As Boolean)

        Dim cnnDataBaseCE As New SqlCeConnection(strConnectionStringCE)

        Try

            'Set command object and add values
            Dim strSQL As String = _
            "INSERT INTO ScannedDryGoods (fldOrderNo, fldDryGoodCode, fldQuantity, fldWeight, fldOperatorCode, fldInOut) " & _
                                    "VALUES('" & _
                                    Replace(strOrderNo, "'", "''") & "','" & _
                                    Replace(strScannedBarcode, "'", "''") & "', " & _
                                    sngQuantity.ToString & ", " & _
                                    sngWeight.ToString & ", " & _
                                    intOperatorCode.ToString & ", " & _
                                    CStr(IIf(blnInOut, 1, 0)) & ")"

            cnnDataBaseCE.Open()
            Dim cmdInsert As SqlCeCommand

            cmdInsert = New SqlCeCommand(strSQL, cnnDataBaseCE)
            cmdInsert.ExecuteNonQuery()

        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            cnnDataBaseCE.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes one pallet scan row. GetPalletRecords returns it only when lngEANBarcode matches a
    ''' Products.ProductBarcode, and lists it by descending lngTransactionID.
    ''' </summary>
    Public Sub InsertPalletRecord(ByVal strScannedBarcode As String, ByVal lngEANBarcode As Long, ByVal lngTransactionID As Long, ByVal intOperatorCode As Integer)

        Dim cnnDataBaseCE As New SqlCeConnection(strConnectionStringCE)

        Try

            'Set command object and add values
            Dim strSQL As String = _
            "INSERT INTO Pallet (fldBarcodeScanned, fldProductEANBarcode, fldTransactionID, fldOperatorCode) " & _
                                    "VALUES('" & _
                                    Replace(strScannedBarcode, "'", "''") & "', " & _
                                    lngEANBarcode & ", " & _
                                    lngTransactionID & ", " & _
                                    intOperatorCode & ")"

            ' The connection opens only after the statement text is built, so it is held open just
            ' for the single ExecuteNonQuery. The Finally clause closes it whether or not the
            ' insert succeeds.
            cnnDataBaseCE.Open()
            Dim cmdInsert As SqlCeCommand

            cmdInsert = New SqlCeCommand(strSQL, cnnDataBaseCE)
            cmdInsert.ExecuteNonQuery()

        Catch SQLex As SqlCeException
            If SQLex.Message <> "" Then
                MessageBox.Show(SQLex.Message)
            End If
        Finally
            cnnDataBaseCE.Close()
        End Try

    End Sub

End Module
