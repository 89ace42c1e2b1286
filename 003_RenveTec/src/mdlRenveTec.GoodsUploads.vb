Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports RenveTec.clsGoodsDespatchOpenGL
Imports RenveTec.clsGoodsReceivedOpenGL
Imports RenveTec.clsSubOperationOpenGL
Imports RenveTec.clsGeneral
Imports RenveTec.WSSalesMobile
Imports System.Math
Imports RenveTec.InventoryMobileWS
Partial Module mdlRenveTec

  ''' <summary>
  ''' Sends locally scanned data from the SQL Server CE store to remote databases through the
  ''' IXRORIO web service, then clears the local tables and calls the matching Process...WS routine
  ''' only when nothing failed. Each upload resets the shared blnError flag at its start and sets it
  ''' on a failed call or an exception; that flag decides whether local rows are deleted. The
  ''' goods-despatched upload also updates the selected order on the SMS side and always unlocks it
  ''' in its Finally block. The Check... and Get... functions read order status, product IDs and the
  ''' highest pallet ID for these uploads.
  ''' </summary>
  Public Sub UploadSubOperationWS()
    Try
      Dim objCMD As SqlCeDataAdapter
      Dim objTmpDataSet As DataSet = New DataSet
      Dim objIXRORIO As New IXRORIO.IXRORIOWebServices
      objIXRORIO.Url = strIXRORIOWebServicesURL
      ' The flag is module-level, so callers read it after the sub returns; any failed batch below
      ' sets it and blocks the local clean-up.
      blnError = False
      Dim lngTmpCounter As Long
      Dim objConnection As SqlCeConnection
      Dim strSQL As String
      Dim intSQLSubmitStatments As Integer
      ' The whole SubOperations table is read into memory and the connection closed before any
      ' remote call, so the loop works on that snapshot.
      objConnection = New SqlCeConnection(strConnectionStringCE)
      objConnection.Open()
      strSQL = "SELECT * FROM SubOperations"
      objCMD = New SqlCeDataAdapter(strSQL, objConnection)
      objCMD.Fill(objTmpDataSet)
      objConnection.Close()
      objConnection.Dispose()
      ' Statements are joined into one string and sent every intSubmitSQLRecordCount rows; with a
      ' count of 3 and 7 rows, batches of 3 and 3 go out in the loop and the last 1 goes out after
      ' it.
      intSQLSubmitStatments = intSubmitSQLRecordCount
      strSQL = ""

      For lngTmpCounter = 0 To objTmpDataSet.Tables(0).Rows.Count - 1

        ' Every value is placed unquoted through CStr, so each column ends up as a bare literal;
        ' the leading space keeps joined statements apart.
        strSQL = strSQL + " INSERT INTO SUBOPERATION (fldSubOperationWeight, " + _
          "fldSubOperationCount, fldOperatorCode, fldProductTypeID, fldSubOperationTransactionID, " + _
          "fldSubOperationProductEAN) " + _
          "VALUES(" + CStr(objTmpDataSet.Tables(0).Rows(lngTmpCounter).Item("fldWeight")) + _
          "," + CStr(objTmpDataSet.Tables(0).Rows(lngTmpCounter).Item("fldQuantity")) + _
          "," + CStr(objTmpDataSet.Tables(0).Rows(lngTmpCounter).Item("fldOperatorCode")) + _
          "," + CStr(objTmpDataSet.Tables(0).Rows(lngTmpCounter).Item("fldProductTypeID")) + _
          "," + CStr(objTmpDataSet.Tables(0).Rows(lngTmpCounter).Item("fldTransactionID")) + _
          "," + CStr(objTmpDataSet.Tables(0).Rows(lngTmpCounter).Item("fldProductEANBarcode")) + ")"

        ' The counter reaching zero marks a full batch, which is sent and then reset with an empty
        ' string.
        intSQLSubmitStatments = intSQLSubmitStatments - 1
        If intSQLSubmitStatments = 0 Then
          If Not objIXRORIO.ExecuteSQLStatement(strSQL) Then blnError = True
          DelaymSeconds(10)
          intSQLSubmitStatments = intSubmitSQLRecordCount
          strSQL = ""
        End If
      Next
      ' VB's And evaluates both sides, so the call is made even for an empty remainder, but a
      ' failure counts only when the remainder held statements.
      If Not objIXRORIO.ExecuteSQLStatement(strSQL) And strSQL <> "" Then blnError = True
      DelaymSeconds(10)
      ' On any failure the local ScannedRecords and SubOperations rows stay in place.
      If blnError = False Then
        SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
        SQLCEDeleteTableRecords("SubOperations", strConnectionStringCE)
        ProcessSubOperationsWS()
      End If
    Catch excError As Exception
      ' Exceptions also set blnError so callers see the upload as failed; the message box is
      ' skipped when the message is empty.
      blnError = True
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
    End Try
  End Sub
  ''' <summary>
  ''' Shows the order dialog, then reads the module-level strGoodsReceived values that it leaves
  ''' behind to build a header and one detail row per product.
  ''' </summary>
  Public Sub UploadGoodsReceivedWS()
    Try
      Dim objTmpDataSet As DataSet = New DataSet
      Dim objIXRORIO As New IXRORIO.IXRORIOWebServices
      Dim blnTransactionStatus As Boolean
      Dim intCounter As Integer
      Dim strSQL As String

      objIXRORIO.Url = strIXRORIOWebServicesURL
      Dim objfrmGoodsReceivedOrder As New frmGoodsReceivedOrder
      objfrmGoodsReceivedOrder.ShowDialog()
      ' The upload stops only when all three values are empty; any one filled in lets it continue.
      If strGoodsReceivedNote = "" And strGoodsReceivedOrderNo = "" And _
        strGoodsReceivedSupplier = "" Then
        MsgBox("Upload Cancelled, No Supplier Order Data.", MsgBoxStyle.Information, "Upload Cancelled")
        Exit Sub
      End If
      blnError = False
      ' The header is created first because its ID keys every detail row inserted below.
      lngGoodsReceivedID = InsertNewGoodsReceived(strGoodsReceivedOrderNo, _
      strGoodsReceivedSupplier, strGoodsReceivedNote, intCurrentOperator)
      ' Grouping merges repeated scans: two scans of one barcode and type weighing 1.5 and 2.0
      ' give a single row with TotalWeight 3.5.
      strSQL = "SELECT fldProductEANBarcode, fldProductType, SUM(fldWeight) AS TotalWeight, SUM(fldQty) AS TotalQTY FROM GoodsReceived GROUP BY fldProductEANBarcode, fldProductType"
      objTmpDataSet = SQLCEReturnDataSet(strSQL)
      For intCounter = 0 To objTmpDataSet.Tables(0).Rows.Count - 1
        ' The product code comes from the barcode lookup; text values are escaped and quoted,
        ' while the totals are placed unquoted.
        strSQL = "INSERT INTO GoodsReceivedDetails (fldGoodsReceivedID, " + _
          "fldProductCode, fldGoodsReceivedType, fldGoodsReceivedQty, " + _
          "fldGoodsReceivedWeight) " + _
          "VALUES (" + CStr(lngGoodsReceivedID) + ",'" + SqlEscapeString(GetProductCodeByEANBarcode(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductEANBarcode"))) + "','" + SqlEscapeString(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductType")) + "'," & objTmpDataSet.Tables(0).Rows(intCounter).Item("TotalQTY") & "," & objTmpDataSet.Tables(0).Rows(intCounter).Item("TotalWeight") & ")"
        ' Rows are sent one at a time here; a failed row sets blnError but the loop carries on
        ' with the rest.
        blnTransactionStatus = objIXRORIO.ExecuteSQLStatement(strSQL)
        If Not blnTransactionStatus Then blnError = True
        DelaymSeconds(10)
      Next
      If blnError = False Then
        SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
        SQLCEDeleteTableRecords("GoodsReceived", strConnectionStringCE)
        ProcessGoodsReceivedWS()
      End If
    Catch excError As Exception
      blnError = True
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
    End Try
  End Sub

  ''' <summary>
  ''' Returns True only when every local despatched row has fldQty equal to fldPicked, and also True
  ''' for an empty table; an exception leaves the False set at the start.
  ''' </summary>
  Public Function CheckGoodsDespatchedComplete() As Boolean
    Try
      Dim objTmpDataSet As New DataSet
      CheckGoodsDespatchedComplete = False
      Dim blnIsComplete As Boolean = True
      blnError = False
      Dim strSQL As String
      Dim lngConuter As Integer
      strSQL = "SELECT * FROM GoodsDespatched"
      objTmpDataSet = SQLCEReturnDataSet(strSQL)
      For lngConuter = 0 To objTmpDataSet.Tables(0).Rows.Count - 1
        ' One mismatched row is enough to mark the despatch incomplete; the loop still runs to the
        ' end.
        If objTmpDataSet.Tables(0).Rows(lngConuter).Item("fldQty") <> objTmpDataSet.Tables(0).Rows(lngConuter).Item("fldPicked") Then
          blnIsComplete = False
        End If
      Next
      CheckGoodsDespatchedComplete = blnIsComplete
    Catch excError As Exception
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
    End Try
  End Function
  ''' <summary>
  ''' Returns the order's OrderPickup value from the SMS database, or False when the order is not
  ''' found or the query throws.
  ''' </summary>
  Public Function CheckSMSOrderAvailable(ByVal lngOrderID As Long) As Boolean
    Try
      CheckSMSOrderAvailable = False
      Dim strSQL As String = "SELECT OrderPickup FROM Orders WHERE (OrderID = " + CStr(lngOrderID) + ")"
      Dim objTmpDataSet As DataSet = clsSQLServer.GetDataSetSMS_SQL(strSQL)
      DelaymSeconds(10)
      If objTmpDataSet.Tables(0).Rows.Count > 0 Then
        CheckSMSOrderAvailable = objTmpDataSet.Tables(0).Rows(0).Item("OrderPickup")
      End If

    Catch excError As Exception
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
    End Try
  End Function

  ''' <summary>
  ''' Treats an order as locked only when OrderLocked is set and its lock time is not yet past.
  ''' </summary>
  Public Function CheckSMSOrderLocked(ByVal lngOrderID As Long) As Boolean
    Try
      CheckSMSOrderLocked = False
      Dim strSQL As String = "SELECT  OrderID, OrderLocked, OrderLockDateTime FROM Orders WHERE (OrderID = " + CStr(lngOrderID) + ")"
      Dim objTmpDataSet As DataSet = clsSQLServer.GetDataSetSMS_SQL(strSQL)
      DelaymSeconds(10)
      If objTmpDataSet.Tables(0).Rows.Count > 0 Then
        CheckSMSOrderLocked = objTmpDataSet.Tables(0).Rows(0).Item("OrderLocked")
        If CheckSMSOrderLocked Then
          ' A lock stamped 09:00 checked at 09:30 is reported as unlocked.
          If objTmpDataSet.Tables(0).Rows(0).Item("OrderLockDateTime") < Now Then
            CheckSMSOrderLocked = False
          End If
        End If
      End If

    Catch excError As Exception
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
    End Try
  End Function


  ''' <summary>
  ''' For each local despatched row this updates the SMS order line, applies any product replacement
  ''' and unavailability note, and records a despatch detail; then it settles the order's completion
  ''' state.
  ''' </summary>
  Public Sub UploadGoodsDespatchedWS()
    Dim objTmpDataSet As DataSet, intCounter As Integer, lngGoodsDespatchID As Long, lngSMSProductID As Long
    Dim objIXRORIO As IXRORIO.IXRORIOWebServices
    Dim blnTransactionStatus As Boolean
    Dim strSQL As String
    Try
      objTmpDataSet = New DataSet
      objIXRORIO = New IXRORIO.IXRORIOWebServices
      objIXRORIO.Url = strIXRORIOWebServicesURL
      blnError = False
      strSQL = "SELECT * FROM GoodsDespatched"
      objTmpDataSet = SQLCEReturnDataSet(strSQL)
      DelaymSeconds(10)
      ' With no rows no header is created, but since CheckGoodsDespatchedComplete returns True for
      ' an empty table, the order is still marked inactive below.
      If objTmpDataSet.Tables(0).Rows.Count > 0 Then

        lngGoodsDespatchID = InsertNewGoodsDespatch(lngSelectedOrderID.ToString, _
          strSelectedCustomer, strSelectedNote, intCurrentOperator)
        For intCounter = 0 To objTmpDataSet.Tables(0).Rows.Count - 1
          strSQL = ""
          ' Weight-based products need a positive weight and the others a positive quantity;
          ' otherwise strSQL stays empty and no line update is sent.
          If objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductWeightBase") = True Then
            If objTmpDataSet.Tables(0).Rows(intCounter).Item("fldWeight") > 0 Then
              ' Picked and ordered amounts are compared as Single, so 2 and 2.0 match and give
              ' ProductPick = 1; any difference gives 0.
              If CType(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldPicked"), Single) = CType(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldQty"), Single) Then
                strSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldWeight") & "," & _
                        "OrderItemQuantity = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldPicked") & "," & _
                        "OrderItemNote = '" & SqlEscapeString(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldOrderItemNote")) & "'," & _
                        "ProductPick = 1 " & _
                        "WHERE (OrderID = " & lngSelectedOrderID & _
                        " AND ProductID = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductSMSID") & ")"
              Else
                strSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldWeight") & "," & _
                        "OrderItemQuantity = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldPicked") & "," & _
                        "OrderItemNote = '" & SqlEscapeString(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldOrderItemNote")) & "'," & _
                        "ProductPick = 0 " & _
                        "WHERE (OrderID = " & lngSelectedOrderID & _
                        " AND ProductID = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductSMSID") & ")"

              End If
            End If
          Else
            If objTmpDataSet.Tables(0).Rows(intCounter).Item("fldQty") > 0 Then
              If CType(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldPicked"), Single) = CType(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldQty"), Single) Then
                strSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldWeight") & "," & _
                        "OrderItemQuantity = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldPicked") & "," & _
                        "OrderItemNote = '" & SqlEscapeString(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldOrderItemNote")) & "'," & _
                        "ProductPick = 1 " & _
                        "WHERE (OrderID = " & lngSelectedOrderID & _
                        " AND ProductID = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductSMSID") & ")"
              Else
                strSQL = "UPDATE OrdersDetails SET OrderItemWeight = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldWeight") & "," & _
                        "OrderItemQuantity = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldPicked") & "," & _
                        "OrderItemNote = '" & SqlEscapeString(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldOrderItemNote")) & "'," & _
                        "ProductPick = 0 " & _
                        "WHERE (OrderID = " & lngSelectedOrderID & _
                        " AND ProductID = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductSMSID") & ")"

              End If
            End If
          End If
          ' The SMS results are stored in blnTransactionStatus but do not set blnError, so only an
          ' exception prevents the clean-up further down.
          If strSQL <> "" Then blnTransactionStatus = objIXRORIO.ExecuteSQLStatementSMS(strSQL)
          DelaymSeconds(10)
          ' When a replacement barcode was recorded, the row's fldProductEANBarcode is looked up
          ' in SMS Product; a found ID switches the line's ProductID and the note records the
          ' replaced barcode.
          If Not IsDBNull(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductReplaceEANBarcode")) Then
            lngSMSProductID = GetSMSProductIDWS(CLng(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductEANBarcode")))
            If lngSMSProductID > 0 Then
              strSQL = "UPDATE OrdersDetails SET ProductID = " + CStr(lngSMSProductID) + ", " + _
              "OrderItemNote = '" + _
              SqlEscapeString("'" & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldOrderItemNote") & "' replaced from " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductReplaceEANBarcode")) + _
              "'," + _
              "ItemQuantity = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldQty") & " " & _
              "WHERE (OrderID = " & lngSelectedOrderID & _
              " AND ProductID = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductSMSID") & ")"
              blnTransactionStatus = objIXRORIO.ExecuteSQLStatementSMS(strSQL)
              DelaymSeconds(10)
            End If
          End If
          ' A note containing "Product UnAvailable", in any letter case, marks the line picked
          ' whatever the quantities.
          If InStr(UCase(CStr(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldOrderItemNote"))), UCase("Product UnAvailable")) > 0 Then
            strSQL = "UPDATE OrdersDetails SET ProductPick = 1 WHERE (OrderID = " + CStr(lngSelectedOrderID) + _
             " AND ProductID = " & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductSMSID") & ")"
            blnTransactionStatus = objIXRORIO.ExecuteSQLStatementSMS(strSQL)
            DelaymSeconds(10)
          End If
          ' Every row also writes a despatch detail, using fldCurQty and fldCurWeight rather than
          ' the picked values.
          strSQL = "INSERT INTO GoodsDespatchedDetails (fldGoodsDespatchedID,fldProductCode, " + _
            "fldGoodsDespatchedType, fldGoodsDespatchedQty, fldGoodsDespatchedWeight) " + _
            "VALUES (" + CStr(lngGoodsDespatchID) + ",'" + SqlEscapeString(GetProductCodeByEANBarcode(CLng(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductEANBarcode")))) + "','" + SqlEscapeString(objTmpDataSet.Tables(0).Rows(intCounter).Item("fldProductType")) + "'," & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldCurQty") & "," & objTmpDataSet.Tables(0).Rows(intCounter).Item("fldCurWeight") & ")"

          blnTransactionStatus = objIXRORIO.ExecuteSQLStatement(strSQL)
          DelaymSeconds(10)
        Next
      End If
      ' A complete despatch makes the order inactive. Otherwise the user decides: Yes also marks
      ' every line picked, and No leaves the order active and half packaged.
      If blnError = False Then
        If CheckGoodsDespatchedComplete() = True Then
          strSQL = "UPDATE Orders SET OrderInactive = 1, OrderHalfPackaged = 0 WHERE (OrderID = " + CStr(lngSelectedOrderID) + ")"
          blnTransactionStatus = objIXRORIO.ExecuteSQLStatementSMS(strSQL)
        Else
          If MsgBox("Is the Order Picking Completed ?", MsgBoxStyle.YesNo, "Order Complete Check") = MsgBoxResult.Yes Then
            strSQL = "UPDATE Orders SET OrderInactive = 1, OrderHalfPackaged = 0 WHERE (OrderID = " + CStr(lngSelectedOrderID) + ")"
            blnTransactionStatus = objIXRORIO.ExecuteSQLStatementSMS(strSQL)
            strSQL = "UPDATE OrdersDetails SET ProductPick = 1 WHERE (OrderID = " + CStr(lngSelectedOrderID) + ")"
            blnTransactionStatus = objIXRORIO.ExecuteSQLStatementSMS(strSQL)
          Else
            strSQL = "UPDATE Orders SET OrderInactive = 0, OrderHalfPackaged = 1 WHERE (OrderID = " + CStr(lngSelectedOrderID) + ")"
            blnTransactionStatus = objIXRORIO.ExecuteSQLStatementSMS(strSQL)
          End If
        End If
        DelaymSeconds(10)
        ' Local rows are deleted only after the order status has been sent.
        SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
        SQLCEDeleteTableRecords("GoodsDespatched", strConnectionStringCE)
        ProcessGoodsDespatchedWS()
      End If
    Catch excError As Exception
      blnError = True
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
      ' Runs after success, failure or exception, releasing the lock and restamping its time. It
      ' uses its own service object because objIXRORIO is unset if the exception came before it
      ' was created.
      Dim strUnlockSQL As String = "UPDATE Orders SET OrderLocked = 0, OrderLockDateTime = GETDATE() WHERE OrderID = " + CStr(lngSelectedOrderID)
      Dim objIXRORIO1 As New IXRORIO.IXRORIOWebServices
      objIXRORIO1.Url = strIXRORIOWebServicesURL
      objIXRORIO1.ExecuteSQLStatementSMS(strUnlockSQL)

    End Try
  End Sub
  ''' <summary>
  ''' Returns the SMS ProductID for a barcode, or 0 when there is no match; an exception also
  ''' returns 0 and sets blnError.
  ''' </summary>
  Public Function GetSMSProductIDWS(ByVal lngProductEAN As Long) As Long
    Try
      GetSMSProductIDWS = 0
      Dim objTmpDataSet As DataSet
      Dim strSQL As String = "SELECT ProductID FROM Product WHERE (ProductEANBarcode = " + CStr(lngProductEAN) + ")"
      objTmpDataSet = clsSQLServer.GetDataSetSMS_SQL(strSQL)
      DelaymSeconds(10)
      If objTmpDataSet.Tables(0).Rows.Count > 0 Then
        GetSMSProductIDWS = objTmpDataSet.Tables(0).Rows(0).Item("ProductID")
      End If

    Catch excError As Exception
      blnError = True
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
    End Try
  End Function
  ''' <summary>
  ''' MAX returns NULL on an empty PALLET table, so that case and any exception both yield 0; an
  ''' exception also sets blnError.
  ''' </summary>
  Public Function GetLastPalletID() As Long
    Try
      GetLastPalletID = 0
      Dim strSQL As String = "SELECT MAX(fldPalletID) AS MaxPallet FROM PALLET"
      Dim objTmpDataSet As DataSet = clsSQLServer.GetDataSetIXRORIO_SQL(strSQL)
      DelaymSeconds(10)
      If objTmpDataSet.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(objTmpDataSet.Tables(0).Rows(0).Item("MaxPallet")) Then
        GetLastPalletID = objTmpDataSet.Tables(0).Rows(0).Item("MaxPallet")
      End If

    Catch excError As Exception
      blnError = True
      If excError.Message <> "" Then MessageBox.Show(excError.Message)
    Finally
    End Try
  End Function

End Module
