' Reads the GoodsDespatched table of the local SQL Server Compact database to answer per-barcode
' questions during despatch, and fills local lookup tables from DataSets passed in. Each lookup
' opens its own connection from strConnectionStringCE, but only when the file at strSQLCEDatabase
' exists. It reads the first matching row and returns 0 or False when nothing matches or a step
' fails. The quantity-by-type lookups also depend on the module-level lngCurrentTransactionID,
' which they forward to GetPiecesFromTransactionID. The product and company fills share one
' connection and periodically close and reopen it, while the other fills walk rows from last to
' first; errors are shown in a message box unless their message is empty.
Imports System.Data.SqlServerCe

Partial Module mdlRenveTec
    
#Region "SQL Functions"
#Region "DESPATCH"
    ''' <summary>
    ''' Returns fldCurQty of the first GoodsDespatched row whose barcode equals strProductCode read
    ''' as a Long. The result is 0 when the database file is absent, no row matches, the column is
    ''' null, or any step throws, including a non-numeric code that CLng rejects before the query
    ''' runs.
    ''' </summary>
    Function GetCurrentGoodsDespatchedProductCurPicked(ByVal strProductCode As String) As Single
        Dim cmdCheckCur As SqlCeDataAdapter
        Dim dsGoodsDespatchedCur As New System.Data.DataSet("dsStock")
        GetCurrentGoodsDespatchedProductCurPicked = 0
        cmdCheckCur = Nothing
        Dim cnPalletised As SqlCeConnection = Nothing
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnPalletised = New SqlCeConnection(strConnectionStringCE)
                cnPalletised.Open()
                ' The barcode is embedded as a number, so leading zeros in strProductCode drop
                ' out: "0123" becomes 123 in the WHERE clause.
                Dim strSQL As String = "SELECT fldCurQty FROM GoodsDespatched WHERE fldProductEANBarcode = " & CLng(strProductCode)
                cmdCheckCur = New SqlCeDataAdapter(strSQL, cnPalletised)
                cmdCheckCur.Fill(dsGoodsDespatchedCur, "GoodsDespatched")
                Dim intRecCount As Integer = dsGoodsDespatchedCur.Tables("GoodsDespatched").Rows.Count
                If intRecCount = 0 Then
                    GetCurrentGoodsDespatchedProductCurPicked = 0
                Else
                    If IsDBNull(dsGoodsDespatchedCur.Tables("GoodsDespatched").Rows(0).Item("fldCurQty")) Then
                        GetCurrentGoodsDespatchedProductCurPicked = 0
                    Else
                        ' CDbl reads the value, which is then narrowed to the Single return type.
                        GetCurrentGoodsDespatchedProductCurPicked = CDbl(dsGoodsDespatchedCur.Tables("GoodsDespatched").Rows(0).Item("fldCurQty"))
                    End If
                End If
            End If
            If cmdCheckCur IsNot Nothing Then cmdCheckCur.Dispose()
        Catch SQLserverexception As Exception
            ' An exception with an empty message is swallowed silently and any other is shown to
            ' the user; either way the function returns the 0 assigned at the start.
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            ' Runs whether the query succeeded or threw; cnPalletised stays Nothing when the
            ' database file was missing, hence the check.
            If cnPalletised IsNot Nothing Then cnPalletised.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns the piece count of the current transaction only when the first matching
    ''' GoodsDespatched row has product type "SINGLE". Any other type, no match, a missing database
    ''' or an error yields 0.
    ''' </summary>
    Function CheckCurrentGoodsDespatchedSingle(ByVal strProductCode As String) As Integer
        Dim dsPackingList As New System.Data.DataSet("dsStock")
        Dim cmdCurProdType As SqlCeDataAdapter = Nothing
        CheckCurrentGoodsDespatchedSingle = 0
        Dim cnDespatch As SqlCeConnection = Nothing
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnDespatch = New SqlCeConnection(strConnectionStringCE)
                cnDespatch.Open()
                Dim strSQL As String = "SELECT fldProductType FROM GoodsDespatched WHERE fldProductEANBarcode = " & CLng(strProductCode)
                cmdCurProdType = New SqlCeDataAdapter(strSQL, cnDespatch)
                cmdCurProdType.Fill(dsPackingList, "GoodsDespatched")
                Dim intRecCount As Integer = dsPackingList.Tables("GoodsDespatched").Rows.Count
                If intRecCount = 0 Then
                    CheckCurrentGoodsDespatchedSingle = 0
                Else
                    If dsPackingList.Tables("GoodsDespatched").Rows(0).Item("fldProductType") = "SINGLE" Then
                        ' The piece count comes from lngCurrentTransactionID, not from the
                        ' barcode, so the caller must set that transaction before calling; when it
                        ' is 0 the result is 1.
                        CheckCurrentGoodsDespatchedSingle = GetPiecesFromTransactionID(lngCurrentTransactionID)
                    End If
                End If
            End If
            If cmdCurProdType IsNot Nothing Then cmdCurProdType.Dispose()
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            If cnDespatch IsNot Nothing Then cnDespatch.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same steps as CheckCurrentGoodsDespatchedSingle but matches product type "HOOK", so for a
    ''' given first row at most one of the two returns a non-zero count.
    ''' </summary>
    Function CheckCurrentGoodsDespatchedHook(ByVal strProductCode As String) As Integer
        Dim dsPackingList As New System.Data.DataSet("dsStock")
        Dim cmdCurProdType As SqlCeDataAdapter = Nothing
        CheckCurrentGoodsDespatchedHook = 0
        Dim cnDespatch As SqlCeConnection = Nothing
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnDespatch = New SqlCeConnection(strConnectionStringCE)
                cnDespatch.Open()
                Dim strSQL As String = "SELECT fldProductType FROM GoodsDespatched WHERE fldProductEANBarcode = " & CLng(strProductCode)
                cmdCurProdType = New SqlCeDataAdapter(strSQL, cnDespatch)
                cmdCurProdType.Fill(dsPackingList, "GoodsDespatched")
                Dim intRecCount As Integer = dsPackingList.Tables("GoodsDespatched").Rows.Count
                If intRecCount = 0 Then
                    CheckCurrentGoodsDespatchedHook = 0
                Else
                    ' Only a "HOOK" value qualifies; any other type falls through and leaves the 0
                    ' set earlier.
                    If dsPackingList.Tables("GoodsDespatched").Rows(0).Item("fldProductType") = "HOOK" Then
                        CheckCurrentGoodsDespatchedHook = GetPiecesFromTransactionID(lngCurrentTransactionID)
                    End If
                End If
            End If
            If cmdCurProdType IsNot Nothing Then cmdCurProdType.Dispose()
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            If cnDespatch IsNot Nothing Then cnDespatch.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same steps as GetCurrentGoodsDespatchedProductCurPicked but reads fldQty instead of
    ''' fldCurQty, with the same 0 results for missing file, no match, null or error.
    ''' </summary>
    Function GetCurrentGoodsDespatchedProductQty(ByVal strProductCode As String) As Single
        Dim cmdCheckCur As SqlCeDataAdapter
        Dim dsGoodsDespatched As New System.Data.DataSet("dsStock")
        GetCurrentGoodsDespatchedProductQty = 0
        cmdCheckCur = Nothing
        Dim cnPalletised As SqlCeConnection = Nothing
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnPalletised = New SqlCeConnection(strConnectionStringCE)
                cnPalletised.Open()
                Dim strSQL As String = "SELECT fldQty FROM GoodsDespatched WHERE fldProductEANBarcode = " & CLng(strProductCode)
                cmdCheckCur = New SqlCeDataAdapter(strSQL, cnPalletised)
                cmdCheckCur.Fill(dsGoodsDespatched, "GoodsDespatched")
                Dim intRecCount As Integer = dsGoodsDespatched.Tables("GoodsDespatched").Rows.Count
                If intRecCount = 0 Then
                    GetCurrentGoodsDespatchedProductQty = 0
                Else
                    If IsDBNull(dsGoodsDespatched.Tables("GoodsDespatched").Rows(0).Item("fldQty")) Then
                        GetCurrentGoodsDespatchedProductQty = 0
                    Else
                        GetCurrentGoodsDespatchedProductQty = CDbl(dsGoodsDespatched.Tables("GoodsDespatched").Rows(0).Item("fldQty"))
                    End If
                End If
            End If
            If cmdCheckCur IsNot Nothing Then cmdCheckCur.Dispose()
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            If cnPalletised IsNot Nothing Then cnPalletised.Close()
        End Try
    End Function
    ''' <summary>
    ''' True when at least one GoodsDespatched row has the barcode. False covers no match, a missing
    ''' database file, a non-numeric code and a failed query alike, so False does not separate
    ''' absence from error.
    ''' </summary>
    Function CheckGoodsDespatchedProductOnList(ByVal strProductCode As String) As Boolean
        Dim dsPackingList As New System.Data.DataSet("dsStock")
        Dim cmdChk As SqlCeDataAdapter = Nothing
        CheckGoodsDespatchedProductOnList = False
        Dim cnDespatch As SqlCeConnection = Nothing
        Try
            If System.IO.File.Exists(strSQLCEDatabase) Then
                cnDespatch = New SqlCeConnection(strConnectionStringCE)
                cnDespatch.Open()
                Dim strSQL As String = "SELECT fldProductEANBarcode FROM GoodsDespatched WHERE fldProductEANBarcode = " & CLng(strProductCode)
                cmdChk = New SqlCeDataAdapter(strSQL, cnDespatch)
                cmdChk.Fill(dsPackingList, "GoodsDespatched")
                Dim intRecCount As Integer = dsPackingList.Tables("GoodsDespatched").Rows.Count
                If intRecCount > 0 Then
                    CheckGoodsDespatchedProductOnList = True
                Else
                    CheckGoodsDespatchedProductOnList = False

                End If
            End If
            If cmdChk IsNot Nothing Then cmdChk.Dispose()
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            If cnDespatch IsNot Nothing Then cnDespatch.Close()
        End Try
    End Function
    ''' <summary>
    ''' A transaction ID of 0 short-circuits to 1 piece without a network call; otherwise the web
    ''' service at strIXRORIOWebServicesURL is asked. If the call throws, the error is shown and the
    ''' function returns Integer's default 0.
    ''' </summary>
    Function GetPiecesFromTransactionID(ByVal lngTransactionID As Long) As Integer
        Try
            If lngTransactionID = 0 Then
                GetPiecesFromTransactionID = 1
            Else
                Dim wsIXRORIO As New IXRORIO.IXRORIOWebServices
                ' The Url is set on every call, so a change to strIXRORIOWebServicesURL takes
                ' effect on the next lookup.
                wsIXRORIO.Url = strIXRORIOWebServicesURL
                GetPiecesFromTransactionID = wsIXRORIO.GetPiecesFromTransactionID(lngTransactionID)
            End If
        Catch WSerror As Exception
            If WSerror.Message = "" Then
            Else
                MessageBox.Show(WSerror.Message)
            End If
        Finally
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Sets both Quantity and Weight to 0 on every Products row whose Quantity is null. Weight is
    ''' overwritten on those rows even if it held a value, and rows with a null Weight but a
    ''' non-null Quantity are left alone.
    ''' </summary>
    Public Sub UpdateNullField()
        Dim cn As New SqlCeConnection(strConnectionStringCE)

        Try
            Dim strSQL As String = "UPDATE Products SET Quantity = 0, Weight = 0 WHERE Quantity IS NULL"
            cn.Open()
            Dim cmd As New SqlCeCommand(strSQL, cn)
            cmd.ExecuteNonQuery()
        Catch SQLserverexception As SqlCeException
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts each row of the first table in ds into the local products table through one shared
    ''' connection, in row order. An exception stops the loop, leaving earlier rows inserted and
    ''' later ones not.
    ''' </summary>
    Sub InsertProductsToTable(ByVal ds As DataSet)
        Dim intCount As Integer
        Dim intRecordCount As Integer
        Dim cn As New SqlCeConnection(strConnectionStringCE)

        Try
            Dim strProductCode As String

            cn.Open()

            ' intRecordCount counts down the inserts left before the connection is closed and
            ' reopened.
            intRecordCount = intSQLCEConnectionRecordCount
            ' Go thru the DataSet
            If ds.Tables(0).Rows.Count > 0 Then
                For intCount = 0 To ds.Tables(0).Rows.Count - 1
                    strProductCode = ds.Tables(0).Rows(intCount).Item("fldProductEANBarcode")

                    ' The barcode goes through AddLeadingZeros with width 12. The description is
                    ' cut to its first 41 characters, then a space and the first 3 characters of
                    ' the grade are appended: "Widget" with grade "ABCD" gives "Widget ABC", and a
                    ' null grade leaves "Widget " with a trailing space. Retail prices 1 to 10
                    ' pass through ConvertSingleWithNull.
                    InsertNewProduct(cn, AddLeadingZeros(ConvertStringWithNull(ds.Tables(0).Rows(intCount).Item("fldProductEANBarcode")), 12), ds.Tables(0).Rows(intCount).Item("fldProductCode"), Mid(ConvertStringWithNull(ds.Tables(0).Rows(intCount).Item("fldProductDescription")), 1, 41) & " " & IIf(Not IsDBNull(ds.Tables(0).Rows(intCount).Item("fldProductGrade")), Mid(ConvertStringWithNull(ds.Tables(0).Rows(intCount).Item("fldProductGrade")), 1, 3), ""), ds.Tables(0).Rows(intCount).Item("fldProductWeightBase"), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldProductPrice")), ConvertStringWithNull(ds.Tables(0).Rows(intCount).Item("fldProductCustCode")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice1")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice2")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice3")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice4")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice5")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice6")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice7")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice8")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice9")), ConvertSingleWithNull(ds.Tables(0).Rows(intCount).Item("fldPriceRetailPrice10")), ds.Tables(0).Rows(intCount).Item("fldProductFixWeight"))
                    ' The recycle check comes before the decrement. With
                    ' intSQLCEConnectionRecordCount = 3 the counter goes 3, 2, 1, 0 over the first
                    ' three inserts. The fourth insert finds 0, so the connection is closed,
                    ' DelaymSeconds(intSQLCEConnectionCloseDelay) runs, the connection reopens and
                    ' the counter resets to 3, then drops to 2. Recycling repeats after the 7th,
                    ' 10th insert and so on.
                    If intRecordCount = 0 Then
                        cn.Close()
                        DelaymSeconds(intSQLCEConnectionCloseDelay)
                        cn.Open()
                        intRecordCount = intSQLCEConnectionRecordCount
                    End If
                    intRecordCount = intRecordCount - 1
                Next
            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            ' Closing and disposing here runs on success and on error alike, so the shared
            ' connection never outlives the call.
            cn.Close()
            cn.Dispose()
        End Try
    End Sub
    Public Sub UpdateProductSMSProductID(ByVal ds As DataSet)

        Try
        Catch SQLserverexception As SqlCeException
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
        End Try
    End Sub
  
    ''' <summary>
    ''' Inserts each dry-good row via InsertNewDryGood, from the last row down to index 1. The For
    ''' loop exits with intCount at 0, so the call after it inserts row 0. With a single row the
    ''' loop body never runs and only that call fires, so each row goes in exactly once.
    ''' </summary>
    Sub InsertDryGoodsToTable(ByVal ds As DataSet)
        Dim intCount As Integer = 0
        Try
            ' Go thru the DataSet
            If ds.Tables(0).Rows.Count > 0 Then
                For intCount = (ds.Tables(0).Rows.Count) - 1 To 1 Step -1
                    ' The description is cut to its first intSubmitSQLRecordCount characters.
                    InsertNewDryGood(ds.Tables(0).Rows(intCount).Item("fldDryGoodCode"), Mid(ds.Tables(0).Rows(intCount).Item("fldDryGoodDescription"), 1, intSubmitSQLRecordCount), ds.Tables(0).Rows(intCount).Item("fldDryGoodPrice"))
                Next
                InsertNewDryGood(ds.Tables(0).Rows(intCount).Item("fldDryGoodCode"), Mid(ds.Tables(0).Rows(intCount).Item("fldDryGoodDescription"), 1, intSubmitSQLRecordCount), ds.Tables(0).Rows(intCount).Item("fldDryGoodPrice"))
            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads operators from the last row to row 0 with the same loop-then-row-0 pattern as
    ''' InsertDryGoodsToTable. The block after the loop repeats the loop body for row 0, so any
    ''' change to how one operator is read must be made in both places.
    ''' </summary>
    Sub InsertOperatorsToTable(ByVal ds As DataSet)
        Dim intCount As Integer = 0
        Try
            ' Go thru the DataSet
            If ds.Tables(0).Rows.Count > 0 Then
                Dim intID As Integer
                Dim bMaster As Boolean
                Dim strMSAGrader As String
                Dim strName As String
                Dim strPassword As String
                For intCount = (ds.Tables(0).Rows.Count) - 1 To 1 Step -1
                    intID = ds.Tables(0).Rows(intCount).Item("fldOperatorCode")
                    strName = Mid(ds.Tables(0).Rows(intCount).Item("fldOperatorName"), 1, intSubmitSQLRecordCount)
                    ' A null password becomes an empty string; otherwise at most intmSecWSDelay
                    ' characters of it are kept.
                    If ds.Tables(0).Rows(intCount).Item("fldOperatorPassword") Is DBNull.Value Then
                        strPassword = ""
                    Else
                        strPassword = Mid(ds.Tables(0).Rows(intCount).Item("fldOperatorPassword"), 1, intmSecWSDelay)
                    End If
                    strMSAGrader = ConvertStringWithNull(ds.Tables(0).Rows(intCount).Item("fldOperatorMSAGraderCode"))
                    ' CBool throws on a null fldOperatorMaster, which ends the whole load at that
                    ' row and shows the error; operators at higher row indexes are already
                    ' inserted by then.
                    bMaster = CBool(ds.Tables(0).Rows(intCount).Item("fldOperatorMaster"))
                    InsertNewOperator(intID, strName, strPassword, strMSAGrader, bMaster)
                Next
                intID = ds.Tables(0).Rows(intCount).Item("fldOperatorCode")
                strName = Mid(ds.Tables(0).Rows(intCount).Item("fldOperatorName"), 1, intSubmitSQLRecordCount)
                If ds.Tables(0).Rows(intCount).Item("fldOperatorPassword") Is DBNull.Value Then
                    strPassword = ""
                Else
                    strPassword = Mid(ds.Tables(0).Rows(intCount).Item("fldOperatorPassword"), 1, intmSecWSDelay)
                End If
                strMSAGrader = ConvertStringWithNull(ds.Tables(0).Rows(intCount).Item("fldOperatorMSAGraderCode"))
                bMaster = CBool(ds.Tables(0).Rows(intCount).Item("fldOperatorMaster"))
                InsertNewOperator(intID, strName, strPassword, strMSAGrader, bMaster)

            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Inserts CompanyID and CompanyName pairs in row order through one shared connection,
    ''' recycling it with the same countdown as InsertProductsToTable.
    ''' </summary>
    Sub InsertSMSCompaniesToTable(ByVal ds As DataSet)
        Dim intCount As Integer
        Dim intRecordCount As Integer
        Dim lngID As Long
        Dim cn As New SqlCeConnection(strConnectionStringCE)

        Try
            Dim strCompanyName As String

            cn.Open()

            intRecordCount = intSQLCEConnectionRecordCount
            ' Go thru the DataSet
            If ds.Tables(0).Rows.Count > 0 Then
                For intCount = 0 To ds.Tables(0).Rows.Count - 1
                    ' Both values are assigned straight from the row, so a null CompanyID or
                    ' CompanyName raises a cast error that stops the load at that row.
                    lngID = ds.Tables(0).Rows(intCount).Item("CompanyID")
                    strCompanyName = ds.Tables(0).Rows(intCount).Item("CompanyName")

                    InsertNewSMSCompany(cn, lngID, strCompanyName)
                    If intRecordCount = 0 Then
                        cn.Close()
                        DelaymSeconds(intSQLCEConnectionCloseDelay)
                        cn.Open()
                        intRecordCount = intSQLCEConnectionRecordCount
                    End If
                    intRecordCount = intRecordCount - 1
                Next
            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        Finally
            cn.Close()
            cn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Product types are loaded from the last row to the first, with row 0 inserted after the loop
    ''' and descriptions cut to intSubmitSQLRecordCount characters.
    ''' </summary>
    Sub InsertProductTypesToTable(ByVal ds As DataSet)
        Dim intCount As Integer = 0
        Try
            ' Go thru the DataSet
            If ds.Tables(0).Rows.Count > 0 Then
                For intCount = (ds.Tables(0).Rows.Count) - 1 To 1 Step -1
                    InsertNewProductType(ds.Tables(0).Rows(intCount).Item("fldProductTypeID"), Mid(ds.Tables(0).Rows(intCount).Item("fldProductTypeDescription"), 1, intSubmitSQLRecordCount))
                Next
                InsertNewProductType(ds.Tables(0).Rows(intCount).Item("fldProductTypeID"), Mid(ds.Tables(0).Rows(intCount).Item("fldProductTypeDescription"), 1, intSubmitSQLRecordCount))
            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stock-take locations follow the same reverse order, with row 0 inserted after the loop.
    ''' </summary>
    Sub InsertStockTakeLocationsToTable(ByVal ds As DataSet)
        Dim intCount As Integer = 0

        Try
            ' Go thru the DataSet
            If ds.Tables(0).Rows.Count > 0 Then
                For intCount = (ds.Tables(0).Rows.Count) - 1 To 1 Step -1
                    InsertNewStockTakeLocation(ds.Tables(0).Rows(intCount).Item("fldStockTakeLocationID"), Mid(ds.Tables(0).Rows(intCount).Item("fldStockTakeLocationDescription"), 1, intSubmitSQLRecordCount))
                Next
                InsertNewStockTakeLocation(ds.Tables(0).Rows(intCount).Item("fldStockTakeLocationID"), Mid(ds.Tables(0).Rows(intCount).Item("fldStockTakeLocationDescription"), 1, intSubmitSQLRecordCount))
            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Product locations follow the same reverse order, with row 0 inserted after the loop.
    ''' </summary>
    Sub InsertProductLocationToTable(ByVal ds As DataSet)
        Dim intCount As Integer = 0
        Try
            ' Go thru the DataSet
            If ds.Tables(0).Rows.Count > 0 Then
                For intCount = (ds.Tables(0).Rows.Count) - 1 To 1 Step -1
                    InsertNewProductLocation(ds.Tables(0).Rows(intCount).Item("fldProductLocationID"), Mid(ds.Tables(0).Rows(intCount).Item("fldProductLocationDescription"), 1, intSubmitSQLRecordCount))
                Next
                InsertNewProductLocation(ds.Tables(0).Rows(intCount).Item("fldProductLocationID"), Mid(ds.Tables(0).Rows(intCount).Item("fldProductLocationDescription"), 1, intSubmitSQLRecordCount))
            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        End Try
    End Sub
    Sub InsertPalletLocationToTable(ByVal ds As DataSet)
        Dim intCount As Integer = 0

        Try
            ' The Rows.Count check also guards the row-0 call after the loop, so an empty table
            ' inserts nothing instead of failing on a missing row.
            If ds.Tables(0).Rows.Count > 0 Then
                For intCount = (ds.Tables(0).Rows.Count) - 1 To 1 Step -1
                    InsertNewPalletLocation(ds.Tables(0).Rows(intCount).Item("fldPalletLocationID"), Mid(ds.Tables(0).Rows(intCount).Item("fldPalletLocationDescription"), 1, intSubmitSQLRecordCount))
                Next
                InsertNewPalletLocation(ds.Tables(0).Rows(intCount).Item("fldPalletLocationID"), Mid(ds.Tables(0).Rows(intCount).Item("fldPalletLocationDescription"), 1, intSubmitSQLRecordCount))
            End If
        Catch SQLserverexception As Exception
            If SQLserverexception.Message = "" Then
            Else
                MessageBox.Show(SQLserverexception.Message)
            End If
        End Try
    End Sub
#End Region
End Module
