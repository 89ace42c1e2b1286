Imports RenveTec.mdlGeneralSQLCE
Imports System.Windows.Forms
Imports System.Data
Imports System.Environment
Imports Microsoft.VisualBasic
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Globalization
Partial Module mdlIXRORIOWinCETerminal

    ''' <summary>
    ''' Uploads local Batch rows as server BatchDetails rows dated today, with price and the three
    ''' fees set to 0. INSERTs are sent in batches of intSubmitSQLRecordCount. Each
    ''' ExecuteSQLStatement result is checked: a False return or an exception sets blnError, and the
    ''' local Batch table is cleared only when blnError stayed False. Columns are read by name, and
    ''' every number goes through FormatSQLNumber.
    ''' </summary>
    Public Sub UploadBatchesWS()

        Dim objWSDataAdapter As SqlServerCe.SqlCeDataAdapter
        Dim objWSDataSet As DataSet
        Dim objWSSQLConnection As SqlServerCe.SqlCeConnection
        Dim objIXRORIOWebService As IXRORIO.IXRORIOWebServices
        Dim strWSSQL As String
        Dim intSQLCount As Integer
        Dim lngCompID As Long

        Try

            objWSDataSet = New DataSet
            objIXRORIOWebService = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebService.Url = strIXRORIOWebServicesURL

            blnError = False
            objWSSQLConnection = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
            objWSSQLConnection.Open()

            strWSSQL = "SELECT * FROM Batch"
            objWSDataAdapter = New SqlServerCe.SqlCeDataAdapter(strWSSQL, objWSSQLConnection)
            objWSDataAdapter.Fill(objWSDataSet)
            objWSSQLConnection.Close()
            objWSSQLConnection.Dispose()

            intSQLCount = intSubmitSQLRecordCount
            strWSSQL = ""

            For lngCompID = 0 To objWSDataSet.Tables(0).Rows.Count - 1

                ' Format(Now(), "yyyy-MM-dd") with a zero time gives the device's current date at
                ' midnight, taken when the statement is built. The local fldSize value goes into
                ' fldSizeID.
                strWSSQL = strWSSQL & _
                    " INSERT INTO BatchDetails (fldBatchDetailsDate, fldKillNumber, fldSizeID," & _
                    "fldBatchDetailsWeight, fldBatchID, fldBatchDetailsPrice, " & _
                    "fldBatchDetailsKillFee, fldBatchDetailsBoningFee, fldBatchDetailsHideRabate) " & _
                    "VALUES(CONVERT(DATETIME, '" & Format(Now(), "yyyy-MM-dd") & " 00:00:00', 102)," & _
                    FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldKillNumber")) & "," & _
                    FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldSize")) & "," & _
                    FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldBatchWeight")) & "," & _
                    FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldBatchID")) & "," & _
                    "0," & _
                    "0," & _
                    "0," & _
                    "0)"

                intSQLCount = intSQLCount - 1

                ' Same counter scheme as the other batched uploads: send at zero, then reset.
                ' After a failed batch the loop keeps building and sending later batches, and the
                ' failure is remembered only in blnError.
                If intSQLCount = 0 Then
                    If objIXRORIOWebService.ExecuteSQLStatement(strWSSQL) = False Then blnError = True
                    ' Fixed delay of 10 here, instead of intmSecWSDelay.
                    DelaymSeconds(10)
                    intSQLCount = intSubmitSQLRecordCount
                    strWSSQL = ""
                End If

            Next

            ' The web call runs even for an empty remainder, because And evaluates both sides. An
            ' empty string cannot set blnError, though, so a call with nothing to send is not
            ' counted as a failure.
            If objIXRORIOWebService.ExecuteSQLStatement(strWSSQL) = False And strWSSQL <> "" Then blnError = True
            DelaymSeconds(10)

            If blnError = False Then
                SQLCEDeleteTableRecords("Batch", strConnectionStringCE)
            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Uploads local SubOperations rows to the server's SUBOPERATION table in batches, then clears
    ''' ScannedRecords and SubOperations and calls ProcessSubOperationsWS. ExecuteSQLStatement
    ''' results are not examined here. Only an exception sets blnError and skips the clearing and
    ''' processing step.
    ''' </summary>
    Public Sub UploadSubOperationWS()

        Dim objWSDataAdapter As SqlServerCe.SqlCeDataAdapter
        Dim objWSDataSet As DataSet
        Dim objWSSQLConnection As SqlServerCe.SqlCeConnection
        Dim objIXRORIOWebService As IXRORIO.IXRORIOWebServices
        Dim strWSSQL As String
        Dim intSQLCount As Integer
        Dim lngCompID As Long

        Try

            objWSDataSet = New DataSet
            objIXRORIOWebService = New IXRORIO.IXRORIOWebServices
            objIXRORIOWebService.Url = strIXRORIOWebServicesURL

            blnError = False
            objWSSQLConnection = New SqlServerCe.SqlCeConnection(strConnectionStringCE)
            objWSSQLConnection.Open()

            strWSSQL = "SELECT * FROM SubOperations"
            objWSDataAdapter = New SqlServerCe.SqlCeDataAdapter(strWSSQL, objWSSQLConnection)
            objWSDataAdapter.Fill(objWSDataSet)
            objWSSQLConnection.Close()
            objWSSQLConnection.Dispose()

            intSQLCount = intSubmitSQLRecordCount
            strWSSQL = ""

            For lngCompID = 0 To objWSDataSet.Tables(0).Rows.Count - 1

                ' All six values, including the EAN barcode, go through FormatSQLNumber, so each
                ' must be a number or numeric text. A DBNull throws and stops the loop: batches
                ' already sent stay on the server and the local tables are kept.
                strWSSQL = strWSSQL & " INSERT INTO SUBOPERATION (fldSubOperationWeight, fldSubOperationCount, fldOperatorCode, fldProductTypeID, fldSubOperationTransactionID, fldSubOperationProductEAN) " & _
                "VALUES(" & FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldWeight")) & "," & FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldQuantity")) & "," & FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldOperatorCode")) & "," & FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldProductTypeID")) & "," & FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldTransactionID")) & "," & FormatSQLNumber(objWSDataSet.Tables(0).Rows(lngCompID).Item("fldProductEANBarcode")) & ")"

                intSQLCount = intSQLCount - 1

                If intSQLCount = 0 Then
                    objIXRORIOWebService.ExecuteSQLStatement(strWSSQL)
                    DelaymSeconds(10)
                    intSQLCount = intSubmitSQLRecordCount
                    strWSSQL = ""
                End If

            Next

            objIXRORIOWebService.ExecuteSQLStatement(strWSSQL)
            DelaymSeconds(10)

            blnError = False

            If blnError = False Then
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                SQLCEDeleteTableRecords("SubOperations", strConnectionStringCE)
                ' ProcessSubOperationsWS runs only after both local tables have been emptied.
                ProcessSubOperationsWS()
            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Records a goods-received delivery. A dialog collects order number, supplier and note into
    ''' module-level strings, InsertNewGoodsReceived creates a header, and one detail row per
    ''' product and type is sent from the local GoodsReceived scans. Local ScannedRecords and
    ''' GoodsReceived are cleared and ProcessGoodsReceivedWS runs only if every detail insert
    ''' returned True and nothing threw.
    ''' </summary>
    Public Sub UploadGoodsReceivedWS()

        Dim strWSSQL As String
        Dim frmGoodsReceivedOrderUpload As frmGoodsReceivedOrder
        Dim IXRORIOWebService As IXRORIO.IXRORIOWebServices
        Dim intCompID As Integer
        Dim objRSOrderControls As DataSet
        Dim blnresulting As Boolean

        Try

            objRSOrderControls = New DataSet
            IXRORIOWebService = New IXRORIO.IXRORIOWebServices
            IXRORIOWebService.Url = strIXRORIOWebServicesURL
            frmGoodsReceivedOrderUpload = New frmGoodsReceivedOrder
            frmGoodsReceivedOrderUpload.ShowDialog()

            ' The upload is cancelled only when all three fields are empty. Any one filled in lets
            ' it proceed with the others blank.
            If strGoodsReceivedNote = "" And _
                strGoodsReceivedOrderNo = "" And _
                strGoodsReceivedSupplier = "" Then
                MsgBox("Upload Cancelled, No Supplier Order Data.", MsgBoxStyle.Information, "Upload Cancelled")
                Exit Sub
            End If

            blnError = False

            ' The new header ID goes into the module-level lngGoodsReceivedID and becomes the
            ' parent key of every detail row below, so the header is created before any detail is
            ' sent.
            lngGoodsReceivedID = _
                InsertNewGoodsReceived(strGoodsReceivedOrderNo, _
                strGoodsReceivedSupplier, _
                strGoodsReceivedNote, _
                intCurrentOperator)

            ' Scans are totalled locally per EAN barcode and product type. Example: two scans of
            ' one barcode and type, with weights 2.5 and 3.0 and quantity 1 each, become a single
            ' detail with weight 5.5 and quantity 2.
            strWSSQL = "SELECT fldProductEANBarcode, fldProductType, SUM(fldWeight) AS TotalWeight, SUM(fldQty) AS TotalQTY FROM GoodsReceived GROUP BY fldProductEANBarcode, fldProductType"
            objRSOrderControls = SQLCEReturnDataSet(strWSSQL)

            For intCompID = 0 To objRSOrderControls.Tables(0).Rows.Count - 1

                ' GetProductCodeByEANBarcode turns the barcode into the product code, which is
                ' inserted as quoted text.
                strWSSQL = "INSERT INTO GoodsReceivedDetails (fldGoodsReceivedID, fldProductCode, fldGoodsReceivedType, fldGoodsReceivedQty, fldGoodsReceivedWeight) " & _
                "VALUES (" & lngGoodsReceivedID & "," & _
                "'" & Replace(CStr(GetProductCodeByEANBarcode(objRSOrderControls.Tables(0).Rows(intCompID).Item("fldProductEANBarcode"))), "'", "''") & "',"
                strWSSQL = strWSSQL & "'" & Replace(objRSOrderControls.Tables(0).Rows(intCompID).Item("fldProductType").ToString, "'", "''") & "'," & _
                FormatSQLNumber(objRSOrderControls.Tables(0).Rows(intCompID).Item("TotalQTY")) & "," & _
                FormatSQLNumber(objRSOrderControls.Tables(0).Rows(intCompID).Item("TotalWeight")) & ")"

                ' Each detail is its own web call. A False result marks blnError, but later
                ' details are still sent.
                blnresulting = IXRORIOWebService.ExecuteSQLStatement(strWSSQL)
                If blnresulting = False Then blnError = True
                DelaymSeconds(10)

            Next

            If blnError = False Then
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                SQLCEDeleteTableRecords("GoodsReceived", strConnectionStringCE)
                ProcessGoodsReceivedWS()
            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether every local GoodsDespatched row has fldPicked equal to fldQty. An empty
    ''' table gives True. An exception gives False, since the result is set to False before any
    ''' work. The function also resets the shared blnError to False.
    ''' </summary>
    Public Function CheckGoodsDespatchedComplete() As Boolean

        Dim strWSSQL As String
        Dim objRSGoodsDespatchedComplete As DataSet
        Dim intGoodsCount As Integer
        Dim blnComplete As Boolean

        Try
            objRSGoodsDespatchedComplete = New DataSet
            CheckGoodsDespatchedComplete = False
            blnComplete = True
            blnError = False

            strWSSQL = "SELECT * FROM GoodsDespatched"

            objRSGoodsDespatchedComplete = mdlGeneralSQLCE.SQLCEReturnDataSet(strWSSQL)

            For intGoodsCount = 0 To objRSGoodsDespatchedComplete.Tables(0).Rows.Count - 1

                ' The comparison uses late binding on the column values. One mismatch decides the
                ' result, though the loop still visits the remaining rows.
                If objRSGoodsDespatchedComplete.Tables(0).Rows(intGoodsCount).Item("fldQty") <> _
                objRSGoodsDespatchedComplete.Tables(0).Rows(intGoodsCount).Item("fldPicked") Then
                    blnComplete = False
                End If

            Next

            CheckGoodsDespatchedComplete = blnComplete

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Returns the server's OrderPickup value for the order, read through GetDataSetSMS. A missing
    ''' order gives False. So does any exception, including a DBNull OrderPickup that cannot become
    ''' a Boolean.
    ''' </summary>
    Public Function CheckSMSOrderAvailable(ByVal lngOrderID As Long) As Boolean

        Dim strWSSQL As String
        Dim objRSOrderCheck As DataSet
        Dim IXRORIOWebService As IXRORIO.IXRORIOWebServices

        Try
            IXRORIOWebService = New IXRORIO.IXRORIOWebServices
            CheckSMSOrderAvailable = False

            IXRORIOWebService.Url = strIXRORIOWebServicesURL

            strWSSQL = "SELECT OrderPickup FROM Orders WHERE (OrderID = " & lngOrderID & ")"
            objRSOrderCheck = IXRORIOWebService.GetDataSetSMS(strWSSQL)
            DelaymSeconds(10)

            If objRSOrderCheck.Tables(0).Rows.Count > 0 Then
                CheckSMSOrderAvailable = objRSOrderCheck.Tables(0).Rows(0).Item("OrderPickup")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Sends the picking results for the selected order (lngSelectedOrderID, strSelectedCustomer
    ''' and strSelectedNote, set elsewhere) from the local GoodsDespatched table. For each row it
    ''' updates the order line through ExecuteSQLStatementSMS and adds a detail under a new despatch
    ''' header through ExecuteSQLStatement. It then closes or half-packages the order, clears the
    ''' local tables and calls ProcessGoodsDespatchedWS. Per-statement results are not checked, so
    ''' only an exception prevents the final step.
    ''' </summary>
    Public Sub UploadGoodsDespatchedWS()

        Dim strWsSQL As String
        Dim objRSGoodsDespatched As DataSet
        Dim intCompID As Integer
        Dim lngGoodsDespatchedID As Long
        Dim blnresulting As Boolean
        Dim IXRORIOWebService As IXRORIO.IXRORIOWebServices

        Try

            objRSGoodsDespatched = New DataSet
            IXRORIOWebService = New IXRORIO.IXRORIOWebServices
            IXRORIOWebService.Url = strIXRORIOWebServicesURL

            blnError = False

            strWsSQL = "SELECT * FROM GoodsDespatched"

            objRSGoodsDespatched = mdlGeneralSQLCE.SQLCEReturnDataSet(strWsSQL)
            DelaymSeconds(10)

            ' With no local rows, no despatch header is created, but the order-status step below
            ' still runs.
            If objRSGoodsDespatched.Tables(0).Rows.Count > 0 Then

                lngGoodsDespatchedID = _
                    InsertNewGoodsDespatch(lngSelectedOrderID.ToString, _
                    strSelectedCustomer, _
                    strSelectedNote, intCurrentOperator)

                For intCompID = 0 To objRSGoodsDespatched.Tables(0).Rows.Count - 1

                    strWsSQL = ""
                    ' A line gets a status update only if there is something to record:
                    ' weight-based products need fldWeight above 0, and others need fldQty above
                    ' 0. Otherwise strWsSQL stays empty and the update is skipped.
                    If objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductWeightBase") = True Then
                        If objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldWeight") > 0 Then
                            ' Picked and ordered amounts are compared as Single. Example: a
                            ' quantity of 5 with 3 picked writes OrderItemQuantity 3 and
                            ' ProductPick 0, leaving the line open, while 5 of 5 writes
                            ' ProductPick 1.
                            If CSng(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldPicked")) = _
                            CSng(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldQty")) Then
                                strWsSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldWeight")) & "," & _
                                "OrderItemQuantity = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldPicked")) & "," & _
                                "OrderItemNote = '" & _
                                Replace(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldOrderItemNote").ToString, "'", "''") & "'," & _
                                "ProductPick = 1 " & _
                                "WHERE (OrderID = " & lngSelectedOrderID & " AND ProductID = " & _
                                FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductSMSID")) & ")"
                            Else
                                strWsSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldWeight")) & "," & _
                                "OrderItemQuantity = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldPicked")) & "," & _
                                "OrderItemNote = '" & _
                                Replace(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldOrderItemNote").ToString, "'", "''") & "'," & _
                                "ProductPick = 0 " & _
                                "WHERE (OrderID = " & lngSelectedOrderID & " AND ProductID = " & _
                                FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductSMSID")) & ")"
                            End If
                        End If
                    Else
                        If objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldQty") > 0 Then
                            If CSng(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldPicked")) = _
                            CSng(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldQty")) Then
                                strWsSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldWeight")) & "," & _
                                "OrderItemQuantity = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldPicked")) & "," & _
                                "OrderItemNote = '" & _
                                Replace(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldOrderItemNote").ToString, "'", "''") & "'," & _
                                "ProductPick = 1 " & _
                                "WHERE (OrderID = " & lngSelectedOrderID & " AND ProductID = " & _
                                FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductSMSID")) & ")"
                            Else
                                strWsSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldWeight")) & "," & _
                                "OrderItemQuantity = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldPicked")) & "," & _
                                "OrderItemNote = '" & _
                                Replace(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldOrderItemNote").ToString, "'", "''") & "'," & _
                                "ProductPick = 0 " & _
                                "WHERE (OrderID = " & lngSelectedOrderID & " AND ProductID = " & _
                                FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductSMSID")) & ")"
                            End If
                        End If
                    End If

                    If strWsSQL <> "" Then
                        blnresulting = IXRORIOWebService.ExecuteSQLStatementSMS(strWsSQL)
                        DelaymSeconds(10)
                    End If

                    ' When a replace barcode is present, the line's ProductID is switched to the
                    ' SMS product ID of the scanned fldProductEANBarcode, and the note records the
                    ' barcode it replaced. This runs after the status update because both
                    ' statements match on the original fldProductSMSID. A lookup result of 0 or
                    ' less leaves the line unchanged.
                    If Not IsDBNull(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductReplaceEANBarcode")) Then
                        Dim lngSMSProductID As Long = GetSMSProductIDWS(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductEANBarcode"))
                        If lngSMSProductID > 0 Then
                            strWsSQL = "UPDATE OrdersDetails SET ProductID = " & _
                            FormatSQLNumber(lngSMSProductID) & ", " & _
                            "OrderItemNote = '" & _
                            Replace(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldOrderItemNote").ToString, "'", "''") & " replaced from " & _
                            Replace(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductReplaceEANBarcode").ToString, "'", "''") & "'," & _
                            "ItemQuantity = " & FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldQty")) & " " & _
                            "WHERE (OrderID = " & lngSelectedOrderID & " AND ProductID = " & _
                            FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductSMSID")) & ")"

                            blnresulting = IXRORIOWebService.ExecuteSQLStatementSMS(strWsSQL)
                            DelaymSeconds(10)
                        End If
                    End If

                    ' A note containing "Product UnAvailable", in any letter case, marks the line
                    ' picked.
                    If InStr(UCase(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldOrderItemNote").ToString), UCase("Product UnAvailable")) > 0 Then

                        strWsSQL = "UPDATE OrdersDetails SET ProductPick = 1 WHERE " & _
                        "(OrderID = " & lngSelectedOrderID & " AND ProductID = " & _
                        FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductSMSID")) & ")"

                        blnresulting = IXRORIOWebService.ExecuteSQLStatementSMS(strWsSQL)
                        DelaymSeconds(10)

                    End If

                    ' The despatch detail uses fldCurQty and fldCurWeight rather than the picked
                    ' amounts used in the order line update. It goes through ExecuteSQLStatement,
                    ' not the SMS variant.
                    strWsSQL = "INSERT INTO GoodsDespatchedDetails (fldGoodsDespatchedID,fldProductCode, fldGoodsDespatchedType, fldGoodsDespatchedQty, fldGoodsDespatchedWeight) " & _
                    "VALUES (" & lngGoodsDespatchedID & "," & _
                    "'" & Replace(CStr(GetProductCodeByEANBarcode(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductEANBarcode"))), "'", "''") & "',"
                    strWsSQL = strWsSQL & "'" & Replace(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldProductType").ToString, "'", "''") & "'," & _
                    FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldCurQty")) & "," & _
                    FormatSQLNumber(objRSGoodsDespatched.Tables(0).Rows(intCompID).Item("fldCurWeight")) & ")"

                    blnresulting = IXRORIOWebService.ExecuteSQLStatement(strWsSQL)
                    DelaymSeconds(10)

                Next

            End If

            If blnError = False Then

                ' CheckGoodsDespatchedComplete reads the local GoodsDespatched table, so it must
                ' run before that table is cleared below.
                If CheckGoodsDespatchedComplete() = True Then
                    strWsSQL = "UPDATE Orders SET OrderInactive = 1, OrderReady = 1, OrderHalfPackaged = 0 WHERE (OrderID = " & lngSelectedOrderID & ")"
                    blnresulting = IXRORIOWebService.ExecuteSQLStatementSMS(strWsSQL)
                Else

                    ' When some lines are incomplete, the operator decides. Yes closes the order
                    ' and marks every line picked; No keeps the order active and flags it
                    ' half-packaged.
                    If MsgBox("Is the Order Picking Completed ?", _
                        MsgBoxStyle.YesNo, "Order Complete Check") = MsgBoxResult.Yes Then

                        strWsSQL = "UPDATE Orders SET OrderInactive = 1, OrderReady = 1, OrderHalfPackaged = 0 WHERE (OrderID = " & lngSelectedOrderID & ")"
                        blnresulting = IXRORIOWebService.ExecuteSQLStatementSMS(strWsSQL)

                        strWsSQL = "UPDATE OrdersDetails SET ProductPick = 1 WHERE (OrderID = " & lngSelectedOrderID & ")"
                        blnresulting = IXRORIOWebService.ExecuteSQLStatementSMS(strWsSQL)

                    Else
                        strWsSQL = "UPDATE Orders SET OrderInactive = 0, OrderHalfPackaged = 1 WHERE (OrderID = " & lngSelectedOrderID & ")"
                        blnresulting = IXRORIOWebService.ExecuteSQLStatementSMS(strWsSQL)
                    End If

                End If

                DelaymSeconds(10)

                ' Local scans and despatch rows are cleared only after the order status has been
                ' sent; ProcessGoodsDespatchedWS runs after that.
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                SQLCEDeleteTableRecords("GoodsDespatched", strConnectionStringCE)
                ProcessGoodsDespatchedWS()

            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Converts a number or numeric text to a decimal and back with the invariant culture, so the
    ''' SQL always gets a dot separator whatever the device locale. Example: the string "12.50"
    ''' becomes "12.50", and the Single 3.5 becomes "3.5". Nothing gives "0", while DBNull or
    ''' non-numeric text throws, and the calling upload reports that through its Catch.
    ''' </summary>
    Private Function FormatSQLNumber(ByVal objValue As Object) As String
        Return Convert.ToDecimal(objValue, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

End Module
