Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Data
Imports System.IO

Partial Module mdlIXRORIOWinCETerminal


#Region "SMS Transaction procedures"

#Region "SMS Web Service Calls"

    ''' <summary>
    ''' Looks up a product on the SMS side by its EAN barcode through GetDataSetSMS. It returns the
    ''' first matching ProductID, or 0 when no row matches or the call throws. A failure also sets
    ''' the module-wide blnError flag, which the upload routines check before clearing local tables,
    ''' and shows the message unless it is empty.
    ''' </summary>
    Public Function GetSMSProductIDWS(ByVal lngProductEAN As Long) As Long

        Try
            Dim dsRecords As DataSet
            Dim strSQL As String
            Dim ws As New RenveTec.IXRORIO.IXRORIOWebServices
            GetSMSProductIDWS = 0

            ws.Url = strIXRORIOWebServicesURL
            strSQL = "SELECT ProductID FROM Product WHERE (ProductEANBarcode = " & lngProductEAN & ")"

            dsRecords = ws.GetDataSetSMS(strSQL)
            ' Every web service call in this module is followed by a pause of intmSecWSDelay
            ' milliseconds. DelaymSeconds keeps pumping DoEvents while it waits, so the form stays
            ' responsive.
            Call DelaymSeconds(intmSecWSDelay)
            If dsRecords.Tables(0).Rows.Count > 0 Then GetSMSProductIDWS = dsRecords.Tables(0).Rows(0)("ProductID")
        Catch myError As Exception
            blnError = True
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Function


#End Region

#End Region

#Region "Pallet - Bin Functions"

    ''' <summary>
    ''' Returns the highest fldPalletID in the PALLET table, read through GetDataSet2. It returns 0
    ''' when the table is empty or the call fails.
    ''' </summary>
    Public Function GetLastPalletID() As Long

        Try
            Dim dsRecords As DataSet
            Dim strSQL As String
            Dim ws As New RenveTec.IXRORIO.IXRORIOWebServices
            GetLastPalletID = 0

            ws.Url = strIXRORIOWebServicesURL
            strSQL = "SELECT MAX(fldPalletID) AS MaxPallet FROM PALLET"

            dsRecords = ws.GetDataSet2(strSQL)
            Call DelaymSeconds(intmSecWSDelay)
            ' MAX over an empty table still returns one row, whose value is DBNull. The row count
            ' alone therefore cannot detect an empty table, and the DBNull test is what keeps the
            ' result at 0 in that case.
            If dsRecords.Tables(0).Rows.Count > 0 AndAlso IsDBNull(dsRecords.Tables(0).Rows(0)("MaxPallet")) = False Then GetLastPalletID = dsRecords.Tables(0).Rows(0)("MaxPallet")
        Catch myError As Exception
            blnError = True
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Function


#End Region

#Region "Goods Despatch Functions"

    ''' <summary>
    ''' Reads the order item note stored in the local SQL CE GoodsDespatched table for a scanned
    ''' product. It returns "" when the database file is missing, no row matches, the note is DBNull
    ''' or anything throws. When several rows match, only the first row's note is used.
    ''' </summary>
    Public Function CheckGoodsDespatchItemNote(ByVal strProductCode As String) As String

        Dim dsStock As New DataSet("dsStock")
        Dim cmdStock As String
        Dim daStock As SqlCeDataAdapter = Nothing
        Dim intRecordCount As Integer
        Dim cnRenveTec As SqlCeConnection = Nothing

        Try

            CheckGoodsDespatchItemNote = ""
            If File.Exists(strSQLCEDatabase) Then

                cnRenveTec = New SqlCeConnection(strConnectionStringCE)
                cnRenveTec.Open()

                ' CLng turns the scanned code into a bare number for the BIGINT comparison, so
                ' "09300000123" becomes 9300000123. A non-numeric code throws, lands in the Catch,
                ' and leaves the result as "".
                cmdStock = "SELECT fldOrderItemNote FROM GoodsDespatched WHERE fldProductEANBarcode = " & CLng(strProductCode)
                daStock = New SqlCeDataAdapter(cmdStock, cnRenveTec)
                daStock.Fill(dsStock, "GoodsDespatched")

                intRecordCount = dsStock.Tables("GoodsDespatched").Rows.Count
                If intRecordCount = 0 Then
                    CheckGoodsDespatchItemNote = ""
                Else
                    If IsDBNull(dsStock.Tables("GoodsDespatched").Rows(0).Item("fldOrderItemNote")) Then
                        CheckGoodsDespatchItemNote = ""
                    Else
                        CheckGoodsDespatchItemNote = dsStock.Tables("GoodsDespatched").Rows(0).Item("fldOrderItemNote")
                    End If
                End If

            End If

            If daStock IsNot Nothing Then daStock.Dispose()

        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
            ' The connection is closed in Finally, so it is released even when Fill or the
            ' conversion throws.
            If cnRenveTec IsNot Nothing Then cnRenveTec.Close()
        End Try

    End Function

    ''' <summary>
    ''' Performs the same lookup as CheckGoodsDespatchItemNote, but against the local OrdersDetails
    ''' rows of one order, matching both fldOrderID and the numeric barcode. OrdersDetails has no
    ''' primary key, so several rows can match, and only the first row's note is returned.
    ''' </summary>
    Public Function CheckOrderItemNote(ByVal lngOrderID As Long, ByVal strProductCode As String) As String

        Dim dsOrder As New DataSet("dsOrder")
        Dim cmdOrder As String
        Dim daOrder As SqlCeDataAdapter = Nothing
        Dim intRecordCount As Integer
        Dim cnRenveTec As SqlCeConnection = Nothing

        Try

            CheckOrderItemNote = ""

            If File.Exists(strSQLCEDatabase) Then

                cnRenveTec = New SqlCeConnection(strConnectionStringCE)
                cnRenveTec.Open()

                cmdOrder = "SELECT fldOrderItemNote FROM OrdersDetails WHERE fldProductEANBarcode = " & CLng(strProductCode) & " AND fldOrderID = " & lngOrderID.ToString

                daOrder = New SqlCeDataAdapter(cmdOrder, cnRenveTec)
                daOrder.Fill(dsOrder, "OrdersDetails")

                intRecordCount = dsOrder.Tables("OrdersDetails").Rows.Count
                If intRecordCount = 0 Then
                    CheckOrderItemNote = ""
                Else
                    If IsDBNull(dsOrder.Tables("OrdersDetails").Rows(0).Item("fldOrderItemNote")) Then
                        CheckOrderItemNote = ""
                    Else
                        CheckOrderItemNote = dsOrder.Tables("OrdersDetails").Rows(0).Item("fldOrderItemNote")
                    End If
                End If

            End If

            If daOrder IsNot Nothing Then daOrder.Dispose()

        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
            If cnRenveTec IsNot Nothing Then cnRenveTec.Close()
        End Try

    End Function
    ''' <summary>
    ''' Totals fldQty over the local GoodsDespatched rows whose fldProductType is exactly 'HOOK'. It
    ''' returns 0 when the file is missing, no such rows exist or the query fails.
    ''' </summary>
    Public Function GetOrderHookCount() As Integer

        Dim dsData As New DataSet("dsData")
        Dim cmdData As String
        Dim daData As SqlCeDataAdapter = Nothing
        Dim intRecordCount As Integer
        Dim cnRenveTec As SqlCeConnection = Nothing

        Try
            GetOrderHookCount = 0
            If File.Exists(strSQLCEDatabase) Then

                cnRenveTec = New SqlCeConnection(strConnectionStringCE)
                cnRenveTec.Open()

                cmdData = "SELECT SUM(fldQty) AS HOOKS FROM GoodsDespatched WHERE fldProductType = 'HOOK'"

                daData = New SqlCeDataAdapter(cmdData, cnRenveTec)
                daData.Fill(dsData, "GoodsDespatched")

                intRecordCount = dsData.Tables("GoodsDespatched").Rows.Count
                If intRecordCount = 0 Then
                    GetOrderHookCount = 0
                Else
                    ' SUM with no matching rows yields a single DBNull row. This branch, not the
                    ' row-count test, is what returns 0 for an order without hooks.
                    If IsDBNull(dsData.Tables("GoodsDespatched").Rows(0).Item("HOOKS")) Then
                        GetOrderHookCount = 0
                    Else
                        ' fldQty is MONEY, so the sum arrives as a Decimal and VB's conversion
                        ' narrows it to Integer, rounding half to even: 7.5 becomes 8 and 6.5
                        ' becomes 6.
                        GetOrderHookCount = dsData.Tables("GoodsDespatched").Rows(0).Item("HOOKS")
                    End If
                End If

            End If

            If daData IsNot Nothing Then daData.Dispose()

        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
            If cnRenveTec IsNot Nothing Then cnRenveTec.Close()
        End Try

    End Function

#End Region

#Region "WEB Service UPLOAD Functions"

    ''' <summary>
    ''' Sends every local ScannedDryGoods row to the server as a DryGoodsTransaction INSERT. It
    ''' joins intSubmitSQLRecordCount statements into one ExecuteSQLStatement call to cut round
    ''' trips. Any exception jumps to the Catch, sets blnError and skips the delete, so the local
    ''' rows stay in place for the next upload.
    ''' </summary>
    Public Sub UploadDryGoodTransactionsWS()

        Dim strSQL As String
        Dim rsData As New DataSet
        Dim I As Long
        Dim intTempCounter As Integer
        Dim daData As SqlCeDataAdapter
        Dim cnRenveTec As SqlCeConnection = Nothing
        Dim ws As RenveTec.IXRORIO.IXRORIOWebServices

        Try
            ws = New RenveTec.IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            blnError = False
            cnRenveTec = New SqlCeConnection(strConnectionStringCE)
            cnRenveTec.Open()

            strSQL = "SELECT * FROM ScannedDryGoods"
            daData = New SqlCeDataAdapter(strSQL, cnRenveTec)
            daData.Fill(rsData)
            ' All local rows are already held in rsData at this point, so the connection is closed
            ' before the web service calls begin.
            cnRenveTec.Close()

            cnRenveTec.Dispose()

            intTempCounter = intSubmitSQLRecordCount
            strSQL = ""
            For I = 0 To rsData.Tables(0).Rows.Count - 1
                ' Text values are quoted with each embedded quote doubled, so a code AB'12 is sent
                ' as 'AB''12'. Numeric columns are concatenated bare, and fldInOut is sent as 1
                ' when true and 0 otherwise.
                strSQL = strSQL & " INSERT INTO DryGoodsTransaction " & _
                        "(fldDryGoodsTransactionOrderNo, fldDryGoodCode, fldOperatorCode, fldDryGoodTransactionQty, " & _
                        "fldDryGoodTransactionWeight, fldDryGoodTransactionInOut) " & _
                        "VALUES('" & Replace(CStr(rsData.Tables(0).Rows(I).Item("fldOrderNo")), "'", "''") & "','" & Replace(CStr(rsData.Tables(0).Rows(I).Item("fldDryGoodCode")), "'", "''") & "'," & rsData.Tables(0).Rows(I).Item("fldOperatorCode") & "," & _
                        rsData.Tables(0).Rows(I).Item("fldQuantity") & "," & _
                        rsData.Tables(0).Rows(I).Item("fldWeight") & "," & _
                        IIf(Not CBool(rsData.Tables(0).Rows(I).Item("fldInOut")), 0, 1) & ")"

                ' Take intSubmitSQLRecordCount = 10 and 25 rows: batches go out after rows 10 and
                ' 20, and the last 5 rows go in the call after the loop. If the setting is 0, the
                ' counter runs negative and never hits 0, so every row goes in that final call.
                intTempCounter = intTempCounter - 1
                If intTempCounter = 0 Then
                    Call ws.ExecuteSQLStatement(strSQL)
                    Call DelaymSeconds(intmSecWSDelay)
                    intTempCounter = intSubmitSQLRecordCount
                    strSQL = ""
                End If

            Next

            Call ws.ExecuteSQLStatement(strSQL)
            Call DelaymSeconds(intmSecWSDelay)

            blnError = False

            If blnError = False Then Call SQLCEDeleteTableRecords("ScannedDryGoods", strConnectionStringCE)

        Catch myError As Exception
            blnError = True
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
            If cnRenveTec IsNot Nothing Then cnRenveTec.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Adds the rows currently held in the local Pallet table to a server pallet, has the server
    ''' recalculate the pallet's totals, and prints its label. A lngPalletNo of 0 first creates a
    ''' new pallet through InsertNewPallet, using the code from GetPalletProductCode and zero pallet
    ''' and packaging weights. Any other value appends to that existing pallet.
    ''' </summary>
    Public Sub UploadPalletWS(ByVal lngPalletNo As Long)

        Dim rsData As DataSet
        Dim strSQL As String
        Dim ws As RenveTec.IXRORIO.IXRORIOWebServices
        Dim i As Long
        Dim lngCurrentPalletId As Long
        Dim sngPalletWeight, sngPackagingWeight As Single
        Dim strProductCode As String

        Try

            rsData = New DataSet
            ws = New RenveTec.IXRORIO.IXRORIOWebServices

            ws.Url = strIXRORIOWebServicesURL
            blnError = False

            sngPalletWeight = 0
            sngPackagingWeight = 0

            strProductCode = GetPalletProductCode()

            If lngPalletNo = 0 Then
                lngCurrentPalletId = InsertNewPallet(strProductCode, sngPalletWeight, sngPackagingWeight)
            Else
                lngCurrentPalletId = lngPalletNo
            End If

            strSQL = "SELECT * FROM Pallet"
            rsData = SQLCEReturnDataSet(strSQL)

            strSQL = ""
            ' Each local row becomes one PalletDetails row linking the pallet to that row's
            ' fldTransactionID. Each row is sent as its own web service call, with no pause
            ' between calls.
            For i = 0 To rsData.Tables(0).Rows.Count - 1
                strSQL = "INSERT INTO PalletDetails (fldPalletID, fldTransactionID) VALUES(" & lngCurrentPalletId.ToString & "," & rsData.Tables(0).Rows(i).Item("fldTransactionID") & ")"
                ws.ExecuteSQLStatement(strSQL)
            Next

            ' blnError is reset after the detail inserts and before CalcPalletTotals, which sets
            ' it on failure. When that happens, the local Pallet rows survive the check below.
            blnError = False
            Call DelaymSeconds(intmSecWSDelay)
            CalcPalletTotals(lngCurrentPalletId) ' recalculate the PAllet
            Call DelaymSeconds(intmSecWSDelay)
            PrintPalletLabel(lngCurrentPalletId)

            If blnError = False Then Call SQLCEDeleteTableRecords("Pallet", strConnectionStringCE)

        Catch myError As Exception
            blnError = True
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Sets the bay code of one server pallet with a single UPDATE, doubling any quotes in the bay
    ''' text. A failure only shows a message and leaves blnError alone, and no delay follows the
    ''' call.
    ''' </summary>
    Public Sub UpdatePalletBayWS(ByVal lngPalletNo As Long, ByVal strBay As String)

        Dim strSQL As String
        Dim ws As RenveTec.IXRORIO.IXRORIOWebServices

        Try

            ws = New RenveTec.IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL

            strSQL = "UPDATE Pallet SET fldPalletBayCode = '" & Replace(strBay, "'", "''") & "' WHERE fldPalletID = " & lngPalletNo.ToString

            ws.ExecuteSQLStatement(strSQL)

        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Runs a SELECT through GetDataSet2 and returns the resulting DataSet. The parameter has no
    ''' declared type, so it is Object. On an exception the function returns Nothing, so a caller
    ''' has to test for that before reading Tables.
    ''' </summary>
    Public Function GetIXRORIODataWS(ByVal strSQL) As DataSet

        Dim rsIXRORIO As DataSet
        Dim ws As RenveTec.IXRORIO.IXRORIOWebServices

        Try
            rsIXRORIO = New DataSet
            ws = New RenveTec.IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL
            GetIXRORIODataWS = ws.GetDataSet2(strSQL)
            Call DelaymSeconds(intmSecWSDelay)
        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Function
    ''' <summary>
    ''' Asks the server to recompute one pallet's totals. The returned flag is not acted on, so only
    ''' an exception counts as failure and sets blnError.
    ''' </summary>
    Public Sub CalcPalletTotals(ByVal lngPalletId As Long)

        Dim ws As RenveTec.IXRORIO.IXRORIOWebServices
        Dim rsData As DataSet
        Dim retCode As Boolean

        Try
            rsData = New DataSet
            ws = New RenveTec.IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL
            retCode = ws.CalcPalletTotals(lngPalletId)
        Catch myError As Exception
            blnError = True
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Sub

#End Region

#Region "Client -  IXRORIO DB transactions"

    ''' <summary>
    ''' Uploads each pending local delivery in turn. For every ID that GetCurrentDeliveryToUpload
    ''' returns, it creates a server delivery header with the local truck registration, current
    ''' operator, customer and note. It then inserts one DELIVERYITEMS row for each local Delivery
    ''' row with that ID.
    ''' </summary>
    Public Sub UploadDeliveriesWS()

        Dim rsStocks As DataSet
        Dim strSQL As String
        Dim ws As RenveTec.IXRORIO.IXRORIOWebServices
        Dim retCode As Boolean
        Dim I As Integer
        Dim intCurrentDelivery As Integer

        Try

            rsStocks = New DataSet
            ws = New RenveTec.IXRORIO.IXRORIOWebServices
            ws.Url = strIXRORIOWebServicesURL
            blnError = False
            intCurrentDelivery = GetCurrentDeliveryToUpload

            While intCurrentDelivery > 0

                ' The new server ID is kept in the module-level lngDeliveryID and used as
                ' fldDeliveryID for every item of this delivery.
                lngDeliveryID = InsertNewDelivery(GetDeliveryRego(intCurrentDelivery), intCurrentOperator, GetDeliveryCustomerID(intCurrentDelivery), GetDeliveryNote(intCurrentDelivery))

                strSQL = "SELECT * FROM Delivery WHERE (fldDeliveryID = " & intCurrentDelivery & ")"

                rsStocks = SQLCEReturnDataSet(strSQL)

                For I = 0 To rsStocks.Tables(0).Rows.Count - 1
                    ' ID numbers the items 1, 2, 3 in the order rsStocks returns them. A missing
                    ' fldTransactionID is sent as the literal NULL, and fldSide is quoted with any
                    ' embedded quotes doubled.
                    strSQL = "INSERT INTO DELIVERYITEMS (fldDeliveryID,ID, fldKillNumber, fldTransactionID, fldProductDeliveryQty, fldDeliveryWeight, fldSide) " & _
                    "VALUES (" & lngDeliveryID & "," & (I + 1) & "," & rsStocks.Tables(0).Rows(I).Item("fldKillNumber") & "," & _
                    IIf(IsDBNull(rsStocks.Tables(0).Rows(I).Item("fldTransactionID")), "NULL", rsStocks.Tables(0).Rows(I).Item("fldTransactionID")) & "," & _
                    rsStocks.Tables(0).Rows(I).Item("fldProductDeliveryQty") & "," & _
                    rsStocks.Tables(0).Rows(I).Item("fldDeliveryWeight") & ",'" & _
                    Replace(rsStocks.Tables(0).Rows(I).Item("fldSide").ToString, "'", "''") & "')"

                    retCode = ws.ExecuteSQLStatement(strSQL)
                    Call DelaymSeconds(intmSecWSDelay)

                Next

                ' Once all items are sent, the delivery is marked through UpdateDeliveryIDUploaded
                ' and the next ID is fetched. The loop ends only when GetCurrentDeliveryToUpload
                ' returns zero or less.
                Call UpdateDeliveryIDUploaded(intCurrentDelivery)

                intCurrentDelivery = GetCurrentDeliveryToUpload

            End While

            ' The whole local Delivery table is cleared only after every pending delivery has gone
            ' through. An exception part-way skips this step and leaves all rows in place,
            ' including those already marked.
            If blnError = False Then Call SQLCEDeleteTableRecords("Delivery", strConnectionStringCE)

        Catch myError As Exception
            blnError = True
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Returns fldDeliveryTruckRegNo of the given local delivery, or "" when there is no such row,
    ''' the value is DBNull or the query fails. The ID arrives as a String and is concatenated into
    ''' the WHERE clause unchanged.
    ''' </summary>
    Public Function GetDeliveryRego(ByVal intCurentDelivery As String) As String
        Try
            GetDeliveryRego = ""

            Dim dsData As DataSet

            Dim strSQL As String

            strSQL = "SELECT fldDeliveryTruckRegNo FROM Delivery WHERE (fldDeliveryID = " & intCurentDelivery & ")"
            dsData = SQLCEReturnDataSet(strSQL)
            If dsData.Tables(0).Rows.Count > 0 AndAlso IsDBNull(dsData.Tables(0).Rows(0).Item(0)) = False Then GetDeliveryRego = dsData.Tables(0).Rows(0).Item(0)
        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern as GetDeliveryRego for fldCustomerID, defaulting to 0 instead of
    ''' "".
    ''' </summary>
    Public Function GetDeliveryCustomerID(ByVal intCurentDelivery As String) As Long

        Try
            GetDeliveryCustomerID = 0

            Dim dsData As DataSet
            Dim strSQL As String

            strSQL = "SELECT fldCustomerID FROM Delivery WHERE (fldDeliveryID = " & intCurentDelivery & ")"
            dsData = SQLCEReturnDataSet(strSQL)
            If dsData.Tables(0).Rows.Count > 0 AndAlso IsDBNull(dsData.Tables(0).Rows(0).Item(0)) = False Then GetDeliveryCustomerID = dsData.Tables(0).Rows(0).Item(0)
        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try

    End Function
    ''' <summary>
    ''' Follows the same pattern for fldDeliveryNote, defaulting to "" when the row is missing or
    ''' the note is DBNull.
    ''' </summary>
    Public Function GetDeliveryNote(ByVal intCurentDelivery As String) As String
        Try

            GetDeliveryNote = ""

            Dim dsData As DataSet

            Dim strSQL As String

            strSQL = "SELECT fldDeliveryNote FROM Delivery WHERE (fldDeliveryID = " & intCurentDelivery & ")"
            dsData = SQLCEReturnDataSet(strSQL)
            If dsData.Tables(0).Rows.Count > 0 AndAlso IsDBNull(dsData.Tables(0).Rows(0).Item(0)) = False Then GetDeliveryNote = dsData.Tables(0).Rows(0).Item(0)
        Catch myError As Exception
            If myError.Message <> "" Then MessageBox.Show(myError.Message)
        Finally
        End Try
    End Function

#End Region

End Module
