Imports System.Data.SqlServerCe

Partial Module mdlRenveTec

    ''' <summary>
    ''' Adds a scan to an order. Each product barcode has at most one row per order: a repeat scan
    ''' adds its weight and quantity to that row and replaces the note. For example, a stored 12.5
    ''' kg and qty 2 plus a scan of 3.25 kg and qty 1 becomes 15.75 kg and qty 3.
    ''' </summary>
    Public Sub UpdateOrder(ByVal lngOrderID As Long, ByVal strEAN128Barcode As String, ByVal strProductType As String, ByVal intQuantity As Integer, ByVal sngWeight As Single, ByVal strNote As String)
        Dim connIXRORIO As New SqlCeConnection(strConnectionStringCE)
        Dim objCommand As SqlCeCommand = Nothing
        Dim strSQL As String = ""
        Dim strProductEANBarcode As Long
        Dim strProcuctCode As String
        Dim bolWB, bolRecordExists As Boolean


        Dim sngWeightTmp As Single
        Dim intQuantityTmp As Single
        Dim obj As Object


        'extract the product code
        strProductEANBarcode = ExtractProductCode(strEAN128Barcode)
        ' The product code is held as a Long, so any leading zeros are dropped. The existence
        ' check, the reads, the WHERE clauses and the stored fldProductEANBarcode all use this
        ' numeric form, so they match each other.
        strProcuctCode = strProductEANBarcode.ToString()
        ' The weight-base flag is used only when a new row is inserted. A repeat scan never
        ' changes the flag already stored.
        bolWB = GetProductWB(GetProductCodeByEANBarcode(CLng(strProcuctCode)))

        ' This check chooses between adding to the current row and inserting a new one. It and the
        ' lookups above run before the Try, so the handler below only covers the statements inside
        ' it.
        bolRecordExists = CheckRecordsExists("SELECT * FROM OrdersDetails WHERE fldProductEANBarcode = " & CLng(strProcuctCode) & " AND fldOrderID = " & lngOrderID)

        Try
            If bolRecordExists Then
                ' The reads and the UPDATE share this same order and barcode filter, so they all
                ' touch the same row.
                strSQL = "fldProductEANBarcode = " & CLng(strProcuctCode) & " AND fldOrderID = " & lngOrderID
                obj = GetFieldFromTable("fldWeight", "OrdersDetails", strSQL)
                ' A missing stored weight counts as zero, so the sum below is just the scanned
                ' weight.
                If obj <> Nothing Then
                    sngWeightTmp = CSng(obj)
                Else
                    sngWeightTmp = 0
                End If

                obj = GetFieldFromTable("fldQty", "OrdersDetails", strSQL)
                ' The quantity gets the same treatment: a missing stored value counts as zero.
                If obj <> Nothing Then
                    intQuantityTmp = CSng(obj)
                Else
                    intQuantityTmp = 0
                End If

                'update weight and the quantity
                strSQL = "UPDATE OrdersDetails SET fldWeight = " & (sngWeight + sngWeightTmp).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", fldQty = " & (intQuantity + intQuantityTmp).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", fldOrderItemNote = '" & SqlEscapeString(strNote) & "' WHERE fldProductEANBarcode = " & CLng(strProcuctCode) & " AND fldOrderID = " & lngOrderID
            Else
                'insert record into order details table
                If strProductType = "" Then
                    ' A blank product type falls back to Carton, but only on insert. An update
                    ' keeps whatever type the row already has.
                    strProductType = "Carton"
                End If
                strSQL = "INSERT INTO OrdersDetails (fldOrderID,fldProductEANBarcode,fldProductType,fldProductWeightBase,fldOrderItemNote,fldWeight,fldQty) VALUES(" & lngOrderID & ", " & CLng(strProcuctCode) & ", '" & SqlEscapeString(strProductType) & "', " & IIf(bolWB = True, "1", "0") & ", '" & SqlEscapeString(strNote) & "', " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " & intQuantity & ")"
            End If
            ' The connection is opened only once the statement is built. The reads above do not
            ' use it.
            connIXRORIO.Open()
            objCommand = New SqlCeCommand(strSQL, connIXRORIO)
            objCommand.ExecuteNonQuery()
        Catch SQLexc As SqlCeException
            ' Database errors are shown to the user and not rethrown, so the caller gets no signal
            ' that the scan was not saved. An error with an empty message shows nothing at all.
            If Not SQLexc.Message = "" Then
                MessageBox.Show(SQLexc.Message)
            End If
        Finally
            ' This runs whether the insert or update succeeded or failed.
            If objCommand IsNot Nothing Then objCommand.Dispose()
            connIXRORIO.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Products rows with a quantity above zero, in a table named dsData. It returns
    ''' Nothing when the database file is missing or a SqlCeException occurs, so callers must check
    ''' for Nothing before binding.
    ''' </summary>
    Public Function GetScannedStockTakeRecords() As System.Data.DataSet 'get list of scanned products
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then

                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT *"
                strSQL = strSQL & " FROM Products"
                ' Rows with a zero or negative quantity are left out of the list.
                strSQL = strSQL & " WHERE Quantity > 0"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database

            End If
            ' On this path the adapter is disposed here; the connection is closed in the Finally
            ' block below.
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function


    ''' <summary>
    ''' This is the same list as GetScannedStockTakeRecords plus a Product column joining code and
    ''' description with a space. For example, code 1001 and description Rump give "1001 Rump". A
    ''' NULL code or description makes Product NULL.
    ''' </summary>
    Public Function GetScannedStockTakeRecordsWithPLU() As System.Data.DataSet 'get list of scanned products
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then

                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT *, ProductCode + ' ' + ProductDescription As Product"
                strSQL = strSQL & " FROM Products"
                strSQL = strSQL & " WHERE Quantity > 0"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database

            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function


    ''' <summary>
    ''' Returns one row per description, barcode and product type, with the weights and quantities
    ''' summed. For example, two received rows of 10.5 and 4.5 kg for the same product and type give
    ''' TotalWeight 15. It returns Nothing when the file is missing or a query error occurs.
    ''' </summary>
    Public Function GetScannedGoodsReceivedRecords() As System.Data.DataSet 'get list of scanned products
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string


        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then

                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT Products.ProductDescription, GoodsReceived.fldProductEANBarcode, GoodsReceived.fldProductType, SUM(GoodsReceived.fldWeight) AS TotalWeight, SUM(GoodsReceived.fldQty) AS TotalQTY"
                ' The inner join leaves out received rows whose barcode has no matching Products
                ' row.
                strSQL = strSQL & " FROM GoodsReceived INNER JOIN Products ON GoodsReceived.fldProductEANBarcode = Products.ProductBarcode"
                ' A product scanned under two types shows as two rows.
                strSQL = strSQL & " GROUP BY Products.ProductDescription, fldProductEANBarcode, fldProductType"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database

            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    ''' <summary>
    ''' Returns each despatched row individually rather than totals, with its product description.
    ''' Rows without a matching Products barcode are left out. It returns Nothing when the file is
    ''' missing or a query error occurs.
    ''' </summary>
    Public Function GetScannedGoodsDespatchedRecords() As System.Data.DataSet 'get list of scanned products
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string


        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then

                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT Products.ProductDescription , GoodsDespatched.* FROM GoodsDespatched INNER JOIN Products ON GoodsDespatched.fldProductEANBarcode = Products.ProductBarcode"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database

            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function

    ''' <summary>
    ''' Returns the detail rows of the order in lngSelectedOrderID, so that value must be set first.
    ''' Rows whose barcode is not in Products are left out. It returns Nothing when the file is
    ''' missing or a query error occurs.
    ''' </summary>
    Public Function GetScannedOrdersRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT Products.ProductDescription , OrdersDetails.* FROM OrdersDetails INNER JOIN Products ON OrdersDetails.fldProductEANBarcode = Products.ProductBarcode WHERE OrdersDetails.fldOrderID = " & lngSelectedOrderID

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function

    ''' <summary>
    ''' Returns pallet rows with the product code and description. Rows without a matching Products
    ''' barcode are left out.
    ''' </summary>
    Public Function GetScannedPalletRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT Products.ProductCode , Products.ProductDescription , Pallet.* FROM Pallet INNER JOIN Products ON Pallet.fldProductEANBarcode = Products.ProductBarcode"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    ''' <summary>
    ''' Returns one row per delivery, truck and customer. Hooks is the number of Delivery rows in
    ''' that group; for example, three rows for delivery 7 with the same truck and customer give
    ''' Hooks 3. If rows for one delivery ID differ in truck or customer, that delivery appears more
    ''' than once.
    ''' </summary>
    Public Function GetDeliveryRecords() As System.Data.DataSet

        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT fldDeliveryID, fldDeliveryTruckRegNo, fldCustomerName, COUNT(fldDeliveryID) AS Hooks FROM Delivery GROUP BY fldDeliveryID, fldDeliveryTruckRegNo, fldCustomerName"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    ''' <summary>
    ''' Unlike GetDeliveryRegoCustRecords, this takes the delivery ID as an argument and returns
    ''' every column.
    ''' </summary>
    Public Function GetDeliveryIDRecords(ByVal intDeliveryID As Integer) As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT * FROM Delivery WHERE (fldDeliveryID = " & intDeliveryID & ")"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    ''' <summary>
    ''' Filters on the shared lngSelectedDeliveryID rather than an argument, so the selection must
    ''' be set before calling.
    ''' </summary>
    Public Function GetDeliveryRegoCustRecords() As System.Data.DataSet

        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT fldDeliveryID, fldKillNumber, fldSide, fldDeliveryWeight, fldProductDeliveryQty FROM Delivery WHERE (fldDeliveryID = " & lngSelectedDeliveryID & ")"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    ''' <summary>
    ''' The inner join leaves out orders whose fldCompanyID has no Company row.
    ''' </summary>
    Public Function GetOrdersRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT Company.fldCompanyName, Orders.* FROM Orders INNER JOIN Company ON Orders.fldCompanyID  = Company.fldCompanyID "

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    ''' <summary>
    ''' Batches whose fldSize has no matching Size row are left out.
    ''' </summary>
    Public Function GetBatchRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT Batch.fldBatchID, Batch.fldKillNumber, Batch.fldBatchWeight, Size.fldSizeDescription FROM Batch INNER JOIN Size ON Batch.fldSize = Size.fldSizeID"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    Public Function GetCarcassEntryRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string


        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then

                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT * FROM CarcassEntry"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
    Public Function GetProductTypeRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT * FROM ProductType"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function

    Public Function GetStockTakeLocationRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then
                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT * FROM StockTakeLocation"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function


    Public Function GetProductLocationRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then
                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT * FROM ProductLocation ORDER BY fldProductLocationID"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function

    ''' <summary>
    ''' Returns the product types whose description contains "shop" anywhere, including inside a
    ''' longer word. It returns Nothing when the file is missing or a query error occurs.
    ''' </summary>
    Public Function GetProductTypeShopRecords() As System.Data.DataSet
        Dim daList As SqlCeDataAdapter = Nothing
        Dim dsList As New DataSet("dsData")
        Dim dsReturn As DataSet = Nothing 'this will be the dataset we return
        Dim connSQL As SqlCeConnection = Nothing 'SQL database connection object
        Dim strSQL As String 'SQL statement string

        Try
            'Check if database already exists
            If IO.File.Exists(strSQLCEDatabase) Then


                connSQL = New System.Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)
                connSQL.Open()

                'define SQL statement
                strSQL = "SELECT * FROM ProductType WHERE (fldProductTypeDescription Like '%shop%')"

                'create data adapter containing our sql statement
                daList = New SqlCeDataAdapter(strSQL, connSQL)

                'fill our data adapter with data from the database
                daList.Fill(dsList, "dsData") '"dsData" is the table name in the DataSet

                dsReturn = dsList 'return the data found in the database
            End If
            If daList IsNot Nothing Then daList.Dispose() 'kill the SqlCeDataAdapter instance

        Catch SQLexc As SqlCeException
            If Not SQLexc.Message = "" Then MessageBox.Show(SQLexc.Message)
        Finally
            If connSQL IsNot Nothing Then connSQL.Close()
        End Try

        Return dsReturn
    End Function
End Module
