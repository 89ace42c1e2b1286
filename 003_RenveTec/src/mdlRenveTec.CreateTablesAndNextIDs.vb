' Builds and maintains the local SQL Server Compact database. Table routines run CREATE TABLE on a
' connection the caller supplies, but only when the file named by strSQLCEDatabase exists and the
' table is not there yet. The GetNext functions derive a new key as the column's current maximum
' plus one, reading through mdlGeneralSQLCE.SQLCEReturnDataSet, so they must run before the
' matching row is inserted. ResetProductsCount and InsertNewDryGood work from the shared
' strConnectionStringCE, while InsertNewProduct uses the caller's connection. Every routine
' catches only SqlCeException, shows any non-empty message in a message box and returns normally,
' so the caller is not told of the failure.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module mdlRenveTec

#Region " Create Database objects - SQLCE "

    ''' <summary>
    ''' Creates OrdersDetails with no key or constraint, so one fldOrderID can sit on many rows, one
    ''' per product line. The passed connection must already be open, because
    ''' SqlCeCommand.ExecuteNonQuery needs an open connection.
    ''' </summary>
    Public Sub CreateTableOrdersDetails(ByVal SQLCEConnection As SqlCeConnection)
        Try
            ' When the database file is missing the method does nothing and raises nothing; tables
            ' are only ever added to an existing file.
            If System.IO.File.Exists(strSQLCEDatabase) Then
                ' Skipping a table that already exists makes repeated calls harmless and keeps its
                ' data. A table that exists with a different column layout is left unchanged.
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "OrdersDetails") = False Then
                    Dim strSQL As String
                    strSQL = "CREATE TABLE OrdersDetails (fldOrderID BIGINT, fldProductEANBarcode BIGINT, fldProductType NVARCHAR(100), fldProductWeightBase BIT, fldOrderItemNote NTEXT, fldWeight MONEY, fldQty MONEY )"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch SQLExp As SqlCeException
            ' The error ends here in a message box; the caller continues as if the table had been
            ' created.
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Batch has no key or identity column, so fldBatchID values come from GetNextBatchID, which
    ''' returns the highest stored value plus one.
    ''' </summary>
    Private Sub CreateTableBatch(ByVal SQLCEConnection As SqlCeConnection)
        Try
            ' Same guard as the other creators: no database file means no table and no error.
            If System.IO.File.Exists(strSQLCEDatabase) Then
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "Batch") = False Then
                    Dim strSQL As String
                    strSQL = "CREATE TABLE Batch (fldBatchID BIGINT ,fldBatchDate DATETIME ,fldKillNumber BIGINT ,fldBatchWeight MONEY ,fldOperatorCode SMALLINT ,fldSize SMALLINT ,fldBatchUploaded BIT)"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Size maps a numeric fldSizeID to a text description of at most 50 characters; the table has
    ''' no key, so duplicate IDs are accepted.
    ''' </summary>
    Private Sub CreateTableSize(ByVal SQLCEConnection As SqlCeConnection)
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "Size") = False Then
                    Dim strSQL As String
                    strSQL = "CREATE TABLE Size (fldSizeID BIGINT ,fldSizeDescription NVARCHAR(50))"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch SQLExp As SqlCeException
            ' Only SqlCeException is caught; any other exception type passes up to the caller.
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Check if suppliers table exists in SQLCE local database will create it if not exists
    ''' </summary>
    ''' <param name="SQLCEConnection"></param>
    ''' <remarks></remarks>
    Public Sub CreateTableSuppliers(ByVal SQLCEConnection As SqlCeConnection)
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "Suppliers") = False Then
                    Dim strSQL As String
                    ' fldSuppliersCode is the primary key, so inserting a second supplier with the
                    ' same code later raises SqlCeException instead of adding a row.
                    strSQL = "CREATE TABLE Suppliers (fldSuppliersCode NVARCHAR(50) PRIMARY KEY, fldSuppliersDescription NVARCHAR(50) )"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Company rows are keyed on fldCompanyID. As with Suppliers, a duplicate ID is rejected by the
    ''' database rather than stored twice.
    ''' </summary>
    Public Sub CreateTableCompany(ByVal SQLCEConnection As SqlCeConnection)
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "Company") = False Then
                    Dim strSQL As String
                    ' The key makes fldCompanyID unique and not null for every stored company.
                    strSQL = "CREATE TABLE Company (fldCompanyID BIGINT PRIMARY KEY, fldCompanyName NVARCHAR(50) )"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates five grading lookup tables in turn, each behind its own existence check, so a partly
    ''' built database gets only the tables it lacks. All five share one Try, so an exception on one
    ''' table skips the rest until the next call.
    ''' </summary>
    Private Sub CreateTablesMSAGradingLookup(ByVal SQLCEConnection As SqlCeConnection)
        Try
            Dim strSQL As String
            If System.IO.File.Exists(strSQLCEDatabase) Then
                ' Each check is independent; an existing MSAADJDAYS does not stop MSABONING or the
                ' later tables from being created.
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "MSAADJDAYS") = False Then
                    strSQL = "CREATE TABLE MSAADJDAYS (fldMSAAdjDay SMALLINT ,fldMSAAdjValue MONEY)"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If

            If System.IO.File.Exists(strSQLCEDatabase) Then
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "MSABONING") = False Then
                    ' Each boning group stores paired Min and Max limits per measure, plus weight
                    ' and loin temperature ranges and BIT flags. The code here sets no check that
                    ' Min is below Max.
                    strSQL = "CREATE TABLE MSABONING (fldMSABoningGroupID SMALLINT, fldMSABoningGroupMCMin MONEY , fldMSABoningGroupMCMax MONEY, fldMSABoningGroupPHMin MONEY, fldMSABoningGroupPHMax MONEY, fldMSABoningGroupRFTMin MONEY, fldMSABoningGroupRFTMax MONEY, fldMSABoningGroupOSSMin MONEY, fldMSABoningGroupOSSMax MONEY, fldMSABoningGroupMinWeight MONEY, fldMSABoningGroupMaxWeight MONEY, fldMSABoningGroupEMAMin MONEY, fldMSABoningGroupEMAMax MONEY, fldMSABoningGroupEQSRef BIT, fldMSABoningGroupDescription NVARCHAR(50), fldMSABoningGroupLoinTempMin MONEY, fldMSABoningGroupLoinTempMax MONEY, fldMSABoningGroupActive BIT, fldMSABoningGroupNo NVARCHAR(20), fldMSABoningGroupBrand BIT )"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If

            ' This is the same test as the nested Ifs above, written as one condition. And
            ' evaluates both sides, so the table check runs even when the file test is False.
            If System.IO.File.Exists(strSQLCEDatabase) And mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "MSABoningData") = False Then
                strSQL = "CREATE TABLE MSABoningData (fldMSABoningGroupID SMALLINT ,fldMSAMuscleCode NVARCHAR(10) ,fldMSAMuscleHangType NVARCHAR(2) ,fldMSABoningDataMuscleGRL SMALLINT ,fldMSABoningDataMuscleRST SMALLINT ,fldMSABoningDataMuscleSFR SMALLINT ,fldMSABoningDataMuscleTSL SMALLINT ,fldMSABoningDataMuscleSC SMALLINT ,fldMSABoningDataMuscleCN SMALLINT)"
                Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                    cmdTemp.ExecuteNonQuery()
                End Using
            End If

            If System.IO.File.Exists(strSQLCEDatabase) And mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "MSAMUSCLE") = False Then
                ' MSAMUSCLE is linked to MSABoningData only by the shared fldMSAMuscleCode text
                ' column. No foreign key ties the two tables together.
                strSQL = "CREATE TABLE MSAMUSCLE (fldMSAMuscleCode NVARCHAR(10) ,fldMSAMuscleHAMNo SMALLINT ,fldMSAMuscleATH MONEY ,fldMSAMuscleTCH MONEY ,fldMSAMuscleTSH MONEY ,fldMSAMuscleTLH MONEY ,fldMSAMuscleTXH MONEY ,fldMSAMuscleATA MONEY ,fldMSAMuscleTCA MONEY ,fldMSAMuscleTSA MONEY ,fldMSAMuscleTLA MONEY ,fldMSAMuscleTXA MONEY ,fldMSAMuscleEPBI MONEY ,fldMSAMuscleUOSS MONEY ,fldMSAMuscleUMB MONEY ,fldMSAMuscleSEX MONEY ,fldMSAMuscleMFV MONEY ,fldMSAMuscleHGPC MONEY ,fldMSAMuscleBaseGRL MONEY ,fldMSAMuscleBaseRST MONEY ,fldMSAMuscleBaseSFR MONEY ,fldMSAMuscleBaseTSL MONEY ,fldMSAMuscleBaseSCT MONEY ,fldMSAMuscleBaseCRN MONEY ,fldMSAMuscleIndex SMALLINT)"
                Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                    cmdTemp.ExecuteNonQuery()
                End Using
            End If

            If System.IO.File.Exists(strSQLCEDatabase) And mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "MSAUOSS") = False Then
                ' This is the smallest lookup: two SMALLINT columns, with no key.
                strSQL = "CREATE TABLE MSAUOSS (fldMSAUOSS SMALLINT ,fldMSAOSSC SMALLINT)"
                Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                    cmdTemp.ExecuteNonQuery()
                End Using
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' GradeData holds one grading record per row, identified by fldKillNumber. The column is not a
    ''' key, so duplicates are stored as separate rows.
    ''' </summary>
    Private Sub CreateTableGradeData(ByVal SQLCEConnection As SqlCeConnection)
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "GradeData") = False Then
                    Dim strSQL As String
                    ' Flags such as fldMSAFatDist and fldMSASexMale are BIT columns. Measured
                    ' values such as pH and loin temperature use MONEY, which keeps four decimal
                    ' places.
                    strSQL = "CREATE TABLE GradeData (fldKillNumber BIGINT ,fldKillWeight MONEY ,fldKillFatScore SMALLINT ,fldMSAOSS SMALLINT ,fldMSAFatDist BIT ,fldMSAHumpHeight SMALLINT ,fldMSADNABarcode NVARCHAR(50) ,fldMSAMeatColour NVARCHAR(5) ,fldMSAPHU MONEY ,fldMSAAUSMB MONEY ,fldMSAMB SMALLINT ,fldKillTrim SMALLINT ,fldMSABoningGroup NVARCHAR(5),fldMSAGradeCode SMALLINT ,fldMSARib SMALLINT ,fldMSARibFat SMALLINT ,fldMSAEMA SMALLINT ,fldMSAFatColour SMALLINT ,fldMSALoinTemp MONEY ,fldMSASexMale BIT ,fldMSAGrader NVARCHAR(10),fldDate datetime ,fldLotNumber SMALLINT ,fldMSABreedPerc SMALLINT ,fldMSAHGPStatus BIT ,fldMSARinseFlush BIT ,fldMSAMilkFedVealer BIT ,fldMSAHungMethod NVARCHAR(3) ,fldMSASaleyard BIT)"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Delivery rows carry fldDeliveryID with no key. GetNextDeliveryID supplies new IDs, and
    ''' several rows may share one ID, one per kill number or transaction.
    ''' </summary>
    Private Sub CreateTableDelivery(ByVal SQLCEConnection As SqlCeConnection)
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                If mdlGeneralSQLCE.SQLCECheckTableExists(SQLCEConnection, "Delivery") = False Then
                    Dim strSQL As String
                    strSQL = "CREATE TABLE Delivery (fldDeliveryID BIGINT ,fldDeliveryDespatchDate DATETIME ,fldDeliveryTruckRegNo NVARCHAR(12) ,fldOperatorCode SMALLINT ,fldCustomerID BIGINT ,fldCustomerName NVARCHAR(50) ,fldDeliveryNote NVARCHAR(50) ,fldKillNumber BIGINT ,fldTransactionID BIGINT ,fldProductDeliveryQty MONEY ,fldDeliveryWeight MONEY ,fldDeliveryUploaded BIT , fldSide NVARCHAR(10))"
                    Using cmdTemp As New SqlCeCommand(strSQL, SQLCEConnection)
                        cmdTemp.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns one more than the highest stored fldDeliveryID. For example, a maximum of 41 gives
    ''' 42. An empty table makes MAX return NULL, so the result is 1.
    ''' </summary>
    Public Function GetNextDeliveryID() As Long
        Try
            ' If SqlCeException is caught, the result stays 0. Real IDs start at 1, so 0 tells the
            ' caller the lookup failed.
            GetNextDeliveryID = 0
            Dim dtsData As DataSet
            Dim strSQL As String
            strSQL = "SELECT MAX(fldDeliveryID) AS MaxID FROM DELIVERY"
            dtsData = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)
            ' An aggregate without GROUP BY returns exactly one row, which holds DBNull when the
            ' table is empty. That case falls to the Else branch.
            If dtsData.Tables(0).Rows.Count > 0 And Not IsDBNull(dtsData.Tables(0).Rows(0)("MaxID")) Then
                ' CLng turns the stored BIGINT value into Long before one is added.
                GetNextDeliveryID = CLng(dtsData.Tables(0).Rows(0)("MaxID")) + 1
            Else
                GetNextDeliveryID = 1
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Follows the same maximum-plus-one rule for Orders.fldOrderID: 0 on SqlCeException, 1 for an
    ''' empty table.
    ''' </summary>
    Public Function GetNextOrderID() As Long
        Try
            GetNextOrderID = 0
            Dim dtsData As DataSet
            Dim strSQL As String
            strSQL = "SELECT MAX(fldOrderID) AS MaxID FROM Orders"
            dtsData = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)
            If dtsData.Tables(0).Rows.Count > 0 And Not IsDBNull(dtsData.Tables(0).Rows(0)("MaxID")) Then
                GetNextOrderID = CLng(dtsData.Tables(0).Rows(0)("MaxID")) + 1
            Else
                GetNextOrderID = 1
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Follows the same rule for Batch.fldBatchID. For example, batches 1 to 7 stored gives 8.
    ''' </summary>
    Public Function GetNextBatchID() As Long
        Try
            GetNextBatchID = 0
            Dim dtsData As DataSet
            Dim strSQL As String
            strSQL = "SELECT MAX(fldBatchID) AS MaxID FROM Batch"
            dtsData = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)
            If dtsData.Tables(0).Rows.Count > 0 And Not IsDBNull(dtsData.Tables(0).Rows(0)("MaxID")) Then
                GetNextBatchID = CLng(dtsData.Tables(0).Rows(0)("MaxID")) + 1
            Else
                GetNextBatchID = 1
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' This generic form works for any table and numeric column. For example, GetNextID("Batch",
    ''' "fldBatchID") builds SELECT MAX(fldBatchID) AS MaxID FROM Batch and returns the same value
    ''' as GetNextBatchID.
    ''' </summary>
    Public Function GetNextID(ByVal strTable As String, ByVal strField As String) As Long
        Try
            GetNextID = 0
            Dim dtsData As DataSet
            Dim strSQL As String
            ' Table and column names are joined into the text because SQL parameters cannot stand
            ' for identifiers. Callers must pass exact existing names, or the query raises
            ' SqlCeException and the result is 0.
            strSQL = "SELECT MAX(" & strField & ") AS MaxID FROM " & strTable
            dtsData = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)
            If dtsData.Tables(0).Rows.Count > 0 And Not IsDBNull(dtsData.Tables(0).Rows(0)("MaxID")) Then
                GetNextID = CLng(dtsData.Tables(0).Rows(0)("MaxID")) + 1
            Else
                GetNextID = 1
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' GoodsDespatched uses a column named fldID, so this reads that column with the same
    ''' maximum-plus-one rule.
    ''' </summary>
    Public Function GetNextGoodsDespatchedID() As Long
        Try
            GetNextGoodsDespatchedID = 0
            Dim dtsData As DataSet
            Dim strSQL As String
            strSQL = "SELECT MAX(fldID) AS MaxID FROM GoodsDespatched"
            dtsData = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)
            If dtsData.Tables(0).Rows.Count > 0 And Not IsDBNull(dtsData.Tables(0).Rows(0)("MaxID")) Then
                GetNextGoodsDespatchedID = CLng(dtsData.Tables(0).Rows(0)("MaxID")) + 1
            Else
                GetNextGoodsDespatchedID = 1
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Sets Quantity and Weight to 0 on every Products row, since the statement has no WHERE
    ''' clause. Prices and descriptions are untouched.
    ''' </summary>
    Public Sub ResetProductsCount()
        Try
            ' blnError is shared module state. While it is set, the reset is skipped entirely.
            If Not blnError Then
                Dim strSQL As String
                strSQL = "UPDATE Products SET Quantity = 0, Weight = 0 "

                ' This runs through the shared connection string rather than a passed connection,
                ' so it needs no open connection from the caller.
                mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)
            End If
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Adds one Products row on the caller's open connection. Quantity and Weight start at 0 as
    ''' literals in the SQL, and all other values are bound as parameters.
    ''' </summary>
    Public Sub InsertNewProduct(ByVal SQLCnn As SqlCeConnection, ByVal strNewProductBarcode As String, ByVal strNewProductCode As String, ByVal strNewProductDescription As String, ByVal blnProductWB As Boolean, ByVal sngProductPrice As Single, ByVal strCustomerCode As String, ByVal sngProductRetailPrice1 As Single, ByVal sngProductRetailPrice2 As Single, ByVal sngProductRetailPrice3 As Single, ByVal sngProductRetailPrice4 As Single, ByVal sngProductRetailPrice5 As Single, ByVal sngProductRetailPrice6 As Single, ByVal sngProductRetailPrice7 As Single, ByVal sngProductRetailPrice8 As Single, ByVal sngProductRetailPrice9 As Single, ByVal sngProductRetailPrice10 As Single, ByVal decFixWgt As Decimal)

        Try
            ' Apostrophes are stripped from the description before it is stored. For example,
            ' Baker's Loaf is stored as Bakers Loaf. The code and barcode are kept as given.
            strNewProductDescription = Replace(strNewProductDescription, "'", "")
            Dim strSQL As String
            strSQL = "INSERT INTO Products (ProductBarcode, ProductCode, ProductDescription, ProductWB, Quantity, Weight, Price, CustomerCode, PriceRetail1, PriceRetail2, PriceRetail3, PriceRetail4, PriceRetail5, PriceRetail6, PriceRetail7, PriceRetail8, PriceRetail9, PriceRetail10, ProductFixWgt) VALUES(" & _
                     "@ProductBarcode, @ProductCode, @ProductDescription, @ProductWB, 0, 0, @Price, @CustomerCode, " & _
                     "@PriceRetail1, @PriceRetail2, @PriceRetail3, @PriceRetail4, @PriceRetail5, " & _
                     "@PriceRetail6, @PriceRetail7, @PriceRetail8, @PriceRetail9, @PriceRetail10, @ProductFixWgt)"

            ' The command is disposed when the Using block ends; the connection stays open for the
            ' caller.
            Using cmdNewProduct As New SqlCeCommand(strSQL, SQLCnn)
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@ProductBarcode", strNewProductBarcode))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@ProductCode", strNewProductCode))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@ProductDescription", strNewProductDescription))
            ' IIf returns a boxed Integer, so True is sent as 1 and False as 0 to the ProductWB
            ' column.
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@ProductWB", IIf(blnProductWB = True, 1, 0)))
            ' Prices arrive as Single, so their values pass with Single precision.
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@Price", sngProductPrice))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@CustomerCode", strCustomerCode))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail1", sngProductRetailPrice1))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail2", sngProductRetailPrice2))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail3", sngProductRetailPrice3))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail4", sngProductRetailPrice4))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail5", sngProductRetailPrice5))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail6", sngProductRetailPrice6))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail7", sngProductRetailPrice7))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail8", sngProductRetailPrice8))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail9", sngProductRetailPrice9))
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@PriceRetail10", sngProductRetailPrice10))
            ' The fixed weight is passed as Decimal, unlike the Single prices above.
            cmdNewProduct.Parameters.Add(New SqlCeParameter("@ProductFixWgt", decFixWgt))
            Dim intResult As Object = cmdNewProduct.ExecuteNonQuery
            End Using
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Insert new Dry Good into local database, note that this procedure can be used for dry goods 11 oder more, where information were download realtime fro main server
    ''' thus we do not keep this in our table master Dry Goods in local db (dbo Dry Goods), in this sub we will created a new connection a the start and close
    ''' connection finally as this will be used in the field where timeout can occured when keeping connection open between calls
    ''' </summary>
    ''' <param name="strNewDryGoodCode"></param>
    ''' <param name="strNewDryGoodDescription"></param>
    ''' <param name="sngDryGoodPrice"></param>
    ''' <remarks></remarks>
    Public Sub InsertNewDryGood(ByVal strNewDryGoodCode As String, ByVal strNewDryGoodDescription As String, ByVal sngDryGoodPrice As Single)
        ' The connection is declared before Try so the Finally block can always reach it and close
        ' it, whether the insert succeeds or fails.
        Dim cnSQLCEConn As New SqlCeConnection(strConnectionStringCE)
        Try
            ' Apostrophes are removed from the description first, then SqlEscapeString is applied
            ' to both strings as they are written into the SQL text.
            strNewDryGoodDescription = Replace(strNewDryGoodDescription, "'", "")
            Dim strSQL As String
            strSQL = "INSERT INTO DryGoods " & _
                     "(fldDryGoodCode, fldDryGoodDescription, fldDryGoodPrice) " & _
                     "VALUES('" & mdlGeneralSQLCE.SqlEscapeString(strNewDryGoodCode) & "','" & mdlGeneralSQLCE.SqlEscapeString(strNewDryGoodDescription) & "'," & sngDryGoodPrice.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
            ' The connection is opened only after the statement text is built, so it is open just
            ' for the single insert.
            cnSQLCEConn.Open()
            Using cmdNewProduct As New SqlCeCommand(strSQL, cnSQLCEConn)
            cmdNewProduct.ExecuteNonQuery()
            End Using
        Catch SQLExp As SqlCeException
            If SQLExp.Message <> "" Then
                MessageBox.Show(SQLExp.Message)
            End If
        Finally
            ' Close runs after both success and SqlCeException. An exception of any other type
            ' still passes up to the caller after the close.
            cnSQLCEConn.Close()
        End Try
    End Sub

End Module
