' Reads and writes the terminal's local SQL Server Compact tables for stock-take products, goods
' despatched, order details, pallets and deliveries. Each method opens its own connection from
' strConnectionStringCE, runs one statement and closes the connection in Finally. A SqlCeException
' is shown in a message box and not rethrown, so callers get no signal that a write failed.
' Running totals are built by reading current values through helper lookups before the UPDATE
' connection opens. The query functions return a DataSet holding a table named dsData, or Nothing
' when the database file is absent or the query throws.
Imports System.Data.SqlServerCe
Imports System.IO


Partial Module mdlIXRORIOWinCETerminal

#Region "Database Functions"

    ''' <summary>
    ''' Adds one GoodsDespatched row for a line to pick. fldCurWeight and fldCurQty start at 0 and
    ''' fldOperatorCode comes from the module-level intCurrentOperator. Numbers are written into the
    ''' SQL text, while product type and note go in as parameters.
    ''' </summary>
    Public Sub InsertNewGoodsDespatched(ByVal lngID As Long, ByVal lngProductEANBarcode As Long, ByVal lngProductSMSID As Long, ByVal strProductType As String, ByVal strOrderItemNote As String, ByVal sngWeight As Single, ByVal sngQty As Single, ByVal sngPicked As Single, blnWightBase As Boolean)

        Dim cn As New SqlCeConnection(strConnectionStringCE)
        Dim cmd As SqlCeCommand
        Dim strSQL As String

        Try
            ' blnWightBase is stored as 1 when True and 0 when False.
            strSQL = "INSERT INTO GoodsDespatched " & _
                        "(fldID, " & _
                        "fldProductEANBarcode, " & _
                        "fldProductSMSID, " & _
                        "fldProductType, " & _
                        "fldProductWeightBase, " & _
                        "fldOrderItemNote, " & _
                        "fldWeight, " & _
                        "fldQty, " & _
                        "fldPicked, " & _
                        "fldCurWeight, " & _
                        "fldCurQty, " & _
                        "fldOperatorCode" & _
                        ") " & _
                    "VALUES(" & lngID & "," & _
                                lngProductEANBarcode & "," & _
                                lngProductSMSID & "," & _
                                "@ProductType," & _
                                IIf(Not blnWightBase, 0, 1) & "," & _
                                "@OrderItemNote," & _
                                sngWeight & "," & _
                                sngQty & "," & _
                                sngPicked & "," & _
                                "0," & _
                                "0," & _
                                intCurrentOperator & ")"


            cn.Open()
            cmd = New SqlCeCommand(strSQL, cn)
            ' If(x, "") turns a Nothing argument into an empty string, so AddWithValue always gets
            ' a string value.
            cmd.Parameters.AddWithValue("@ProductType", If(strProductType, ""))
            cmd.Parameters.AddWithValue("@OrderItemNote", If(strOrderItemNote, ""))
            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            ' The exception is swallowed either way. A message box appears only when the message
            ' text is non-empty.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            ' Runs even when Open failed, so the connection never stays open after the call.
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Sets the product's Quantity to intQuantity + 1 and its Weight to the stored total plus the
    ''' weight carried in the EAN-128 barcode. It assigns absolute values, so the caller must pass
    ''' the current count. Example: intQuantity 4, stored weight 10.5, barcode weight 2.25 gives
    ''' Quantity 5 and Weight 12.75.
    ''' </summary>
    Public Sub UpdateDatabase(ByVal strEAN128Barcode As String, ByVal intQuantity As Integer)

        Dim cn As New SqlCeConnection(strConnectionStringCE)
        Dim cmd As SqlCeCommand
        Dim strSQL As String
        Dim strProductBarcode As String
        Dim dblTotalTotalWeight As Double
        Dim strCustomerCode As String = Nothing

        ' These lookups run before the Try, so any exception they raise escapes this method
        ' instead of reaching the message box.
        strProductBarcode = ExtractProductCode(strEAN128Barcode)
        dblTotalTotalWeight = GetCurrentTotalWeight(strProductBarcode) + ExtractWeight(strEAN128Barcode)

        Try

            intQuantity = intQuantity + 1
            ' Mid is 1-based, so this tests the first two characters. For a "28" or "24" prefix,
            ' rows are matched on the first six characters as CustomerCode (e.g. "2812345..."
            ' becomes "281234"), and every product sharing that code gets the same values.
            If Mid(strProductBarcode, 1, 2) = "28" Or Mid(strProductBarcode, 1, 2) = "24" Then
                strCustomerCode = Mid(strProductBarcode, 1, 6)
                strSQL = "UPDATE Products SET Quantity = " & intQuantity & ", Weight = " & dblTotalTotalWeight & " WHERE CustomerCode = @CustomerCode"
            Else
                ' CLng throws an InvalidCastException for a non-numeric code. That is not a
                ' SqlCeException, so it is not caught here.
                strSQL = "UPDATE Products SET Quantity = " & intQuantity & ", Weight = " & dblTotalTotalWeight & " WHERE ProductBarcode = " & CLng(strProductBarcode)
            End If

            cn.Open()
            cmd = New SqlCeCommand(strSQL, cn)
            ' The parameter is added only on the prefix branch, because only that SQL text
            ' contains @CustomerCode.
            If strCustomerCode IsNot Nothing Then
                cmd.Parameters.AddWithValue("@CustomerCode", strCustomerCode)
            End If
            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites Quantity with the given value and resets Weight to 0 for the product matching the
    ''' numeric barcode.
    ''' </summary>
    Public Sub UpdateDatabaseQTYOnly(ByVal strProductBarcode As String, ByVal intQuantity As Integer)

        Dim cn As New SqlCeConnection(strConnectionStringCE)
        Dim cmd As SqlCeCommand
        Dim strSQL As String

        Try
            strSQL = "UPDATE Products SET Quantity = " & intQuantity & ", Weight = 0 WHERE ProductBarcode = " & CLng(strProductBarcode)
            cn.Open()
            cmd = New SqlCeCommand(strSQL, cn)
            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Adds to Quantity and Weight inside the SQL itself, so the totals come from the row as
    ''' stored, with no earlier read. Example: stored Quantity 3 with intQuantity 2 becomes 5.
    ''' </summary>
    Public Sub UpdateDatabase2(ByVal strProductBarcode As String, ByVal sngWeight As Single, ByVal intQuantity As Integer)

        Dim cn As New SqlCeConnection(strConnectionStringCE)
        Dim cmd As SqlCeCommand
        Dim strSQL As String

        Try

            strSQL = "UPDATE Products SET Quantity = Quantity + " & intQuantity & ", Weight = Weight + " & _
                            sngWeight & " WHERE ProductBarcode = " & CLng(strProductBarcode)
            cn.Open()
            cmd = New SqlCeCommand(strSQL, cn)
            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Keeps two running pairs on GoodsDespatched: fldPicked/fldWeight and fldCurQty/fldCurWeight.
    ''' Each pair is advanced by the scanned quantity and by the weight decoded from the barcode,
    ''' and the note is replaced.
    ''' </summary>
    Public Sub UpdateGoodsDespatched(ByVal strEAN128Barcode As String, ByVal intQuantity As Integer, ByVal sngWeight As Single, ByVal strNote As String)

        Dim cn As New SqlCeConnection(strConnectionStringCE)
        Dim cmd As SqlCeCommand
        Dim strSQL As String
        Dim strProductBarcode As String

        Dim dblTotalWeight As Double
        Dim dblCurTotalWeight As Double
        Dim dblTotalPicked As Double
        Dim dblCurTotalPicked As Double

        strProductBarcode = ExtractProductCode(strEAN128Barcode)

        ' The added weight is taken from ExtractWeight on the barcode in each pair. Each total is
        ' read separately through its own lookup before the single UPDATE.
        dblTotalWeight = GetCurrentGoodsDespatchedProductWeight(strProductBarcode) + ExtractWeight(strEAN128Barcode)
        dblTotalPicked = GetCurrentGoodsDespatchedProductPicked(strProductBarcode) + intQuantity

        dblCurTotalWeight = GetCurrentGoodsDespatchedProductCurWeight(strProductBarcode) + ExtractWeight(strEAN128Barcode)
        dblCurTotalPicked = GetCurrentGoodsDespatchedProductCurPicked(strProductBarcode) + intQuantity

        Try

            ' CInt rounds fldPicked to the nearest whole number, with halves going to the even
            ' value, while fldCurQty is written unrounded. The WHERE clause matches every
            ' GoodsDespatched row with this barcode, so duplicate rows all receive the same
            ' totals.
            strSQL = "UPDATE GoodsDespatched SET " & _
                    "fldPicked = " & CInt(dblTotalPicked) & ", " & _
                    "fldWeight = " & dblTotalWeight & ", " & _
                    "fldCurQty = " & dblCurTotalPicked & ", " & _
                    "fldCurWeight = " & dblCurTotalWeight & ", " & _
                    "fldOrderItemNote = @Note " & _
                    "WHERE fldProductEANBarcode = " & CLng(strProductBarcode)

            cn.Open()
            cmd = New SqlCeCommand(strSQL, cn)
            cmd.Parameters.AddWithValue("@Note", If(strNote, ""))
            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Upserts the OrdersDetails line keyed by barcode and order ID. An existing line has its
    ''' weight and quantity added to the stored values and its note replaced. A missing line is
    ''' inserted with the given values and the product type.
    ''' </summary>
    Public Sub UpdateOrder(ByVal lngOrderID As Long, ByVal strEAN128Barcode As String, ByVal strProductType As String, ByVal intQuantity As Integer, ByVal sngWeight As Single, ByVal strNote As String)

        Dim cn As New SqlCeConnection(strConnectionStringCE)
        Dim cmd As SqlCeCommand
        Dim strSQL As String = ""
        Dim strProductBarcode As String
        Dim blnCheckRecord As Boolean
        Dim blnBasedWeight As Boolean
        Dim sngCurWeight As Single
        Dim intCurQty As Single
        Dim colReturn As Object

        strProductBarcode = ExtractProductCode(strEAN128Barcode)
        ' A positive weight marks the line as weight-based. The flag is used only when a new row
        ' is inserted.
        blnBasedWeight = (sngWeight > 0)

        ' The existence check runs before the Try, so a failure inside it is not handled by this
        ' method's Catch.
        blnCheckRecord = CheckRecordsExists("SELECT * FROM OrdersDetails WHERE fldProductEANBarcode = " & CLng(strProductBarcode) & " AND fldOrderID = " & lngOrderID)

        Try

            If blnCheckRecord Then

                ' This WHERE fragment is reused for both field lookups before strSQL is
                ' overwritten with the UPDATE statement.
                strSQL = "fldProductEANBarcode = " & CLng(strProductBarcode) & " AND fldOrderID = " & lngOrderID
                colReturn = GetFieldFromTable("fldWeight", "OrdersDetails", strSQL)
                ' A missing value and a stored zero both leave the current value at 0, so either
                ' way the new total is just the scanned amount.
                If colReturn <> Nothing Then
                    sngCurWeight = colReturn
                Else
                    sngCurWeight = 0
                End If

                colReturn = GetFieldFromTable("fldQty", "OrdersDetails", strSQL)
                If colReturn <> Nothing Then
                    intCurQty = colReturn
                Else
                    intCurQty = 0
                End If

                ' Example: stored weight 2.5 and quantity 3, plus a scan of sngWeight 1.25 and
                ' quantity 1, writes fldWeight 3.75 and fldQty 4.
                strSQL = "UPDATE OrdersDetails SET fldWeight = " & sngWeight + sngCurWeight & ", fldQty = " & intQuantity + intCurQty & ", " & _
                            "fldOrderItemNote = @Note WHERE fldProductEANBarcode = " & CLng(strProductBarcode) & " AND fldOrderID = " & lngOrderID
            Else
                strSQL = "INSERT INTO OrdersDetails " & _
                            "(fldOrderID," & _
                            "fldProductEANBarcode," & _
                            "fldProductType," & _
                            "fldProductWeightBase," & _
                            "fldOrderItemNote," & _
                            "fldWeight," & _
                            "fldQty) " & _
                        "VALUES(" & lngOrderID & ", " & _
                                    CLng(strProductBarcode) & ", " & _
                                    "@ProductType, " & _
                                    IIf(blnBasedWeight, "1", "0") & ", " & _
                                    "@Note, " & _
                                    sngWeight & ", " & _
                                    intQuantity & ")"

            End If

            cn.Open()
            cmd = New SqlCeCommand(strSQL, cn)
            cmd.Parameters.AddWithValue("@Note", If(strNote, ""))
            ' @ProductType exists only in the INSERT text, so it is added only when no row was
            ' found.
            If Not blnCheckRecord Then
                cmd.Parameters.AddWithValue("@ProductType", If(strProductType, ""))
            End If
            cmd.ExecuteNonQuery()

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns every Products row with a positive Quantity, i.e. the items counted so far in the
    ''' stock take.
    ''' </summary>
    Public Function GetScannedStockTakeRecords() As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            ' A missing database file skips the query and returns Nothing without showing a
            ' message.
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                strSQL = "SELECT * FROM Products WHERE Quantity > 0"
                da = New SqlCeDataAdapter(strSQL, cn)
                ' The table inside the DataSet is named dsData, which is the same name as the
                ' DataSet itself.
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Same selection as GetScannedStockTakeRecords, plus a Product column joining code and
    ''' description with a space. In SQL, a NULL code or description makes that column NULL.
    ''' </summary>
    Public Function GetScannedStockTakeRecordsWithPLU() As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                strSQL = "SELECT *, ProductCode + ' ' + ProductDescription As Product FROM Products WHERE Quantity > 0"
                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Totals GoodsReceived per product description, barcode and product type by summing weight and
    ''' quantity. The inner join drops received rows whose barcode has no matching product.
    ''' </summary>
    Public Function GetScannedGoodsReceivedRecords() As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                ' Grouping includes fldProductType, so one barcode received under two types yields
                ' two rows.
                strSQL = "SELECT Products.ProductDescription, GoodsReceived.fldProductEANBarcode, GoodsReceived.fldProductType, SUM(GoodsReceived.fldWeight) AS TotalWeight, SUM(GoodsReceived.fldQty) AS TotalQTY FROM GoodsReceived INNER JOIN Products ON GoodsReceived.fldProductEANBarcode = Products.ProductBarcode GROUP BY Products.ProductDescription, fldProductEANBarcode, fldProductType"
                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Lists every GoodsDespatched row with its product description added. Rows with no matching
    ''' product are left out by the inner join.
    ''' </summary>
    Public Function GetScannedGoodsDespatchedRecords() As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                strSQL = "SELECT Products.ProductDescription , GoodsDespatched.* FROM GoodsDespatched INNER JOIN Products ON GoodsDespatched.fldProductEANBarcode = Products.ProductBarcode"
                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Filters on the module-level lngSelectedOrderID, which must be set to the wanted order before
    ''' calling.
    ''' </summary>
    Public Function GetScannedOrdersRecords() As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                ' Each order line comes back with its product description. Lines whose barcode is
                ' not in Products are dropped by the inner join.
                strSQL = "SELECT Products.ProductDescription , OrdersDetails.* FROM OrdersDetails INNER JOIN Products ON OrdersDetails.fldProductEANBarcode = Products.ProductBarcode " & _
                            "WHERE OrdersDetails.fldOrderID = " & lngSelectedOrderID
                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Lists Pallet rows with product code and description in front of the pallet columns. The join
    ''' again excludes unmatched barcodes.
    ''' </summary>
    Public Function GetScannedPalletRecords() As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                strSQL = "SELECT Products.ProductCode , Products.ProductDescription , Pallet.* FROM Pallet INNER JOIN Products ON Pallet.fldProductEANBarcode = Products.ProductBarcode"
                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Returns one row per distinct delivery ID, truck registration and customer name. Hooks counts
    ''' the Delivery rows in each group.
    ''' </summary>
    Public Function GetDeliveryRecords() As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                ' If one delivery ID appears with two truck registrations or customer names, it
                ' yields two rows, each with its own Hooks count.
                strSQL = "SELECT fldDeliveryID, fldDeliveryTruckRegNo, fldCustomerName, COUNT(fldDeliveryID) AS Hooks FROM Delivery GROUP BY fldDeliveryID, fldDeliveryTruckRegNo, fldCustomerName"
                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

    ''' <summary>
    ''' Returns all Delivery rows for one delivery ID, the detail behind a single summary row from
    ''' GetDeliveryRecords.
    ''' </summary>
    Public Function GetDeliveryIDRecords(ByVal intDeliveryID As Integer) As DataSet

        Dim cn As SqlCeConnection
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet("dsData")
        Dim strSQL As String
        Dim dsResult As DataSet = Nothing

        cn = Nothing
        da = Nothing

        Try
            If File.Exists(strSQLCEDatabase) Then
                cn = New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                strSQL = "SELECT * FROM Delivery WHERE (fldDeliveryID = " & intDeliveryID & ")"
                da = New SqlCeDataAdapter(strSQL, cn)
                da.Fill(ds, "dsData")
                dsResult = ds
            End If

            If da IsNot Nothing Then
                da.Dispose()
            End If

        Catch ex As SqlCeException
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

        Return dsResult

    End Function

#End Region

End Module
