''' <summary>
''' Sets up and fills the local SQL Server CE database used by the terminal. It creates any missing
''' lookup, grading and delivery tables, works out the next key for several tables as MAX plus one,
''' zeroes product totals, and adds reference rows through parameterised insert commands.
''' strSQLCEDatabase and strConnectionStringCE are shared by every routine and must be assigned
''' before any of them runs. Every routine catches only SqlCeException, shows its message and
''' returns normally, so callers get no error signal. Any other exception passes up to the caller.
''' </summary>
Module mdlIXRORIOWinCETerminal

    ''' <summary>
    ''' When True, ResetProductsCount skips its update. Nothing in this module sets it, so callers
    ''' own its value.
    ''' </summary>
    Public blnError As Boolean
    Public Const intmSecWSDelay As Integer = 10
    ''' <summary>
    ''' Every create, reset and insert routine here opens its work with this connection string. The
    ''' ID functions do not pass it on, so they rely on whatever connection
    ''' mdlGeneralSQLCE.SQLCEReturnDataSet uses.
    ''' </summary>
    Public strConnectionStringCE As String
    ''' <summary>
    ''' Path of the database file. The create-table routines do nothing unless File.Exists finds
    ''' this file, and File.Exists returns False when the path is unset.
    ''' </summary>
    Public strSQLCEDatabase As String
    
#Region "Create Table"

    ''' <summary>
    ''' Creates five tables, each only if it is absent: MSAADJDAYS, MSABONING, MSABoningData,
    ''' MSAMUSCLE and MSAUOSS. All five blocks share one Try. If one CREATE raises a SqlCeException,
    ''' the tables after it are not attempted in that call. A later call creates only the ones still
    ''' missing, because each block checks its own table.
    ''' </summary>
    Private Sub CreateTablesMSAGradingLookup()
        Try

            Dim strTableScript As String

            ' The condition uses And rather than AndAlso, so SQLCECheckTableExists runs even when
            ' the file is missing. The inner If then repeats the same table check before the
            ' CREATE is built.
            If System.IO.File.Exists(strSQLCEDatabase) And _
             mdlGeneralSQLCE.SQLCECheckTableExists("MSAADJDAYS", strConnectionStringCE) = False Then

                If mdlGeneralSQLCE.SQLCECheckTableExists("MSAADJDAYS", strConnectionStringCE) = False Then
                    strTableScript = "CREATE TABLE MSAADJDAYS " & _
                    "(" & _
                    "fldMSAAdjDay SMALLINT " & _
                    ",fldMSAAdjValue MONEY" & _
                    ")"

                    ' Runs the DDL through the shared helper with the module connection string. No
                    ' columns are declared as keys or NOT NULL, so duplicate and null rows are
                    ' accepted.
                    mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strTableScript, strConnectionStringCE)

                End If
            End If

            ' Same guard pattern, for MSABONING. This table holds min/max pairs per boning group
            ' plus description, number and flag columns, all nullable.
            If System.IO.File.Exists(strSQLCEDatabase) And _
            mdlGeneralSQLCE.SQLCECheckTableExists("MSABONING", strConnectionStringCE) = False Then

                If mdlGeneralSQLCE.SQLCECheckTableExists("MSABONING", strConnectionStringCE) = False Then
                    strTableScript = "CREATE TABLE MSABONING " & _
                    "(" & _
                    "fldMSABoningGroupID SMALLINT, " & _
                    "fldMSABoningGroupMCMin MONEY , " & _
                    "fldMSABoningGroupMCMax MONEY, " & _
                    "fldMSABoningGroupPHMin MONEY, " & _
                    "fldMSABoningGroupPHMax MONEY, " & _
                    "fldMSABoningGroupRFTMin MONEY, " & _
                    "fldMSABoningGroupRFTMax MONEY, " & _
                    "fldMSABoningGroupOSSMin MONEY, " & _
                    "fldMSABoningGroupOSSMax MONEY, " & _
                    "fldMSABoningGroupMinWeight MONEY, " & _
                    "fldMSABoningGroupMaxWeight MONEY, " & _
                    "fldMSABoningGroupEMAMin MONEY, " & _
                    "fldMSABoningGroupEMAMax MONEY, " & _
                    "fldMSABoningGroupEQSRef BIT, " & _
                    "fldMSABoningGroupDescription NVARCHAR(50), " & _
                    "fldMSABoningGroupLoinTempMin MONEY, " & _
                    "fldMSABoningGroupLoinTempMax MONEY, " & _
                    "fldMSABoningGroupActive BIT, " & _
                    "fldMSABoningGroupNo NVARCHAR(20), " & _
                    "fldMSABoningGroupBrand BIT " & _
                    ")"

                    mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strTableScript, strConnectionStringCE)

                End If
            End If

            ' MSABoningData is guarded separately. It shares fldMSABoningGroupID with MSABONING
            ' and fldMSAMuscleCode with MSAMUSCLE, but no constraint links them.
            If System.IO.File.Exists(strSQLCEDatabase) And _
              mdlGeneralSQLCE.SQLCECheckTableExists("MSABoningData", strConnectionStringCE) = False Then

                If mdlGeneralSQLCE.SQLCECheckTableExists("MSABoningData", strConnectionStringCE) = False Then
                    strTableScript = "CREATE TABLE MSABoningData " & _
                    "(" & _
                    "fldMSABoningGroupID SMALLINT " & _
                    ",fldMSAMuscleCode NVARCHAR(10) " & _
                    ",fldMSAMuscleHangType NVARCHAR(2) " & _
                    ",fldMSABoningDataMuscleGRL SMALLINT " & _
                    ",fldMSABoningDataMuscleRST SMALLINT " & _
                    ",fldMSABoningDataMuscleSFR SMALLINT " & _
                    ",fldMSABoningDataMuscleTSL SMALLINT " & _
                    ",fldMSABoningDataMuscleSC SMALLINT " & _
                    ",fldMSABoningDataMuscleCN SMALLINT" & _
                    ")"

                    mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strTableScript, strConnectionStringCE)

                End If
            End If

            ' MSAMUSCLE is created only if absent. Its column list is fixed here, so adding a
            ' column later needs an ALTER, because an existing table is never rebuilt.
            If System.IO.File.Exists(strSQLCEDatabase) And _
            mdlGeneralSQLCE.SQLCECheckTableExists("MSAMUSCLE", strConnectionStringCE) = False Then

                If mdlGeneralSQLCE.SQLCECheckTableExists("MSAMUSCLE", strConnectionStringCE) = False Then
                    strTableScript = "CREATE TABLE MSAMUSCLE " & _
                        "(" & _
                        "fldMSAMuscleCode NVARCHAR(10) " & _
                        ",fldMSAMuscleHAMNo SMALLINT " & _
                        ",fldMSAMuscleATH MONEY " & _
                        ",fldMSAMuscleTCH MONEY " & _
                        ",fldMSAMuscleTSH MONEY " & _
                        ",fldMSAMuscleTLH MONEY " & _
                        ",fldMSAMuscleTXH MONEY " & _
                        ",fldMSAMuscleATA MONEY " & _
                        ",fldMSAMuscleTCA MONEY " & _
                        ",fldMSAMuscleTSA MONEY " & _
                        ",fldMSAMuscleTLA MONEY " & _
                        ",fldMSAMuscleTXA MONEY " & _
                        ",fldMSAMuscleEPBI MONEY " & _
                        ",fldMSAMuscleUOSS MONEY " & _
                        ",fldMSAMuscleUMB MONEY " & _
                        ",fldMSAMuscleSEX MONEY " & _
                        ",fldMSAMuscleMFV MONEY " & _
                        ",fldMSAMuscleHGPC MONEY " & _
                        ",fldMSAMuscleBaseGRL MONEY " & _
                        ",fldMSAMuscleBaseRST MONEY " & _
                        ",fldMSAMuscleBaseSFR MONEY " & _
                        ",fldMSAMuscleBaseTSL MONEY " & _
                        ",fldMSAMuscleBaseSCT MONEY " & _
                        ",fldMSAMuscleBaseCRN MONEY " & _
                        ",fldMSAMuscleIndex SMALLINT" & _
                        ")"

                    mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strTableScript, strConnectionStringCE)
                End If
            End If

            ' Last table in this routine. A failure in any earlier CREATE skips it until the next
            ' call.
            If System.IO.File.Exists(strSQLCEDatabase) And _
            mdlGeneralSQLCE.SQLCECheckTableExists("MSAUOSS", strConnectionStringCE) = False Then

                If mdlGeneralSQLCE.SQLCECheckTableExists("MSAUOSS", strConnectionStringCE) = False Then
                    strTableScript = "CREATE TABLE MSAUOSS " & _
                    "(" & _
                    "fldMSAUOSS SMALLINT " & _
                    ",fldMSAOSSC SMALLINT" & _
                    ")"

                    mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strTableScript, strConnectionStringCE)

                End If
            End If


        Catch SQLExcep As SqlServerCe.SqlCeException
            ' The message box appears only when the exception carries text. Either way the
            ' exception is swallowed and the routine returns as if it had succeeded.
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Creates GradeData, with the same file-exists and table-absent guards, when the table is
    ''' missing. An existing GradeData table is left as it is, even if its columns differ from this
    ''' script.
    ''' </summary>
    Private Sub CreateTableGradeData()
        Try

            Dim strTableScript As String

            ' And evaluates both sides, so the table lookup still runs when the database file is
            ' absent. Only the CREATE is skipped in that case.
            If System.IO.File.Exists(strSQLCEDatabase) And _
             mdlGeneralSQLCE.SQLCECheckTableExists("GradeData", strConnectionStringCE) = False Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("GradeData", strConnectionStringCE) = False Then

                    ' One row per kill, keyed by fldKillNumber (BIGINT). Delivery uses the same
                    ' column name and type, but the schema does not enforce the link.
                    strTableScript = "CREATE TABLE GradeData " & _
                    "(" & _
                    "fldKillNumber BIGINT " & _
                    ",fldKillWeight MONEY " & _
                    ",fldKillFatScore SMALLINT " & _
                    ",fldMSAOSS SMALLINT " & _
                    ",fldMSAFatDist BIT " & _
                    ",fldMSAHumpHeight SMALLINT " & _
                    ",fldMSADNABarcode NVARCHAR(50) " & _
                    ",fldMSAMeatColour NVARCHAR(5) " & _
                    ",fldMSAPHU MONEY " & _
                    ",fldMSAAUSMB MONEY " & _
                    ",fldMSAMB SMALLINT " & _
                    ",fldKillTrim SMALLINT " & _
                    ",fldMSABoningGroup NVARCHAR(5)" & _
                    ",fldMSAGradeCode SMALLINT " & _
                    ",fldMSARib SMALLINT " & _
                    ",fldMSARibFat SMALLINT " & _
                    ",fldMSAEMA SMALLINT " & _
                    ",fldMSAFatColour SMALLINT " & _
                    ",fldMSALoinTemp MONEY " & _
                    ",fldMSASexMale BIT " & _
                    ",fldMSAGrader NVARCHAR(10)" & _
                    ",fldDate datetime " & _
                    ",fldLotNumber SMALLINT " & _
                    ",fldMSABreedPerc SMALLINT " & _
                    ",fldMSAHGPStatus BIT " & _
                    ",fldMSARinseFlush BIT " & _
                    ",fldMSAMilkFedVealer BIT " & _
                    ",fldMSAHungMethod NVARCHAR(3) " & _
                    ",fldMSASaleyard BIT" & _
                    ")"

                    mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strTableScript, strConnectionStringCE)
                End If
            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            ' A SqlCeException from the lookup or the CREATE is shown and dropped, so callers
            ' continue without GradeData.
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        End Try

    End Sub

#End Region


#Region "Delivery Functions"

    ''' <summary>
    ''' Creates the Delivery table under the same guards. GetNextDeliveryID later reads
    ''' MAX(fldDeliveryID) from this table to number new deliveries.
    ''' </summary>
    Private Sub CreateTableDelivery()
        Try

            Dim strTableScript As String

            If System.IO.File.Exists(strSQLCEDatabase) And _
             mdlGeneralSQLCE.SQLCECheckTableExists("Delivery", strConnectionStringCE) = False Then
                If mdlGeneralSQLCE.SQLCECheckTableExists("Delivery", strConnectionStringCE) = False Then

                    ' fldDeliveryID has no identity or key constraint. Unique numbering depends
                    ' entirely on callers using GetNextDeliveryID and inserting before asking
                    ' again.
                    strTableScript = "CREATE TABLE Delivery " & _
                    "(" & _
                    "fldDeliveryID BIGINT " & _
                    ",fldDeliveryDespatchDate DATETIME " & _
                    ",fldDeliveryTruckRegNo NVARCHAR(12) " & _
                    ",fldOperatorCode SMALLINT " & _
                    ",fldCustomerID BIGINT " & _
                    ",fldCustomerName NVARCHAR(50) " & _
                    ",fldDeliveryNote NVARCHAR(50) " & _
                    ",fldKillNumber BIGINT " & _
                    ",fldTransactionID BIGINT " & _
                    ",fldProductDeliveryQty MONEY " & _
                    ",fldDeliveryWeight MONEY " & _
                    ",fldDeliveryUploaded BIT " & _
                    ", fldSide NVARCHAR(10)" & _
                    ")"

                    mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strTableScript, strConnectionStringCE)
                End If
            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        End Try

    End Sub

#End Region

#Region "Get Next ID's"

    ''' <summary>
    ''' Returns MAX(fldDeliveryID)+1 from DELIVERY. For example, stored IDs 3 and 7 give 8, and an
    ''' empty table gives 1. The value is only computed, not reserved, so two calls before an insert
    ''' return the same number.
    ''' </summary>
    Public Function GetNextDeliveryID() As Long
        Dim DSId As DataSet
        Dim strSQL As String

        Try

            ' Setting the result to 0 first means a SqlCeException, caught below, makes the
            ' function return 0 instead of a usable ID.
            GetNextDeliveryID = 0

            strSQL = "SELECT MAX(fldDeliveryID) AS MaxID FROM DELIVERY"

            ' The helper is called without a connection string, so it uses its own connection
            ' settings.
            DSId = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            ' An aggregate query returns one row. MaxID is DBNull when the table has no rows,
            ' which sends control to the Else branch.
            If DSId.Tables(0).Rows.Count > 0 And IsDBNull(DSId.Tables(0).Rows(0).Item("MaxID")) = False Then
                ' CType converts whatever numeric type the provider returns for MAX into a Long
                ' before adding one.
                GetNextDeliveryID = CType(DSId.Tables(0).Rows(0).Item("MaxID"), Long) + 1
            Else
                GetNextDeliveryID = 1
            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            ' The caught exception leaves the earlier 0 as the return value. Callers should treat
            ' 0 as failure because real IDs start at 1.
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally

        End Try
    End Function

  
    ''' <summary>
    ''' Same MAX-plus-one rule as GetNextDeliveryID, read from fldOrderID in Orders. It returns 1
    ''' when Orders is empty and 0 on a SqlCeException.
    ''' </summary>
    Public Function GetNextOrderID() As Long
        Dim DSId As DataSet
        Dim strSQL As String

        Try

            GetNextOrderID = 0
            strSQL = "SELECT MAX(fldOrderID) AS MaxID FROM Orders"

            DSId = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            ' A NULL maximum, meaning no orders yet, falls to the Else branch and yields 1.
            If DSId.Tables(0).Rows.Count > 0 And IsDBNull(DSId.Tables(0).Rows(0).Item("MaxID")) = False Then
                GetNextOrderID = CType(DSId.Tables(0).Rows(0).Item("MaxID"), Long) + 1
            Else
                GetNextOrderID = 1
            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally

        End Try
    End Function

    ''' <summary>
    ''' Next value of fldBatchID in Batch, using the same rules: empty gives 1, an error gives 0,
    ''' and nothing is reserved.
    ''' </summary>
    Public Function GetNextBatchID() As Long
        Dim DSId As DataSet
        Dim strSQL As String

        Try

            GetNextBatchID = 0
            strSQL = "SELECT MAX(fldBatchID) AS MaxID FROM Batch"

            DSId = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            ' With a highest batch of 41, the row holds 41 and the function returns 42.
            If DSId.Tables(0).Rows.Count > 0 And IsDBNull(DSId.Tables(0).Rows(0).Item("MaxID")) = False Then
                GetNextBatchID = CType(DSId.Tables(0).Rows(0).Item("MaxID"), Long) + 1
            Else
                GetNextBatchID = 1
            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally

        End Try
    End Function

    ''' <summary>
    ''' General form of the ID functions above. strTable and strField are pasted into the SQL text
    ''' as written, so they must be valid table and column names. For example, GetNextID("Delivery",
    ''' "fldDeliveryID") returns the same value as GetNextDeliveryID.
    ''' </summary>
    Public Function GetNextID(ByVal strTable As String, ByVal strField As String) As Long
        Dim DSId As DataSet
        Dim strSQL As String

        Try

            GetNextID = 0
            ' A misspelt table or field name makes the query fail. If that failure is a
            ' SqlCeException, the result is 0.
            strSQL = "SELECT MAX(" & strField & ") AS MaxID FROM " & strTable

            DSId = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            If DSId.Tables(0).Rows.Count > 0 And IsDBNull(DSId.Tables(0).Rows(0).Item("MaxID")) = False Then
                GetNextID = CType(DSId.Tables(0).Rows(0).Item("MaxID"), Long) + 1
            Else
                GetNextID = 1
            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally

        End Try
    End Function


    ''' <summary>
    ''' Next fldID for GoodsDespatched, with the same rules: empty gives 1, a SqlCeException gives
    ''' 0, and the value is not reserved.
    ''' </summary>
    Public Function GetNextGoodsDespatchedID() As Long

        Dim DSId As DataSet
        Dim strSQL As String

        Try

            GetNextGoodsDespatchedID = 0
            strSQL = "SELECT MAX(fldID) AS MaxID FROM GoodsDespatched"

            DSId = mdlGeneralSQLCE.SQLCEReturnDataSet(strSQL)

            ' The Rows.Count test and the DBNull test are both evaluated because And does not
            ' short-circuit. The aggregate query always supplies the single row that Rows(0)
            ' reads.
            If DSId.Tables(0).Rows.Count > 0 And IsDBNull(DSId.Tables(0).Rows(0).Item("MaxID")) = False Then
                GetNextGoodsDespatchedID = CType(DSId.Tables(0).Rows(0).Item("MaxID"), Long) + 1
            Else
                GetNextGoodsDespatchedID = 1
            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally

        End Try
    End Function

#End Region

#Region "Reset Counts"

    ''' <summary>
    ''' Sets Quantity and Weight to 0 on every row of Products, since there is no WHERE clause. It
    ''' runs only while blnError is False.
    ''' </summary>
    Public Sub ResetProductsCount()
        Try

            If blnError = False Then
                Dim strDelete As String

                ' Price, codes and descriptions are untouched. Only the two running totals are
                ' cleared.
                strDelete = "UPDATE Products SET Quantity = 0, Weight = 0 "
                mdlGeneralSQLCE.SQLCEExecuteSQLStatement(strDelete, strConnectionStringCE)

            End If

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally

        End Try


    End Sub

#End Region

#Region "Add Details to SQLCE Tables"


    ''' <summary>
    ''' Adds one product with Quantity and Weight starting at zero. A SqlCeException is shown to
    ''' the user and otherwise dropped, so the caller cannot tell whether the row was added.
    ''' </summary>
    Public Sub InsertNewProduct(ByVal strNewProductBarcode As String, ByVal strNewProductCode As String, ByVal strNewProductDescription As String, ByVal sngProductPrice As Single, ByVal strCustomerCode As String)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim result As Object
        ' A new connection is created for each call and closed in the Finally block. The row is
        ' therefore written without sharing state with other calls.
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            ' Apostrophes are removed from the description only, so "Rib'eye" is stored as
            ' "Ribeye". The barcode, code and customer code keep any apostrophes, because all
            ' values go in as parameters.
            strNewProductDescription = Replace(strNewProductDescription, "'", "")

            ' Quantity and Weight are literal zeros in the VALUES list, so a new product always
            ' starts with empty totals.
            strSQL = "INSERT INTO Products " & _
            "(ProductBarcode, ProductCode, ProductDescription, Quantity, Weight, Price, CustomerCode) " & _
            "VALUES(@ProductBarcode,@ProductCode,@ProductDescription,0,0,@Price,@CustomerCode)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            ' If(x, "") turns a Nothing argument into an empty string. The column then receives ""
            ' rather than DBNull.
            cmd.Parameters.AddWithValue("@ProductBarcode", If(strNewProductBarcode, ""))
            cmd.Parameters.AddWithValue("@ProductCode", If(strNewProductCode, ""))
            cmd.Parameters.AddWithValue("@ProductDescription", If(strNewProductDescription, ""))
            ' The price is passed as a Single, and the provider converts it to the column's type.
            cmd.Parameters.AddWithValue("@Price", sngProductPrice)
            cmd.Parameters.AddWithValue("@CustomerCode", If(strCustomerCode, ""))
            result = cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            ' Close also runs when Open or the insert failed. Closing a connection that never
            ' opened does not throw.
            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Like InsertNewProduct, this shows a SqlCeException to the user. Nothing is
    ''' returned, so the caller cannot tell whether the row was added.
    ''' </summary>
    Public Sub InsertNewDryGood(ByVal strNewDryGoodCode As String, ByVal strNewDryGoodDescription As String, ByVal sngDryGoodPrice As Single)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            ' Only the description loses its apostrophes. The dry-good code is stored exactly as
            ' passed.
            strNewDryGoodDescription = Replace(strNewDryGoodDescription, "'", "")

            strSQL = "INSERT INTO DryGoods " & _
            "(fldDryGoodCode, fldDryGoodDescription, fldDryGoodPrice) " & _
            "VALUES(@DryGoodCode,@DryGoodDescription,@DryGoodPrice)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            ' Nothing values for code or description become empty strings, so neither column
            ' receives NULL from this routine.
            cmd.Parameters.AddWithValue("@DryGoodCode", If(strNewDryGoodCode, ""))
            cmd.Parameters.AddWithValue("@DryGoodDescription", If(strNewDryGoodDescription, ""))
            cmd.Parameters.AddWithValue("@DryGoodPrice", sngDryGoodPrice)
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Inserts an Operator row. The name has apostrophes removed, while the password and grader
    ''' code are stored as given.
    ''' </summary>
    Public Sub InsertNewOperator(ByVal intOperatorCode As Integer, ByVal strOperatorName As String, ByVal strOperatorPassword As String, ByVal strMSAGraderCode As String, ByVal blnOperatorMaster As Boolean)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            ' The apostrophe is removed from the name even though the value travels as a
            ' parameter. "O'Neil" would be stored as "ONeil".
            strOperatorName = Replace(strOperatorName, "'", "")

            strSQL = "INSERT INTO Operator " & _
            "(fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorMSAGraderCode, fldOperatorMaster) " & _
            "VALUES(@OperatorCode,@OperatorName,@OperatorPassword,@MSAGraderCode,@OperatorMaster)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            cmd.Parameters.AddWithValue("@OperatorCode", intOperatorCode)
            cmd.Parameters.AddWithValue("@OperatorName", If(strOperatorName, ""))
            cmd.Parameters.AddWithValue("@OperatorPassword", If(strOperatorPassword, ""))
            cmd.Parameters.AddWithValue("@MSAGraderCode", If(strMSAGraderCode, ""))
            ' IIf returns the Integer 1 or 0 as an Object, so fldOperatorMaster receives an
            ' integer parameter rather than a Boolean.
            cmd.Parameters.AddWithValue("@OperatorMaster", IIf(blnOperatorMaster = True, 1, 0))
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a Company row from an Integer ID and a name. Apostrophes are removed from the name
    ''' before it is stored.
    ''' </summary>
    Public Sub InsertNewSMSCompany(ByVal lngCompanyID As Integer, ByVal strCompanyName As String)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            strCompanyName = Replace(strCompanyName, "'", "")

            strSQL = "INSERT INTO Company " & _
            "(fldCompanyID, fldCompanyName) " & _
            "VALUES(@CompanyID,@CompanyName)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            ' The ID is supplied by the caller and nothing here checks it against existing rows.
            ' Duplicate IDs are limited only by constraints on the table itself.
            cmd.Parameters.AddWithValue("@CompanyID", lngCompanyID)
            cmd.Parameters.AddWithValue("@CompanyName", If(strCompanyName, ""))
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a ProductType row. Unlike the product and operator inserts, the description keeps
    ''' its apostrophes, and only Nothing is replaced by "".
    ''' </summary>
    Public Sub InsertNewProductType(ByVal intProductType As Integer, ByVal strProductDescription As String)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            strSQL = "INSERT INTO ProductType " & _
            "(fldProductTypeID, fldProductTypeDescription) " & _
            "VALUES(@ProductTypeID,@ProductTypeDescription)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            ' The caller chooses the type ID. No MAX-plus-one lookup is made here.
            cmd.Parameters.AddWithValue("@ProductTypeID", intProductType)
            cmd.Parameters.AddWithValue("@ProductTypeDescription", If(strProductDescription, ""))
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a ProductLocation row using the caller's ID and description. A SqlCeException, such
    ''' as a rejected duplicate, is only shown to the user.
    ''' </summary>
    Public Sub InsertNewProductLocation(ByVal intProductLocation As Integer, ByVal strProductLocationDescription As String)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            strSQL = "INSERT INTO ProductLocation " & _
            "(fldProductLocationID, fldProductLocationDescription) " & _
            "VALUES(@ProductLocationID,@ProductLocationDescription)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            cmd.Parameters.AddWithValue("@ProductLocationID", intProductLocation)
            cmd.Parameters.AddWithValue("@ProductLocationDescription", If(strProductLocationDescription, ""))
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a PalletLocation row the same way as ProductLocation: the caller supplies the ID,
    ''' and Nothing becomes "".
    ''' </summary>
    Public Sub InsertNewPalletLocation(ByVal intPalletLocation As Integer, ByVal strPalletLocationDescription As String)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            strSQL = "INSERT INTO PalletLocation " & _
            "(fldPalletLocationID, fldPalletLocationDescription) " & _
            "VALUES(@PalletLocationID,@PalletLocationDescription)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            cmd.Parameters.AddWithValue("@PalletLocationID", intPalletLocation)
            cmd.Parameters.AddWithValue("@PalletLocationDescription", If(strPalletLocationDescription, ""))
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a Suppliers row. The supplier name goes into fldSuppliersDescription, and neither
    ''' value has apostrophes removed.
    ''' </summary>
    Public Sub InsertNewSupplier(ByVal strSupplierCode As String, ByVal strSupplierName As String)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            strSQL = "INSERT INTO Suppliers " & _
            "(fldSuppliersCode, fldSuppliersDescription) " & _
            "VALUES(@SuppliersCode,@SuppliersDescription)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            cmd.Parameters.AddWithValue("@SuppliersCode", If(strSupplierCode, ""))
            cmd.Parameters.AddWithValue("@SuppliersDescription", If(strSupplierName, ""))
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Inserts a Size row with a Long ID. Like the other inserts, it reports failure only through a
    ''' message box and returns nothing to the caller.
    ''' </summary>
    Public Sub InsertNewSize(ByVal lngSizeID As Long, ByVal strSizeDescription As String)

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim cn As New SqlServerCe.SqlCeConnection(strConnectionStringCE)

        Try

            strSQL = "INSERT INTO Size " & _
            "(fldSizeID, fldSizeDescription) " & _
            "VALUES(@SizeID,@SizeDescription)"

            cn.Open()

            cmd = New SqlServerCe.SqlCeCommand(strSQL, cn)
            ' A Long value produces a 64-bit parameter, so the fldSizeID column must accept values
            ' of that range.
            cmd.Parameters.AddWithValue("@SizeID", lngSizeID)
            cmd.Parameters.AddWithValue("@SizeDescription", If(strSizeDescription, ""))
            cmd.ExecuteNonQuery()

        Catch SQLExcep As SqlServerCe.SqlCeException
            If SQLExcep.Message <> "" Then MessageBox.Show(SQLExcep.Message)

        Finally
            cn.Close()

        End Try

    End Sub

#End Region


End Module
