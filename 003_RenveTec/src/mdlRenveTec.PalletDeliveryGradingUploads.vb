Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.IO
Imports Intermec.DataCollection

Partial Module mdlRenveTec


    ''' <summary>
    ''' Looks up the item note for a despatched product in the local database. It opens its own
    ''' connection only when the file named by strSQLCEDatabase exists; otherwise it returns ""
    ''' without querying. Only the first row returned is read, so when several despatched rows share
    ''' a barcode the note of whichever comes first is used.
    ''' </summary>
    Public Function CheckGoodsDespatchItemNote(ByVal strProductCode As String) As String
        ' **********************************************************************************
        '   Function:   CheckGoodsDespatchItemNote()
        '   Date:       16/05/2007
        '   Purpose:    Gets the item note of a despatched product
        '   Paramters:  String - Product Code
        '   Returns:    String - Item Note
        '               "" - No Note
        ' **********************************************************************************

        Dim strMessage As String

        Dim daGoods As SqlCeDataAdapter
        Dim dsGoods As New DataSet("dsStock")
        Dim intRecordCount As Integer

        ' The default is set before the Try, so a missing file, an empty result or a caught
        ' exception all give the caller "".
        CheckGoodsDespatchItemNote = ""

        strMessage = ""
        daGoods = Nothing

        Dim connection As SqlCeConnection = Nothing

        Try

            ' When the file is absent the connection stays Nothing, so the Close in Finally is
            ' skipped as well.
            If File.Exists(strSQLCEDatabase) Then
                connection = New SqlCeConnection(strConnectionStringCE)

                connection.Open()

                ' CLng turns the code into a numeric literal, so leading zeros are lost: "0012345"
                ' is matched as 12345. A code that is not numeric makes CLng throw, and the Catch
                ' then reports it.
                strMessage = "SELECT fldOrderItemNote FROM GoodsDespatched WHERE fldProductEANBarcode = " & _
                              CLng(strProductCode)

                daGoods = New SqlCeDataAdapter(strMessage, connection)
                daGoods.Fill(dsGoods, "GoodsDespatched")

                ' Fill creates the GoodsDespatched table even when no row matches, so looking it
                ' up by name also works with zero rows.
                intRecordCount = dsGoods.Tables("GoodsDespatched").Rows.Count
                If intRecordCount = 0 Then
                    CheckGoodsDespatchItemNote = ""
                Else
                    ' A NULL note comes back as DBNull; mapping it to "" lets callers test the
                    ' result against "" alone.
                    If IsDBNull(dsGoods.Tables("GoodsDespatched").Rows(0).Item("fldOrderItemNote")) Then
                        CheckGoodsDespatchItemNote = ""
                    Else
                        CheckGoodsDespatchItemNote = dsGoods.Tables("GoodsDespatched").Rows(0).Item("fldOrderItemNote")
                    End If
                End If
            End If
            ' Reached only when nothing in the Try threw.
            If daGoods IsNot Nothing Then daGoods.Dispose()
        Catch ex As Exception
            ' Errors are shown and not rethrown, so the caller receives "" both for a failed
            ' lookup and for a product without a note.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            ' Runs on every path once the connection object exists, including after a failure in
            ' Open or Fill.
            If connection IsNot Nothing Then connection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Uses the same pattern as CheckGoodsDespatchItemNote, but reads OrdersDetails and matches on
    ''' both barcode and order. For example, order 42 and code "5012" give WHERE
    ''' fldProductEANBarcode = 5012 AND fldOrderID = 42.
    ''' </summary>
    Public Function CheckOrderItemNote(ByVal lngOrderID As Long, ByVal strProductCode As String) As String
        ' **********************************************************************************
        '   Function:   CheckOrderItemNote()
        '   Date:       06/06/2007
        '   Purpose:    Gets the item note of an order line
        '   Paramters:  Long - OrderID
        '               String - Product Code
        '   Returns:    String - Item Note
        '               "" - No Note
        ' **********************************************************************************

        Dim strMessage As String

        Dim daGoods As SqlCeDataAdapter
        Dim dsGoods As New DataSet("dsOrder")
        Dim intRecordCount As Integer

        CheckOrderItemNote = ""

        strMessage = ""
        daGoods = Nothing

        Dim connection As SqlCeConnection = Nothing

        Try

            If File.Exists(strSQLCEDatabase) Then
                connection = New SqlCeConnection(strConnectionStringCE)

                connection.Open()

                ' The order id is appended with ToString and the product code goes through CLng,
                ' so both parts of the WHERE clause are numeric literals.
                strMessage = "SELECT fldOrderItemNote FROM OrdersDetails WHERE fldProductEANBarcode = " & _
                                CLng(strProductCode) & " AND fldOrderID = " & lngOrderID.ToString

                daGoods = New SqlCeDataAdapter(strMessage, connection)
                daGoods.Fill(dsGoods, "OrdersDetails")

                intRecordCount = dsGoods.Tables("OrdersDetails").Rows.Count
                If intRecordCount = 0 Then
                    CheckOrderItemNote = ""
                Else
                    ' A matching line whose note column is NULL is treated the same as no matching
                    ' line.
                    If IsDBNull(dsGoods.Tables("OrdersDetails").Rows(0).Item("fldOrderItemNote")) Then
                        CheckOrderItemNote = ""
                    Else
                        CheckOrderItemNote = dsGoods.Tables("OrdersDetails").Rows(0).Item("fldOrderItemNote")
                    End If
                End If
            End If
            If daGoods IsNot Nothing Then daGoods.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            If connection IsNot Nothing Then connection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Sums fldQty over every GoodsDespatched row whose type is 'HOOK'. The query has no order or
    ''' product filter, so the result covers every hook row in the local table.
    ''' </summary>
    Public Function GetOrderHookCount() As Integer
        ' **********************************************************************************
        '   Function:   GetOrderHookCount()
        '   Date:       03/08/2007
        '   Purpose:    Gets Number Or Hooks to be unloaded on The Order
        '   Parameters: 
        '   Returns:    
        ' **********************************************************************************

        Dim strMessage As String
        Dim daData As SqlCeDataAdapter
        Dim dsData As New DataSet("dsData")
        Dim intRecordCount As Integer

        GetOrderHookCount = 0

        strMessage = ""
        daData = Nothing
        Dim connection As SqlCeConnection = Nothing

        Try

            If File.Exists(strSQLCEDatabase) Then
                connection = New SqlCeConnection(strConnectionStringCE)

                connection.Open()

                strMessage = "SELECT SUM(fldQty) AS HOOKS FROM GoodsDespatched WHERE fldProductType = 'HOOK'"

                daData = New SqlCeDataAdapter(strMessage, connection)
                daData.Fill(dsData, "GoodsDespatched")

                intRecordCount = dsData.Tables("GoodsDespatched").Rows.Count
                ' A SUM query with no GROUP BY returns one row even when nothing matches. That
                ' case therefore arrives as a DBNull sum in the branch below, not as a zero row
                ' count.
                If intRecordCount = 0 Then
                    GetOrderHookCount = 0
                Else
                    If IsDBNull(dsData.Tables("GoodsDespatched").Rows(0).Item("HOOKS")) Then
                        GetOrderHookCount = 0
                    Else
                        ' The Object result is converted to Integer implicitly. If fldQty held
                        ' fractions, VB's conversion would round half to even, so 2.5 would become
                        ' 2.
                        GetOrderHookCount = dsData.Tables("GoodsDespatched").Rows(0).Item("HOOKS")
                    End If
                End If
            End If
            If daData IsNot Nothing Then daData.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            If connection IsNot Nothing Then connection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Copies every local ScannedDryGoods row to the host's DryGoodsTransaction table. It
    ''' concatenates one INSERT per row and sends them through ExecuteSQLStatement in batches of
    ''' intSubmitSQLRecordCount statements, then sends whatever is left after the loop. The local
    ''' table is cleared only if blnError is still False at the end. For example, with a batch size
    ''' of 50 and 120 rows, calls go out after rows 50 and 100, and the final call carries the last
    ''' 20.
    ''' </summary>
    Public Sub UploadDryGoodTransactionsWS()
        ' **********************************************************************************
        '   Function:   UploadDryGoodTransactionsWS()
        '   Date:       03/08/2007
        '   Purpose:    
        '   Parameters: 
        '   Returns:    
        ' **********************************************************************************

        Dim strMessage As String
        Dim daData As SqlCeDataAdapter
        Dim dsData As DataSet
        Dim intRecordCount As Integer
        ' Declared Long but converted with CInt on each row access, because DataRowCollection
        ' takes an Integer index.
        Dim i As Long

        ' Counts down the statements still to be added before the next batch is sent. If
        ' intSubmitSQLRecordCount is 0, the first decrement takes it to -1 and it never reaches 0
        ' again, so all rows go out in the single call after the loop.
        Dim intSubmitCount As Integer
        Dim WSPCS As IXRORIO.IXRORIOWebServices

        Try

            dsData = New DataSet

            'Get Web Services
            WSPCS = New IXRORIO.IXRORIOWebServices
            ' The URL is read from the module-level setting on each call, so a change to
            ' strIXRORIOWebServicesURL takes effect at the next upload.
            WSPCS.Url = strIXRORIOWebServicesURL

            'Error Flag
            blnError = False

            ' Upload Goods Un - Loading
            Dim connection As SqlCeConnection
            ' No File.Exists check is made here; a missing database makes Open throw, which the
            ' Catch turns into blnError = True.
            connection = New SqlCeConnection(strConnectionStringCE)
            connection.Open()

            'Open Connection To SQL CE Database 
            strMessage = "SELECT * FROM ScannedDryGoods"
            daData = New SqlCeDataAdapter(strMessage, connection)
            ' With no table name, Fill creates the default table at index 0, which the loop reads
            ' through Tables(0).
            daData.Fill(dsData)
            ' The connection is closed before any web call, so the local database is not held open
            ' during the upload.
            connection.Close()
            connection.Dispose()


            'Initialise Submit Count
            intSubmitCount = intSubmitSQLRecordCount

            'Initialise SQL String
            strMessage = ""

            'Loop Through Recordset And Process
            For i = 0 To dsData.Tables(0).Rows.Count - 1

                'Create SQL Statement
                strMessage = strMessage & " INSERT INTO DryGoodsTransaction (fldDryGoodsTransactionOrderNo, fldDryGoodCode, fldOperatorCode, fldDryGoodTransactionQty, fldDryGoodTransactionWeight, fldDryGoodTransactionInOut) VALUES('" & _
                SqlEscapeString(dsData.Tables(0).Rows(CInt(i))("fldOrderNo")) & "','" & _
                SqlEscapeString(dsData.Tables(0).Rows(CInt(i))("fldDryGoodCode")) & "'," & _
                CStr(dsData.Tables(0).Rows(CInt(i))("fldOperatorCode")) & "," & _
                CStr(dsData.Tables(0).Rows(CInt(i))("fldQuantity")) & "," & _
                CStr(dsData.Tables(0).Rows(CInt(i))("fldWeight")) & "," & _
                CStr(IIf(Not CBool(dsData.Tables(0).Rows(CInt(i))("fldInOut")), 0, 1)) & ")"

                'Decrement Submit Counter
                intSubmitCount = intSubmitCount - 1

                'Update Records If False & Reset Submit Counter
                If intSubmitCount = 0 Then
                    'Submit Updates To Host
                    If Not WSPCS.ExecuteSQLStatement(strMessage) Then blnError = True

                    'Allow Web Service To Complete
                    DelaymSeconds(intmSecWSDelay)

                    'Reset Submit Count
                    intSubmitCount = intSubmitSQLRecordCount

                    'Reset SQL Statement
                    strMessage = ""

                End If
            Next i

            'Submit Updates To Host
            If Not WSPCS.ExecuteSQLStatement(strMessage) And strMessage <> "" Then blnError = True

            'Allow Web Service To Complete
            DelaymSeconds(intmSecWSDelay)

            'Error Handler

            'Clear Picks Table 
            If blnError = False Then Call SQLCEDeleteTableRecords("ScannedDryGoods", strConnectionStringCE)

        Catch ex As Exception
            ' An exception also skips the delete at the end of the Try, so the ScannedDryGoods
            ' rows stay for a later attempt.
            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Attaches every local Pallet row to a host pallet and then finishes that pallet. When
    ''' lngPalletNo is 0, a new host pallet is created first; otherwise the given number is used.
    ''' Each row's fldTransactionID is inserted into PalletDetails with its own web call. After that
    ''' the host recalculates the totals, the label is printed and the local Pallet table is
    ''' emptied.
    ''' </summary>
    Public Sub UploadPalletWS(ByVal lngPalletNo As Long)
        ' **********************************************************************************
        '   Function:   UploadPalletWS()
        '   Date:       22/04/2007
        '   Purpose:    Post Pallet & Print Pallet Label
        '   Parameters: 
        '   Returns:    
        ' **********************************************************************************

        Dim dsData As DataSet
        Dim i As Long
        Dim intNewPallet As Long
        Dim sngPalletGross As Single
        Dim sngPalletNetWeight As Single
        Dim strSQL As String
        Dim strPalletProductCode As String
        Dim strInsert As String

        Dim WSPCS As IXRORIO.IXRORIOWebServices

        Try

            dsData = New DataSet

            'Get Web Services
            WSPCS = New IXRORIO.IXRORIOWebServices
            WSPCS.Url = strIXRORIOWebServicesURL

            'Error Checking
            blnError = False

            'Get  pallet
            sngPalletGross = 0
            sngPalletNetWeight = 0
            ' This product code is sent to the host only when a new pallet has to be created.
            strPalletProductCode = GetPalletProductCode()

            'Insert New Pallet ID
            If lngPalletNo = 0 Then
                ' The new pallet is created with a gross of 0 and a net weight of 0; its real
                ' totals come from CalcPalletTotals after the detail rows are inserted.
                intNewPallet = InsertNewPallet(strPalletProductCode, sngPalletGross, sngPalletNetWeight)
                ' InsertNewPallet returns 0 when its web call fails. Leaving here keeps the local
                ' Pallet rows, because the delete step is never reached.
                If intNewPallet = 0 Then
                    blnError = True
                    Exit Sub
                End If
            Else
                ' An existing pallet number means the scanned rows are added to a pallet the host
                ' already holds.
                intNewPallet = lngPalletNo
            End If

            'Return Pick Recordset
            strSQL = "SELECT * FROM Pallet"

            'Populate DataAdapter
            dsData = SQLCEReturnDataSet(strSQL)

            strInsert = ""

            'Loop Through Recordset And Process
            For i = 0 To dsData.Tables(0).Rows.Count - 1
                ' For example, pallet 1007 and transaction 55 give "INSERT INTO PalletDetails
                ' (fldPalletID, fldTransactionID) VALUES(1007,55)". Each statement is sent on its
                ' own, not batched.
                strInsert = "INSERT INTO PalletDetails (fldPalletID, fldTransactionID) VALUES(" & intNewPallet.ToString & "," & CStr(dsData.Tables(0).Rows(CInt(i))("fldTransactionID")) & ")"

                'Insert Pallet Details Into Ship Data
                WSPCS.ExecuteSQLStatement(strInsert)

            Next i
            ' A single pause after all detail inserts and before the totals are recalculated from
            ' them.
            DelaymSeconds(10)

            'Calc New Pallet Totals
            CalcPalletTotals(intNewPallet)
            ' A further pause between the totals call and printing the label for the same pallet.
            DelaymSeconds(10)

            'Print Pallet Label
            PrintPalletLabel(intNewPallet)

            'Error Checking
            blnError = False

            'Zero Pallet Table If No Error
            If blnError = False Then Call SQLCEDeleteTableRecords("Pallet", strConnectionStringCE)

        Catch ex As Exception
            ' An exception here skips the delete at the end of the Try, so the Pallet rows remain
            ' locally.
            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Sends one UPDATE that sets a pallet's bay code on the host. The bay text goes through
    ''' SqlEscapeString and is quoted, while the pallet id is written as a number. blnError is
    ''' neither set nor cleared here, so a failure is seen only through the message box.
    ''' </summary>
    Public Sub UpdatePalletBayWS(ByVal lngPalletNo As Long, ByVal strBay As String)
        ' **********************************************************************************
        '   Function:   UpdatePalletBayWS()
        '   Date:       22/04/2007
        '   Purpose:    Post Pallet Bay Code To Host
        '   Parameters: 
        '   Returns:    
        ' **********************************************************************************

        Dim strSQL As String
        Dim WSPCS As IXRORIO.IXRORIOWebServices

        Try

            'Get Web Services
            WSPCS = New IXRORIO.IXRORIOWebServices
            WSPCS.Url = strIXRORIOWebServicesURL

            'Post Bay Code To Host
            strSQL = "UPDATE Pallet SET fldPalletBayCode = '" & _
                     SqlEscapeString(strBay) & _
                     "' WHERE fldPalletID = " & lngPalletNo.ToString
            ' The Boolean returned by the call is not read.
            WSPCS.ExecuteSQLStatement(strSQL)

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try


    End Sub

    ''' <summary>
    ''' Asks the web service to recalculate the totals of one host pallet. Only an exception changes
    ''' blnError, and it is never set back to False here, so a failure flagged earlier by the caller
    ''' is kept.
    ''' </summary>
    Public Sub CalcPalletTotals(ByVal lngPalletId As Long)
        ' **********************************************************************************
        '   Function:   CalcPalletTotals()
        '   Date:       26/04/2007
        '   Purpose:    Calculates New Pallet Totals
        '   Parameters: Long - Pallet ID
        '   Returns:    
        ' **********************************************************************************

        Dim blnSuccess As Boolean
        Dim dsData As New DataSet
        Dim WSPCS As IXRORIO.IXRORIOWebServices

        Try

            'Get Web Services
            WSPCS = New IXRORIO.IXRORIOWebServices
            WSPCS.Url = strIXRORIOWebServicesURL

            'Calc New Pallet Totals
            blnSuccess = WSPCS.CalcPalletTotals(lngPalletId)

        Catch ex As Exception
            'Error Handler
            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

        Return

    End Sub

    ''' <summary>
    ''' Uploads completed deliveries one at a time. GetCurrentDeliveryToUpload supplies the next
    ''' local delivery id, and any value of 0 or less ends the loop. For each delivery a host header
    ''' is created from its rego, customer, note and the current operator, each item row is inserted
    ''' under the new host id, and UpdateDeliveryIDUploaded is then called for the local id. The
    ''' loop depends on that call changing what GetCurrentDeliveryToUpload returns next; without the
    ''' change the same delivery would be sent again.
    ''' </summary>
    Public Sub UploadDeliveriesWS()
        ' **********************************************************************************
        '   Function:   UploadDeliveriesWS()
        '   Date:       10/02/2017
        '   Purpose:    Uploads Completed Deliveries & Use Pallets
        '   Parameters: 
        '   Returns:    
        ' **********************************************************************************

        Dim dsData As DataSet
        ' Holds the local delivery id. The host id returned by InsertNewDelivery goes into the
        ' module-level lngDeliveryID instead.
        Dim intCurentDelivery As Integer
        Dim i As Integer
        Dim strSQL As String

        Dim blnResult As Boolean

        Dim WSPCS As IXRORIO.IXRORIOWebServices

        Try

            dsData = New DataSet

            'Get Web Services
            WSPCS = New IXRORIO.IXRORIOWebServices
            WSPCS.Url = strIXRORIOWebServicesURL

            'Error Flag
            blnError = False

            'Check For Existing Delivery To Post
            intCurentDelivery = GetCurrentDeliveryToUpload()

            'Loop Through Recordset And Process - One Delivery At A Time
            While intCurentDelivery > 0

                'Populated Delivery 
                lngDeliveryID = InsertNewDelivery(GetDeliveryRego(intCurentDelivery), intCurrentOperator, _
                                                   GetDeliveryCustomerID(intCurentDelivery), GetDeliveryNote(intCurentDelivery))

                'Upload Delivery Items Data
                strSQL = "SELECT * FROM Delivery WHERE (fldDeliveryID = " & intCurentDelivery & ")"
                ' The same Delivery rows also supply the header fields, which GetDeliveryRego and
                ' the related functions read from the first matching row.
                dsData = SQLCEReturnDataSet(strSQL)

                'Loop Through Transaction Items Recordset And Process - On Loading Transactions
                For i = 0 To dsData.Tables(0).Rows.Count - 1

                    ' ID numbers the items 1, 2, 3 in the order the rows were returned. For
                    ' example, host delivery 880 and a second row with kill 12345, no transaction,
                    ' qty 1, weight 145.5 and side L give VALUES (880,2,12345,NULL,1,145.5,'L').
                    strSQL = "INSERT INTO DELIVERYITEMS (fldDeliveryID,ID, fldKillNumber, fldTransactionID, fldProductDeliveryQty, fldDeliveryWeight, fldSide)" & _
                        " VALUES (" & lngDeliveryID & "," & (i + 1) & "," & _
                        dsData.Tables(0).Rows(i).Item("fldKillNumber") & "," & _
                        IIf(IsDBNull(dsData.Tables(0).Rows(i).Item("fldTransactionID")), "NULL", dsData.Tables(0).Rows(i).Item("fldTransactionID")) & "," & _
                        dsData.Tables(0).Rows(i).Item("fldProductDeliveryQty") & "," & _
                        dsData.Tables(0).Rows(i).Item("fldDeliveryWeight") & ",'" & _
                        SqlEscapeString(dsData.Tables(0).Rows(i).Item("fldSide")) & "')"

                    ' Each item is sent on its own call, followed by a short pause.
                    blnResult = WSPCS.ExecuteSQLStatement(strSQL)
                    ' On the first rejected item the sub returns at once. The remaining items are
                    ' not sent, the delivery is not marked as uploaded and the local table is
                    ' kept, while the host already holds the header and the earlier items.
                    If Not blnResult Then
                        blnError = True
                        Exit Sub
                    End If

                    ' Wait briefly so WS doesn't get spammed.
                    Call DelaymSeconds(10)
                Next i

                'Update Delivery Id
                UpdateDeliveryIDUploaded(intCurentDelivery)

                'Check For Existing Delivery To Post
                intCurentDelivery = GetCurrentDeliveryToUpload()

            End While

            'Clear Delivery Table If No Error
            If blnError = False Then Call SQLCEDeleteTableRecords("Delivery", strConnectionStringCE)

        Catch ex As Exception
            ' An exception skips the delete at the end of the Try, so the local Delivery rows
            ' stay.
            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' The id arrives as a String and CLng converts it, so "17" becomes 17 and non-numeric text
    ''' throws, which is caught and leaves "". The Delivery table holds one row per item, so the
    ''' rego is taken from the first row of that delivery.
    ''' </summary>
    Public Function GetDeliveryRego(ByVal intCurentDelivery As String) As String
        ' **********************************************************************************
        '   Function:   GetDeliveryRego()
        '   Date:       13/02/2007
        '   Purpose:    Get Delivery Rego Number
        '   Parameters: 
        '   Returns:    String - Rego Number
        ' **********************************************************************************

        Dim strMessage As String
        Dim dsData As DataSet

        GetDeliveryRego = ""

        Try

            GetDeliveryRego = ""

            'Create SQL Statement
            strMessage = "SELECT fldDeliveryTruckRegNo FROM Delivery WHERE (fldDeliveryID = " & CLng(intCurentDelivery) & ")"

            dsData = SQLCEReturnDataSet(strMessage)

            ' AndAlso stops before Rows(0) is touched when the delivery has no rows.
            If dsData.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsData.Tables(0).Rows(0).Item(0)) Then
                GetDeliveryRego = dsData.Tables(0).Rows(0).Item(0)
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Reads the customer in the same way as GetDeliveryRego and returns 0 when the delivery is
    ''' missing, the value is NULL or the query fails.
    ''' </summary>
    Public Function GetDeliveryCustomerID(ByVal intCurentDelivery As String) As Long
        ' **********************************************************************************
        '   Function:   GetDeliveryCustomerID()
        '   Date:       13/02/2007
        '   Purpose:    Get Delivery Customer ID 
        '   Parameters: 
        '   Returns:    Long - Customer ID
        ' **********************************************************************************

        Dim strMessage As String
        Dim dsData As DataSet

        GetDeliveryCustomerID = 0

        Try

            GetDeliveryCustomerID = 0

            'Create SQL Statement
            strMessage = "SELECT fldCustomerID FROM Delivery WHERE (fldDeliveryID = " & CLng(intCurentDelivery) & ")"

            dsData = SQLCEReturnDataSet(strMessage)

            If dsData.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsData.Tables(0).Rows(0).Item(0)) Then
                ' The Object value is converted to Long implicitly.
                GetDeliveryCustomerID = dsData.Tables(0).Rows(0).Item(0)
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Reads the note in the same way as GetDeliveryRego and returns "" when the delivery is
    ''' missing, the value is NULL or the query fails.
    ''' </summary>
    Public Function GetDeliveryNote(ByVal intCurentDelivery As String) As String
        ' **********************************************************************************
        '   Function:   GetDeliveryNote()
        '   Date:       13/02/2017
        '   Purpose:    Get Delivery Note
        '   Parameters: 
        '   Returns:    String - Delivery Note
        ' **********************************************************************************

        Dim strMessage As String
        Dim dsData As DataSet

        GetDeliveryNote = ""

        Try

            GetDeliveryNote = ""

            'Create SQL Statement
            strMessage = "SELECT fldDeliveryNote FROM Delivery WHERE (fldDeliveryID = " & CLng(intCurentDelivery) & ")"

            dsData = SQLCEReturnDataSet(strMessage)

            If dsData.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsData.Tables(0).Rows(0).Item(0)) Then
                GetDeliveryNote = dsData.Tables(0).Rows(0).Item(0)
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Pushes locally captured grading data to the host's KILL table. Only GradeData rows for which
    ''' CheckCarcassExists returns True produce an UPDATE and count toward a batch; the other rows
    ''' are skipped and kept. The kill numbers of rows that were sent are collected, and only those
    ''' rows are deleted locally, and only when no batch failed. For example, with a batch size of 2
    ''' and rows A, B, C, D where only B is unknown: C completes a batch holding A and C, D goes out
    ''' after the loop, and afterwards only B is left in GradeData.
    ''' </summary>
    Public Sub UploadMSAGradingOfflineWS()
        ' **********************************************************************************
        '   Function:   UploadMSAGradingOffline
        '   Date:       12/07/2010
        '   Purpose:    Uploads Grade Data 
        '   Parameters: 
        '   Returns:    
        ' **********************************************************************************

        Dim strMessage As String
        Dim daData As SqlCeDataAdapter
        Dim dsData As DataSet
        Dim intRecordCount As Integer
        Dim i As Long

        Dim intSubmitCount As Integer
        ' Holds the kill numbers in the form the DataRow returned them, so the delete parameter
        ' gets the same type as the column it was read from.
        Dim colUploadedKillNumbers As New List(Of Object)
        Dim WSPCS As IXRORIO.IXRORIOWebServices

        Try

            dsData = New DataSet

            'Get Web Services
            WSPCS = New IXRORIO.IXRORIOWebServices
            WSPCS.Url = strIXRORIOWebServicesURL

            'Error Flag
            blnError = False

            Dim connection As SqlCeConnection
            connection = New SqlCeConnection(strConnectionStringCE)
            connection.Open()

            'Open Connection To SQL CE Database 
            strMessage = "SELECT * FROM GradeData"
            daData = New SqlCeDataAdapter(strMessage, connection)
            daData.Fill(dsData)
            connection.Close()
            connection.Dispose()


            'Initialise Submit Count
            intSubmitCount = intSubmitSQLRecordCount

            'Initialise SQL String
            strMessage = ""

            'Loop Through Recordset And Process
            For i = 0 To dsData.Tables(0).Rows.Count - 1

                ' The existence check runs once per row, so a large GradeData table makes one
                ' extra lookup for each row.
                If CheckCarcassExists(dsData.Tables(0).Rows(CInt(i))("fldKillNumber")) = True Then
                    'Create SQL Statement
                    strMessage = strMessage & " UPDATE [KILL] " & _
                   "SET fldMSADNABarcode = '" & SqlEscapeString(dsData.Tables(0).Rows(CInt(i))("fldMSADNABarcode")) & "', " & _
                   "fldMSALoinTemp = " & dsData.Tables(0).Rows(CInt(i))("fldMSALoinTemp") & ", " & _
                   "fldMSAOSS = " & dsData.Tables(0).Rows(CInt(i))("fldMSAOSS") & ", " & _
                   "fldMSAEMA = " & dsData.Tables(0).Rows(CInt(i))("fldMSAEMA") & ", " & _
                   "fldMSAHumpHeight = " & dsData.Tables(0).Rows(CInt(i))("fldMSAHumpHeight") & ", " & _
                   "fldMSAMeatColour = '" & SqlEscapeString(dsData.Tables(0).Rows(CInt(i))("fldMSAMeatColour")) & "', " & _
                   "fldMSAFatColour = " & dsData.Tables(0).Rows(CInt(i))("fldMSAFatColour") & ", " & _
                   "fldMSAPHU = " & dsData.Tables(0).Rows(CInt(i))("fldMSAPHU") & ", " & _
                   "fldMSAAUSMB = " & dsData.Tables(0).Rows(CInt(i))("fldMSAAUSMB") & ", " & _
                   "fldMSAMB = " & dsData.Tables(0).Rows(CInt(i))("fldMSAMB") & ", " & _
                   "fldMSARibFat = " & dsData.Tables(0).Rows(CInt(i))("fldMSARibFat") & ", " & _
                   "fldMSARib = " & dsData.Tables(0).Rows(CInt(i))("fldMSARib") & ", " & _
                   "fldMSAGradeCode = " & dsData.Tables(0).Rows(CInt(i))("fldMSAGradeCode") & ", " & _
                   "fldMSAGrader = '" & SqlEscapeString(dsData.Tables(0).Rows(CInt(i))("fldMSAGrader")) & "' " & _
                 "WHERE (fldKillNumber = " & dsData.Tables(0).Rows(CInt(i))("fldKillNumber") & ")"
                    'Decrement Submit Counter
                    intSubmitCount = intSubmitCount - 1
                    ' The number is recorded when its statement is built, not when it is sent. Any
                    ' failed batch sets blnError, and then nothing is deleted at all.
                    colUploadedKillNumbers.Add(dsData.Tables(0).Rows(CInt(i))("fldKillNumber"))
                End If
                'Update Records If False & Reset Submit Counter
                If intSubmitCount = 0 Then
                    'Submit Updates To Host
                    If Not WSPCS.ExecuteSQLStatement(strMessage) Then blnError = True

                    'Allow Web Service To Complete
                    DelaymSeconds(intmSecWSDelay)

                    'Reset Submit Count
                    intSubmitCount = intSubmitSQLRecordCount

                    'Reset SQL Statement
                    strMessage = ""

                End If
            Next i
            'Submit Updates To Host
            If Not WSPCS.ExecuteSQLStatement(strMessage) And strMessage <> "" Then blnError = True

            'Allow Web Service To Complete
            DelaymSeconds(intmSecWSDelay)

            'Error Handler

            'Clear Grade Data Table 
            If blnError = False Then
                ' Only the rows sent are cleared; a carcass the server does not hold yet keeps its row.
                Using cnGradeData As New SqlCeConnection(strConnectionStringCE)
                    ' A new connection is needed here because the one used for reading was
                    ' disposed before the upload.
                    cnGradeData.Open()
                    For Each objKillNumber As Object In colUploadedKillNumbers
                        Using cmdDelete As New SqlCeCommand("DELETE FROM GradeData WHERE fldKillNumber = @fldKillNumber", cnGradeData)
                            ' AddWithValue infers the parameter type from the collected value.
                            cmdDelete.Parameters.AddWithValue("@fldKillNumber", objKillNumber)
                            cmdDelete.ExecuteNonQuery()
                        End Using
                    Next
                End Using
            End If


        Catch ex As Exception
            ' An exception skips the local delete, so every GradeData row is kept for the next
            ' run.
            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Asks the host to create a pallet with the given product code, count, weight and the current
    ''' operator, and returns the new pallet id. If anything throws, the result stays 0, which
    ''' UploadPalletWS treats as failure.
    ''' </summary>
    Public Function InsertNewPallet(ByVal strProductCode As String, ByVal sngCount As Single, _
                                ByVal sngWeight As Single) As Long
        ' **********************************************************************************
        '   Function:   InsertNewPallet()
        '   Date:       23/04/2007
        '   Purpose:    Insert New Pallet Number
        '   Parameters: String - Product Code
        '               Single - Count
        '               Single - Weight
        '   Returns:    Long - New Pallet
        ' **********************************************************************************

        Dim WSPCS As IXRORIO.IXRORIOWebServices

        Try

            'Get Web Services
            WSPCS = New IXRORIO.IXRORIOWebServices
            WSPCS.Url = strIXRORIOWebServicesURL

            InsertNewPallet = 0

            InsertNewPallet = WSPCS.InsertNewPallet(strProductCode, sngCount, sngWeight, intCurrentOperator)

            ' The pause runs after every successful creation, so each caller waits for it.
            DelaymSeconds(10)

        Catch ex As Exception
            'Error Handler
            blnError = True
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
        End Try

        Return InsertNewPallet

    End Function

End Module
