' Builds the local SQL Server Compact database file and its tables. CreateDatabase first calls
' SQLCECreateDatabase to make the file named by strSQLCEDatabase. It then opens one
' SqlCeConnection and passes it to a fixed sequence of table creators, and each creator runs a
' single CREATE TABLE through an SqlCeCommand on that shared open connection. Every creator here
' first checks that the database file exists, and all but the PurchaseOrder creator also skip the
' statement when SQLCECheckTableExists reports the table as present, so running them again leaves
' existing tables alone. A SQL error in one creator is shown in a message box and does not stop
' the sequence, but any other exception ends the whole run quietly inside CreateDatabase.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Common
Imports RenveTec.Embedded_Resource

Partial Module mdlRenveTec

#Region " Create Database "

    ''' <summary>
    ''' Creates the database file and then every table in one pass over a single connection built
    ''' from strConnectionStringCE. The creators expect that connection to be open already, so Open
    ''' must run before the first of them.
    ''' </summary>
    Public Sub CreateDatabase()
        ' The connection is built before the Try so the Finally block can close and dispose it on
        ' every path, including a failure in SQLCECreateDatabase before Open is reached.
        Dim SQLCeConnection As New Data.SqlServerCe.SqlCeConnection(strConnectionStringCE)

        ' The empty Catch below swallows every exception, so the caller gets no signal of failure.
        ' If SQLCECreateDatabase or Open throws, no tables are created and the method returns
        ' after the Finally block.
        Try
            'Purpose: Create Database and its tables

            'create DB first
            SQLCECreateDatabase(strSQLCEDatabase, strConnectionStringCE)

            'open connection to create tables
            SQLCeConnection.Open()

            'create SQL tables
            CreateTableProducts(SQLCeConnection)   'Products
            ' Each creator catches only SqlCeException itself, so a failed CREATE TABLE reports
            ' its message and control returns here to go on with the next table. Any other
            ' exception type skips all the remaining creators.
            CreateTableDryGoods(SQLCeConnection)
            CreateTableCarcassEntry(SQLCeConnection)
            CreateTableScanRecords(SQLCeConnection)
            CreateTableScanDryGoods(SQLCeConnection)
            CreateTableOperator(SQLCeConnection)
            CreateTableProductType(SQLCeConnection)
            CreateTableProductLocation(SQLCeConnection)
            CreateTableSubOperations(SQLCeConnection)
            CreateTablePallet(SQLCeConnection)
            CreateTablePalletLocation(SQLCeConnection)
            CreateTableGradeData(SQLCeConnection)
            CreateTableDelivery(SQLCeConnection)
            CreateTablesMSAGradingLookup(SQLCeConnection)
            CreateTableSuppliers(SQLCeConnection)
            CreateTableGoodsReceived(SQLCeConnection)
            CreateTableGoodsDespatched(SQLCeConnection)
            CreateTableBatch(SQLCeConnection)
            CreateTableSize(SQLCeConnection)
            CreateTableCompany(SQLCeConnection)
            CreateTableOrders(SQLCeConnection)
            CreateTableOrdersDetails(SQLCeConnection)
            CreateTableStockTakeLocation(SQLCeConnection)
            ' CreateTablePurchaseOrders does not check whether the table exists. On a database
            ' that already holds PurchaseOrder, this call shows the engine's error message and the
            ' sequence then carries on.
            CreateTablePurchaseOrders(SQLCeConnection)
            CreateTableOrderDetail(SQLCeConnection)
            CreateTableReceiveOrder(SQLCeConnection)
            CreateTableProductBarcodes(SQLCeConnection)
            CreateTableStock(SQLCeConnection)
            ' Runs last and, like the other guarded creators, creates xBatchDetail only when that
            ' table is absent.
            CreateBatchUpdate(SQLCeConnection)

        Catch ex As Exception
        Finally
            'close connection
            SQLCeConnection.Close()
            ' Dispose follows Close in the Finally block, so it runs both after a full run and
            ' after an exception swallowed by the empty Catch.
            SQLCeConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Every PurchaseOrder column is NOT NULL, so an insert must supply all eighteen values. The
    ''' decimal(10, 4) cost columns hold at most six integer digits and four decimals, for example
    ''' 999999.9999. ROWGUIDCOL marks PurchaseOrderID as the row GUID column, but no DEFAULT is
    ''' declared, so inserts must provide the GUID themselves. Only the file check guards this
    ''' statement, so a second call against the same database raises a SqlCeException that the Catch
    ''' below reports.
    ''' </summary>
    Public Sub CreateTablePurchaseOrders(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        'Create Table
        Try

            'Create Table only if database is available
            If File.Exists(strSQLCEDatabase) Then

                'Create PurchaseOrder Table
                Dim CreateTableQuery As String = "CREATE TABLE PurchaseOrder (PurchaseOrderID uniqueidentifier ROWGUIDCOL  NOT NULL, PurchaseOrderDate datetime NOT NULL, PurchaseOrderRequiredDate datetime NOT NULL, PurchaseOrderReceivedDate datetime NOT NULL, OperatorCode int NOT NULL, PurchaseOrderIsCompleted bit NOT NULL, PurchaseOrderNote nvarchar(50) NOT NULL, PurchaseOrderIsExported bit NOT NULL, PurchaseOrderIsLocked bit NOT NULL, PurchaseOrderLockDatetime datetime NOT NULL, PurchaseOrderIsInactive bit NOT NULL, SupplierCode nvarchar(50) NOT NULL, PurchaseOrderNumber nvarchar(50) NOT NULL, PurchaseOrderInvoiceNumber nvarchar(50) NOT NULL, PurchaseOrderBillTo nvarchar(500) NOT NULL, PurchaseOrderShipTo nvarchar(500) NOT NULL, PurchaseOrderShippingCost decimal(10, 4) NOT NULL, PurchaseOrderOtherCost decimal(10, 4) NOT NULL)"

                'Create Command
                Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                    'execute commands
                    SQLCECommand.ExecuteNonQuery()

                End Using

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            ' The message is shown only when it is non-empty, so a SqlCeException with an empty
            ' message is swallowed with no prompt. Every creator in this module ends with this
            ' same handler.
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' xBatchDetail has no primary key, and BatchDetail is a NOT NULL uniqueidentifier with no
    ''' default. Every insert must therefore supply its own GUID, and the same KillNumber and
    ''' ScannedCode pair can be stored any number of times.
    ''' </summary>
    Public Sub CreateBatchUpdate(ByVal SqlCeConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            ' VB's And evaluates both operands, so SQLCECheckTableExists is called on the
            ' connection even when File.Exists returns False. The CREATE itself runs only when the
            ' file exists and the table does not.
            If File.Exists(strSQLCEDatabase) And Not SQLCECheckTableExists(SqlCeConnection, "xBatchDetail") Then

                'Create xBatchDetail Table
                Dim CreateTableQuery As String = "CREATE TABLE xBatchDetail (BatchDetail uniqueidentifier NOT NULL, KillNumber nvarchar(50) NULL, ScannedCode nvarchar(50) NULL)"

                'Create Command
                Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SqlCeConnection)

                    'execute commands
                    SQLCECommand.ExecuteNonQuery()

                End Using

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' In xStock only StockID is required, so a row may leave every other field null. The quantity
    ''' and weight columns and their Used counterparts are numeric(18, 4), which allows fourteen
    ''' integer digits and four decimals, for example 12345678901234.5678. xStock has no primary key
    ''' and no GUID default, so the inserting code must supply StockID and keep it distinct.
    ''' </summary>
    Public Sub CreateTableStock(ByVal SqlCeConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            If File.Exists(strSQLCEDatabase) And Not SQLCECheckTableExists(SqlCeConnection, "xStock") Then

                'Create xStock Table
                Dim CreateTableQuery As String = "CREATE TABLE xStock (StockID uniqueidentifier NOT NULL, StockDate datetime NULL, StockReceivedDate datetime NULL, StockPurchaseOrderNumber nvarchar(50) NULL, StockBatch nvarchar(50) NULL, ProductCode nvarchar(50) NULL, StockQty numeric(18, 4) NULL, StockWeight numeric(18, 4) NULL, StockQtyUsed numeric(18, 4) NULL, StockWeightUsed numeric(18, 4) NULL, StockScannedCode nvarchar(50) NULL)"

                'Create Command
                Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SqlCeConnection)

                    'execute commands
                    SQLCECommand.ExecuteNonQuery()

                End Using

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ProductBarcodes maps a product code to an alternative barcode and supplier with no key, so
    ''' one product can hold several alternative barcodes and identical rows are not rejected.
    ''' Product codes are capped at 25 characters here, as in Products and OrderDetail, while xStock
    ''' and ReceiveOrder allow 50. A 30-character code therefore fits those two tables but fails to
    ''' insert here.
    ''' </summary>
    Public Sub CreateTableProductBarcodes(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        'Create Table

        Try

            'Create Table only if database is available and table doesn't exist
            If File.Exists(strSQLCEDatabase) And Not SQLCECheckTableExists(SQLCEConnection, "ProductBarcodes") Then

                'Create ProductBarcodes Table
                Dim CreateTableQuery As String = "CREATE TABLE ProductBarcodes (fldProductCode nvarchar(25) NOT NULL, fldProductAltBarcodes nvarchar(25) NOT NULL, fldProductAltSupplier nvarchar(50) NOT NULL)"


                'Create Command
                Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                    'execute commands
                    SQLCECommand.ExecuteNonQuery()

                End Using

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            ' A failure is reported and CreateDatabase carries on, so later tables can exist even
            ' when ProductBarcodes does not.
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' In ReceiveOrder only ReceiveOrderID is required. OrderID is a uniqueidentifier like
    ''' OrderDetail.OrderID, but no foreign key is declared, so the engine does not check that the
    ''' order exists. Quantity and weight use numeric(18, 4), the same range as xStock.
    ''' </summary>
    Public Sub CreateTableReceiveOrder(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        'Create Table
        Try

            'Create Table only if database is available and table doesn't exist
            If File.Exists(strSQLCEDatabase) And Not SQLCECheckTableExists(SQLCEConnection, "ReceiveOrder") Then

                'Create ReceiveOrder Table
                Dim CreateTableQuery As String = "CREATE TABLE ReceiveOrder (ReceiveOrderID uniqueidentifier NOT NULL, OrderID uniqueidentifier NULL, ReceiveOrderDate datetime NULL, ProductCode nvarchar(50) NULL, ReceiveOrderQty numeric(18, 4) NULL, ReceiveOrderWeight numeric(18, 4) NULL, ReceiveOrderBatchNumber nvarchar(50) NULL, ReceiveOrderUsedBy datetime NULL, ReceiveOrderType nvarchar(50) NULL, ReceiveOrderNote nvarchar(50) NULL)"

                'Create Command
                Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                    'execute commands
                    SQLCECommand.ExecuteNonQuery()

                End Using

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every OrderDetail column except OrderDetailComplete is NOT NULL, so a new row can leave
    ''' completion unset but must supply all the rest. The decimal(10, 4) price and quantity columns
    ''' top out at 999999.9999, so a received weight of 1000000 cannot be stored. OrderDetailID is a
    ''' ROWGUIDCOL with no default, so inserts must provide it.
    ''' </summary>
    Public Sub CreateTableOrderDetail(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        'Create Table
        Try

            'Create Table only if database is available and table doesn't exist
            If File.Exists(strSQLCEDatabase) And Not SQLCECheckTableExists(SQLCEConnection, "OrderDetail") Then

                'Create OrderDetail Table
                Dim CreateTableQuery As String = "CREATE TABLE OrderDetail (OrderDetailID uniqueidentifier ROWGUIDCOL  NOT NULL, OrderID uniqueidentifier NOT NULL, ProductCode nvarchar(25) NOT NULL, OrderDetailsUnitPrice decimal(10, 4) NOT NULL, OrderDetailsQTYReceived decimal(10, 4) NOT NULL, OrderDetailsItemNote nvarchar(50) NOT NULL, OrderDetailsQTYWeightReceived decimal(10, 4) NOT NULL, OrderDetailsQTY decimal(10, 4) NOT NULL, OrderDetailsItemType nvarchar(50) NOT NULL, OrderDetailsItemWeightBase bit NOT NULL, OrderDetailsItemPicked bit NOT NULL, OrderDetailsItemTax bit NOT NULL, OrderDetailDate datetime NOT NULL, OrderDetailComplete bit NULL)"

                'Create Command
                Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                    'execute commands
                    SQLCECommand.ExecuteNonQuery()

                End Using

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ScannedRecords has no primary key and every column is nullable. Scanning the same barcode
    ''' twice therefore adds two rows rather than raising an error.
    ''' </summary>
    Public Sub CreateTableScanRecords(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "ScannedRecords") Then

                    ' fldQTY and fldLocationID are SMALLINT, limited to -32768 to 32767, so a
                    ' quantity of 40000 cannot be stored. Scanned barcodes may be up to 60
                    ' characters.
                    Dim CreateTableQuery As String = "CREATE TABLE ScannedRecords (fldBarcodeScanned NVARCHAR(60) , fldQTY SMALLINT , fldLocationID SMALLINT )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            ' If this CREATE fails, the message is shown and the caller moves on, so
            ' ScannedRecords can be absent while the tables after it are still created.
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ScannedDryGoods has no key, so repeated entries for the same dry good and order are kept as
    ''' separate rows. fldInOut is a BIT, so it holds only 0, 1 or null.
    ''' </summary>
    Public Sub CreateTableScanDryGoods(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "ScannedDryGoods") Then

                    ' NUMERIC(12,2) keeps two decimal places and up to ten integer digits, a
                    ' maximum of 9999999999.99. fldOrderNo allows 20 characters while
                    ' Orders.fldOrderNo allows 24, so a 22-character order number fits Orders but
                    ' not this table.
                    Dim CreateTableQuery As String = "CREATE TABLE ScannedDryGoods (fldDryGoodCode NVARCHAR(50) , fldOrderNo NVARCHAR(20) , fldQuantity NUMERIC(12,2) , fldWeight NUMERIC(12,2) , fldOperatorCode SMALLINT , fldInOut BIT )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Products is keyed by ProductBarcode stored as BIGINT, so the barcode is held as a number and
    ''' leading zeros are not kept. For example, 0012345 and 12345 become the same key, and the
    ''' second insert fails as a duplicate. Price and the ten PriceRetail columns are all
    ''' NUMERIC(12,2), and every column other than the key accepts null.
    ''' </summary>
    Public Sub CreateTableProducts(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "Products") Then

                    'Create the Products table
                    Dim CreateTableQuery As String = "CREATE TABLE Products (ProductBarcode BIGINT PRIMARY KEY , ProductCode NVARCHAR(25) , ProductID BIGINT , CustomerCode NVARCHAR(25) , ProductDescription NVARCHAR(45) , ProductWB BIT , Quantity INTEGER , Weight NUMERIC(12,2) , Price NUMERIC(12,2) , PriceRetail1 NUMERIC(12,2) , PriceRetail2 NUMERIC(12,2) , PriceRetail3 NUMERIC(12,2) , PriceRetail4 NUMERIC(12,2) , PriceRetail5 NUMERIC(12,2) , PriceRetail6 NUMERIC(12,2) , PriceRetail7 NUMERIC(12,2) , PriceRetail8 NUMERIC(12,2) , PriceRetail9 NUMERIC(12,2) , PriceRetail10 NUMERIC(12,2) , ProductFixWgt NUMERIC(12,2) NULL)"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            ' The Products creation runs first in CreateDatabase, so an error shown here comes
            ' before any other table's prompt in a fresh run.
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' DryGoods keeps one row per fldDryGoodCode, since the text code is the primary key. The
    ''' 50-character length matches ScannedDryGoods.fldDryGoodCode, so any code that fits one table
    ''' fits the other.
    ''' </summary>
    Public Sub CreateTableDryGoods(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "DryGoods") Then

                    'Create the DryGoods table
                    Dim CreateTableQuery As String = "CREATE TABLE DryGoods (fldDryGoodCode NVARCHAR(50) PRIMARY KEY , fldDryGoodDescription NVARCHAR(50) , fldDryGoodPrice NUMERIC(12,2))"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' CarcassEntry has no key, so the same fldBodyNo (up to 20 characters) can appear in several
    ''' rows. Weight and size use MONEY, which keeps four decimal places rather than the two of the
    ''' NUMERIC(12,2) columns elsewhere.
    ''' </summary>
    Public Sub CreateTableCarcassEntry(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "CarcassEntry") Then

                    'Create the CarcassEntry table
                    Dim CreateTableQuery As String = "CREATE TABLE CarcassEntry (fldBodyNo NVARCHAR(20), fldWeight MONEY, fldSize MONEY)"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Operator is keyed by fldOperatorCode SMALLINT, so codes range up to 32767. The
    ''' fldOperatorCode columns in other tables use the same SMALLINT type, while
    ''' PurchaseOrder.OperatorCode is an int. fldOperatorPassword and fldOperatorMSAGraderCode are
    ''' capped at 10 characters, and fldOperatorMaster is a single BIT.
    ''' </summary>
    Public Sub CreateTableOperator(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "Operator") Then

                    'Create the Operator table
                    Dim CreateTableQuery As String = "CREATE TABLE Operator (fldOperatorCode SMALLINT PRIMARY KEY, fldOperatorName NVARCHAR(50), fldOperatorPassword NVARCHAR(10), fldOperatorMSAGraderCode NVARCHAR(10), fldOperatorMaster BIT)"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ProductType maps a SMALLINT id to a description. SubOperations.fldProductTypeID uses the
    ''' same SMALLINT type, whereas GoodsReceived and GoodsDespatched store fldProductType as text,
    ''' not as an id.
    ''' </summary>
    Public Sub CreateTableProductType(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "ProductType") Then

                    'Create the ProductType table
                    Dim CreateTableQuery As String = "CREATE TABLE ProductType (fldProductTypeID SMALLINT PRIMARY KEY, fldProductTypeDescription NVARCHAR(50))"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' StockTakeLocation has the same two-column shape as ProductLocation: a SMALLINT primary key
    ''' and a 50-character description. Each id can therefore appear only once, within -32768 to
    ''' 32767.
    ''' </summary>
    Public Sub CreateTableStockTakeLocation(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "StockTakeLocation") Then

                    'Create the StockTakeLocation table
                    Dim CreateTableQuery As String = "CREATE TABLE StockTakeLocation (fldStockTakeLocationID SMALLINT PRIMARY KEY, fldStockTakeLocationDescription NVARCHAR(50))"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ProductLocation ids share the SMALLINT range of ScannedRecords.fldLocationID, so any
    ''' location id that the key accepts also fits that column.
    ''' </summary>
    Public Sub CreateTableProductLocation(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "ProductLocation") Then

                    'Create the ProductLocation table
                    Dim CreateTableQuery As String = "CREATE TABLE ProductLocation (fldProductLocationID SMALLINT PRIMARY KEY, fldProductLocationDescription NVARCHAR(50))"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' SubOperations is keyed by fldBarcodeScanned, so each scanned label can be recorded only
    ''' once. A repeat insert of the same label raises a SqlCeException from the inserting code
    ''' rather than adding a row. Weight is MONEY (four decimals) while quantity is NUMERIC(12,2)
    ''' (two decimals).
    ''' </summary>
    Public Sub CreateTableSubOperations(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "SubOperations") Then

                    'Create the SubOperations table
                    Dim CreateTableQuery As String = "CREATE TABLE SubOperations (fldBarcodeScanned NVARCHAR(60) PRIMARY KEY, fldProductEANBarcode BIGINT, fldWeight MONEY, fldQuantity NUMERIC(12,2), fldProductTypeID SMALLINT, fldTransactionID BIGINT, fldOperatorCode SMALLINT )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Pallet uses the same 60-character scanned-barcode primary key as SubOperations and
    ''' GoodsReceived, so a label already in Pallet cannot be inserted into Pallet again. Pallet
    ''' carries only the product barcode, transaction and operator columns.
    ''' </summary>
    Public Sub CreateTablePallet(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "Pallet") Then

                    'Create the Pallet table
                    Dim CreateTableQuery As String = "CREATE TABLE Pallet (fldBarcodeScanned NVARCHAR(60) PRIMARY KEY, fldProductEANBarcode BIGINT, fldTransactionID BIGINT, fldOperatorCode SMALLINT )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' PalletLocation uses a BIGINT id, unlike the SMALLINT ids of ProductLocation and
    ''' StockTakeLocation. Pallet location ids above 32767 are therefore accepted here but would not
    ''' fit those tables.
    ''' </summary>
    Public Sub CreateTablePalletLocation(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "PalletLocation") Then

                    'Create the PalletLocation table
                    Dim CreateTableQuery As String = "CREATE TABLE PalletLocation (fldPalletLocationID BIGINT PRIMARY KEY, fldPalletLocationDescription NVARCHAR(50) )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' GoodsReceived allows one row per scanned barcode. fldQty is MONEY rather than an integer, so
    ''' a quantity such as 2.5 is kept with up to four decimal places.
    ''' </summary>
    Public Sub CreateTableGoodsReceived(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "GoodsReceived") Then

                    'Create the GoodsReceived table
                    Dim CreateTableQuery As String = "CREATE TABLE GoodsReceived (fldBarcodeScanned NVARCHAR(60) PRIMARY KEY, fldProductEANBarcode BIGINT, fldProductType NVARCHAR(30), fldWeight MONEY, fldQty MONEY, fldOperatorCode SMALLINT )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' GoodsDespatched is keyed by fldID BIGINT with no IDENTITY, so every insert must supply a
    ''' unique id. fldOrderItemNote is NTEXT with no declared length, unlike the 100-character note
    ''' columns in Orders. Weight, quantity, their Cur counterparts and fldPicked all use MONEY with
    ''' four decimal places.
    ''' </summary>
    Public Sub CreateTableGoodsDespatched(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "GoodsDespatched") Then

                    'Create the GoodsDespatched table
                    Dim CreateTableQuery As String = "CREATE TABLE GoodsDespatched (fldID BIGINT PRIMARY KEY, fldProductEANBarcode BIGINT, fldProductReplaceEANBarcode BIGINT, fldProductSMSID BIGINT, fldProductType NVARCHAR(100), fldProductWeightBase BIT, fldOrderItemNote NTEXT, fldWeight MONEY, fldQty MONEY, fldCurWeight MONEY, fldCurQty MONEY, fldPicked MONEY, fldOperatorCode SMALLINT )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Orders is keyed by fldOrderID BIGINT with no IDENTITY, so ids come from the inserting code.
    ''' fldOrderHookCount and fldOrderCartonCount are SMALLINT, capped at 32767. fldOrderUploaded is
    ''' a BIT, and fldOrderNo allows up to 24 characters.
    ''' </summary>
    Public Sub CreateTableOrders(ByVal SQLCEConnection As Data.SqlServerCe.SqlCeConnection)
        Try

            'Create only if database available
            If File.Exists(strSQLCEDatabase) Then

                'Create table only if doesn't exist
                If Not SQLCECheckTableExists(SQLCEConnection, "Orders") Then

                    'Create the Orders table
                    Dim CreateTableQuery As String = "CREATE TABLE Orders (fldOrderID BIGINT PRIMARY KEY, fldOrderedDate DATETIME, fldOrderCheckoutDate DATETIME, fldOrderInstructions NVARCHAR(100), fldOrderOrderNote NVARCHAR(100), fldCompanyID BIGINT, fldOrderNo NVARCHAR(24), fldOrderHookCount SMALLINT, fldOrderCartonCount SMALLINT, fldOrderUploaded BIT, fldOperatorCode SMALLINT )"

                    'Create Command
                    Using SQLCECommand As New Data.SqlServerCe.SqlCeCommand(CreateTableQuery, SQLCEConnection)

                        'execute commands
                        SQLCECommand.ExecuteNonQuery()

                    End Using

                End If

            End If

        Catch ce As Data.SqlServerCe.SqlCeException
            ' This handler is the last table-level prompt CreateDatabase can raise among the
            ' creators in this module.
            Dim strError As String = ce.Message
            If strError <> "" Then
                MessageBox.Show(ce.Message)
            End If
        End Try
    End Sub


#End Region


End Module
