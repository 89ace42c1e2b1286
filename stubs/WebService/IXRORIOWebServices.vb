' Stand-in for the plant's IXRORIO web service (IXRORIOWebServices.asmx, namespace http://tempuri.org//IXRORIOWebServices):
' the web methods the RenveTec handheld program calls, working on the IXRORIO and SMS catalogs (Catalogs.vb).
Imports System.Globalization
Imports System.Reflection
Imports System.Web.Services

<WebService(Namespace:="http://tempuri.org//IXRORIOWebServices")>
Public Class IXRORIOWebServices
    Inherits WebService

    Private Const IX As String = "IXRORIO", SMS As String = "SMS"
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Private Shared Function Txt(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Nothing, Inv)
        Return v.ToString()
    End Function
    Private Shared Function Num(ByVal v As Object) As String
        Return If(v Is Nothing OrElse IsDBNull(v), "0", Txt(v))
    End Function
    Private Shared Function Bool(ByVal v As Object) As Boolean
        Return Not (v Is Nothing OrElse IsDBNull(v)) AndAlso Convert.ToBoolean(v)
    End Function
    Private Shared Function KillRow(ByVal lngKillNumber As Long) As DataRow
        Dim t As DataTable = Query(IX, "SELECT * FROM [KILL] WHERE fldKillNumber = @p0", lngKillNumber)
        Return If(t.Rows.Count = 0, Nothing, t.Rows(0))
    End Function

    ' ---- SQL pass-through ----
    <WebMethod()> Public Function ExecuteSQLStatement(ByVal strSQL As String) As Boolean
        RunBatch(IX, strSQL)
        Return True
    End Function
    <WebMethod()> Public Function ExecuteSQLStatementSMS(ByVal strSQL As String) As Boolean
        RunBatch(SMS, strSQL)
        Return True
    End Function

    ' ---- carcasses, lots and MSA grading ----
    <WebMethod()> Public Function CheckCarcassExists(ByVal lngKillNumber As Long) As Boolean
        Return KillRow(lngKillNumber) IsNot Nothing
    End Function
    <WebMethod()> Public Function GetCarcassWeight(ByVal lngKillNumber As Long, ByVal strSide As String) As Single
        Dim r As DataRow = KillRow(lngKillNumber)
        If r Is Nothing Then Return 0
        Dim col As String = "fldKillWeight"
        Select Case UCase(Trim(If(strSide, "")))
            Case "RIGHT", "R" : col = "fldKillRightSideWeight"
            Case "LEFT", "L" : col = "fldKillLeftSideWeight"
        End Select
        Return CSng(Val(Num(r(col))))
    End Function
    <WebMethod()> Public Function GetGradedCount(ByVal lngKillnumber As Long) As String
        ' Carcasses graded on the kill date of the given carcass.
        Return Txt(Scalar(IX, "SELECT COUNT(*) FROM [KILL] WHERE fldKillDate = (SELECT fldKillDate FROM [KILL] WHERE fldKillNumber = @p0) AND NOT (fldMSAGrader IS NULL)", lngKillnumber))
    End Function
    <WebMethod()> Public Function GetLotIDNoDateFromKillNumber(ByVal lngKillNumber As Long) As String
        Dim t As DataTable = Query(IX, "SELECT [LOT].fldLotID, [LOT].fldLotNumber, [LOT].fldLotDate FROM [KILL] INNER JOIN [LOT] ON [KILL].fldLotID = [LOT].fldLotID WHERE [KILL].fldKillNumber = @p0", lngKillNumber)
        If t.Rows.Count = 0 Then Return "0,0,"
        Dim d As Object = t.Rows(0)(2)
        Return Num(t.Rows(0)(0)) & "," & Num(t.Rows(0)(1)) & "," & If(IsDBNull(d), "", CDate(d).ToString("dd/MM/yyyy", Inv))
    End Function
    <WebMethod()> Public Function GetLotMSAData(ByVal lngLotID As Long) As String
        Dim t As DataTable = Query(IX, "SELECT fldMSABreedPerc, fldMSAHGPStatus, fldMSARinseFlush, fldMSAMilkFedVealer, fldMSAHungMethod, fldMSASaleyard FROM [LOT] WHERE fldLotID = @p0", lngLotID)
        If t.Rows.Count = 0 Then Return ""
        Dim r As DataRow = t.Rows(0)
        Return Num(r(0)) & "," & Bool(r(1)) & "," & Bool(r(2)) & "," & Bool(r(3)) & "," & Txt(r(4)) & "," & Bool(r(5))
    End Function
    <WebMethod()> Public Function SaveLotMSAData(ByVal lngLotID As Long, ByVal intBreed As Integer, ByVal blnHGP As Boolean, ByVal blnRinse As Boolean, ByVal blnMFV As Boolean, ByVal strHung As String, ByVal blnSaleyard As Boolean) As Boolean
        Return Exec(IX, "UPDATE [LOT] SET fldMSABreedPerc = @p1, fldMSAHGPStatus = @p2, fldMSARinseFlush = @p3, fldMSAMilkFedVealer = @p4, fldMSAHungMethod = @p5, fldMSASaleyard = @p6 WHERE fldLotID = @p0",
                    lngLotID, intBreed, blnHGP, blnRinse, blnMFV, strHung, blnSaleyard) > 0
    End Function
    <WebMethod()> Public Function SaveCarcassMSAData(ByVal lngKillNumber As Long, ByVal strDNABarcode As String, ByVal sngLoinTemp As Single, ByVal intOSS As Integer, ByVal intEMA As Integer, ByVal intHumpHeight As Integer, ByVal strMeatColour As String, ByVal intFatColour As Integer, ByVal sngPHU As Single, ByVal sngAUSMB As Single, ByVal intMB As Integer, ByVal sngRibFat As Single, ByVal intRib As Integer, ByVal intGradeCode As Integer, ByVal intHidePullerDamage As Integer, ByVal intFailMisc As Integer, ByVal blnFatDist As Boolean, ByVal intOperator As Integer) As Boolean
        Dim grader As Object = Scalar(IX, "SELECT fldOperatorMSAGraderCode FROM OPERATOR WHERE fldOperatorCode = @p0", intOperator)
        Return Exec(IX, "UPDATE [KILL] SET fldMSADNABarcode = @p1, fldMSALoinTemp = @p2, fldMSAOSS = @p3, fldMSAEMA = @p4, fldMSAHumpHeight = @p5, fldMSAMeatColour = @p6, " &
                    "fldMSAFatColour = @p7, fldMSAPHU = @p8, fldMSAAUSMB = @p9, fldMSAMB = @p10, fldMSARibFat = @p11, fldMSARib = @p12, fldMSAGradeCode = @p13, " &
                    "fldMSAHidePullerDamage = @p14, fldMSAFailMisc = @p15, fldMSAFatDist = @p16, fldMSAGrader = @p17, fldKillDataModified = @p18 WHERE fldKillNumber = @p0",
                    lngKillNumber, strDNABarcode, sngLoinTemp, intOSS, intEMA, intHumpHeight, strMeatColour, intFatColour, sngPHU, sngAUSMB, intMB, sngRibFat, intRib,
                    intGradeCode, intHidePullerDamage, intFailMisc, blnFatDist, If(grader, CObj(CStr(intOperator))), Now) > 0
    End Function
    <WebMethod()> Public Function SaveCarcassBoningGroup(ByVal lngKillNumber As Long, ByVal strBoningGroup As String) As Boolean
        Return Exec(IX, "UPDATE [KILL] SET fldMSABoningGroup = @p1 WHERE fldKillNumber = @p0", lngKillNumber, strBoningGroup) > 0
    End Function
    <WebMethod()> Public Function GetCarcassMSAData(ByVal lngKillNumber As Long) As String
        Dim r As DataRow = KillRow(lngKillNumber)
        If r Is Nothing Then Return ""
        Dim parts As New List(Of String) From {Txt(r("fldMSADNABarcode"))}
        For Each c As String In New String() {"LoinTemp", "OSS", "EMA", "HumpHeight"}
            parts.Add(Num(r("fldMSA" & c)))
        Next
        parts.Add(Txt(r("fldMSAMeatColour")))
        For Each c As String In New String() {"FatColour", "PHU", "AUSMB", "MB", "RibFat", "Rib", "GradeCode", "HidePullerDamage", "FailMisc"}
            parts.Add(Num(r("fldMSA" & c)))
        Next
        parts.Add(Bool(r("fldMSAFatDist")).ToString())
        Return String.Join(",", parts)
    End Function

    Private Shared ReadOnly GradeLock As New Object()
    Private Shared Grader As MethodInfo

    ''' <summary>
    ''' Grades the carcass with the program's own mdlMSA.MSAGradeBasedOnValues (RenveTec.exe, loaded by
    ''' reflection), which reads the MSA tables of the IXRORIO catalog. Reply: "gg- reasons" (gg = boning group).
    ''' </summary>
    <WebMethod()> Public Function GradeMSACarcasseData(ByVal lngKillNumber As Long) As String
        Dim t As DataTable = Query(IX, "SELECT [KILL].*, [LOT].fldMSABreedPerc, [LOT].fldMSAHGPStatus, [LOT].fldMSARinseFlush, [LOT].fldMSAMilkFedVealer, [LOT].fldMSAHungMethod, " &
                                   "[LOT].fldMSASaleyard FROM [KILL] LEFT JOIN [LOT] ON [KILL].fldLotID = [LOT].fldLotID WHERE [KILL].fldKillNumber = @p0", lngKillNumber)
        If t.Rows.Count = 0 Then Throw New ArgumentException("Kill number " & lngKillNumber & " not found")
        Dim r As DataRow = t.Rows(0)
        Dim missing As New List(Of String)
        For Each c As String In New String() {"fldKillWeight", "fldMSAHumpHeight", "fldMSAOSS", "fldMSAMB", "fldMSARibFat", "fldMSAPHU", "fldMSALoinTemp", "fldMSABreedPerc", "fldMSAHungMethod"}
            If IsDBNull(r(c)) Then missing.Add(c.Substring(3))
        Next
        If missing.Count > 0 Then Return "00- Missing " & String.Join(" ", missing)
        Dim yn = Function(c As String) If(Bool(r(c)), "Y", "N")
        Dim sex As String = If(UCase(Txt(r("fldKillSex"))) = "F", "F", "M")
        Dim result As Hashtable
        SyncLock GradeLock
            If Grader Is Nothing Then
                Dim exe As Assembly = Assembly.LoadFrom(Path.Combine(RepoRoot, "003_RenveTec", "src", "bin", "Debug", "RenveTec.exe"))
                For Each ty As Type In exe.GetTypes()
                    Dim f As FieldInfo = ty.GetField("strConnectionStringCE", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                    If f IsNot Nothing Then f.SetValue(Nothing, "Data Source=" & FileOf(IX))
                Next
                Grader = exe.GetType("RenveTec.mdlMSA", True).GetMethod("MSAGradeBasedOnValues", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
            End If
            result = CType(Grader.Invoke(Nothing, New Object() {r("fldMSABreedPerc"), sex, yn("fldMSAHGPStatus"), yn("fldMSAMilkFedVealer"), yn("fldMSASaleyard"),
                yn("fldMSARinseFlush"), CSng(r("fldKillWeight")), Txt(r("fldMSAHungMethod")), CSng(r("fldMSAHumpHeight")), CSng(r("fldMSAOSS")), CSng(r("fldMSAMB")),
                CSng(r("fldMSARibFat")), CSng(r("fldMSAPHU")), CSng(r("fldMSALoinTemp")), 5}), Hashtable)
        End SyncLock
        If result Is Nothing Then Throw New InvalidOperationException("MSA grading failed for kill number " & lngKillNumber)
        Dim group As Integer = CInt(result("BoningGroup"))
        Return group.ToString("00") & "- " & If(group = 0, "No boning group met", "")
    End Function

    ' ---- pallets, transactions, sub operations ----
    <WebMethod()> Public Function GetPiecesFromTransactionID(ByVal lngTransactionID As Long) As Integer
        Return CInt(Val(Num(Scalar(IX, "SELECT fldTransactionPieces FROM [TRANSACTION] WHERE fldTransactionID = @p0", lngTransactionID))))
    End Function
    <WebMethod()> Public Function InsertNewPallet(ByVal strProductCode As String, ByVal sngQuantity As Single, ByVal sngWeight As Single, ByVal intOperatorCode As Integer) As Long
        Return Insert(IX, "INSERT INTO PALLET (fldPalletDate, fldProductCode, fldPalletQuantity, fldPalletWeight, fldOperatorCode) VALUES (@p0, @p1, @p2, @p3, @p4)",
                      Now, strProductCode, sngQuantity, sngWeight, intOperatorCode)
    End Function
    <WebMethod()> Public Function CalcPalletTotals(ByVal lngPalletID As Long) As Boolean
        Dim t As DataTable = Query(IX, "SELECT SUM([TRANSACTION].fldTransactionPieces), SUM([TRANSACTION].fldTransactionNetWeight) FROM PalletDetails INNER JOIN [TRANSACTION] ON PalletDetails.fldTransactionID = [TRANSACTION].fldTransactionID WHERE PalletDetails.fldPalletID = @p0", lngPalletID)
        Return Exec(IX, "UPDATE PALLET SET fldPalletQuantity = @p1, fldPalletWeight = @p2 WHERE fldPalletID = @p0", lngPalletID, Val(Num(t.Rows(0)(0))), Val(Num(t.Rows(0)(1)))) > 0
    End Function
    <WebMethod()> Public Sub ProcessSubOperation()
        ' Posts uploaded sub operations: each named transaction takes the sub operation's product type.
        For Each r As DataRow In Query(IX, "SELECT fldSubOperationID, fldSubOperationTransactionID, fldProductTypeID FROM SUBOPERATION WHERE fldSubOperationProcessed = 0").Rows
            If Not IsDBNull(r(1)) AndAlso Not IsDBNull(r(2)) Then Exec(IX, "UPDATE [TRANSACTION] SET fldProductTypeID = @p1 WHERE fldTransactionID = @p0", r(1), r(2))
            Exec(IX, "UPDATE SUBOPERATION SET fldSubOperationProcessed = 1, fldSubOperationDate = @p1 WHERE fldSubOperationID = @p0", r(0), Now)
        Next
    End Sub

    ' ---- goods despatched, deliveries, customers ----
    <WebMethod()> Public Function InsertNewGoodsDespatched(ByVal strOrderNo As String, ByVal strCustomer As String, ByVal strNote As String, ByVal intOperatorCode As Integer) As Long
        Return Insert(IX, "INSERT INTO GoodsDespatched (fldGoodsDespatchedDate, fldGoodsDespatchedOrderNo, fldGoodsDespatchedCustomer, fldGoodsDespatchedNote, fldOperatorCode) VALUES (@p0, @p1, @p2, @p3, @p4)",
                      Now, strOrderNo, strCustomer, strNote, intOperatorCode)
    End Function
    <WebMethod()> Public Sub ProcessGoodsDespatched()
        ' Posts uploaded despatch lines: the products' stock levels go down by the quantity and weight sent.
        For Each r As DataRow In Query(IX, "SELECT fldGoodsDespatchedDetailsID, fldProductCode, fldGoodsDespatchedQty, fldGoodsDespatchedWeight FROM GoodsDespatchedDetails WHERE fldGoodsDespatchedDetailsProcessed = 0").Rows
            Exec(IX, "UPDATE PRODUCT SET fldProductLevel = COALESCE(fldProductLevel, 0) - @p1, fldProductLevelWeight = COALESCE(fldProductLevelWeight, 0) - @p2 WHERE fldProductCode = @p0",
                 r(1), Val(Num(r(2))), Val(Num(r(3))))
            Exec(IX, "UPDATE GoodsDespatchedDetails SET fldGoodsDespatchedDetailsProcessed = 1 WHERE fldGoodsDespatchedDetailsID = @p0", r(0))
        Next
        Exec(IX, "UPDATE GoodsDespatched SET fldGoodsDespatchedProcessed = 1 WHERE fldGoodsDespatchedProcessed = 0")
    End Sub
    <WebMethod()> Public Function InsertNewDelivery(ByVal strTruckRego As String, ByVal intOperatorCode As Integer, ByVal lngCustomerID As Long, ByVal strNote As String) As Long
        Return Insert(IX, "INSERT INTO DELIVERY (fldDeliveryDespatchDate, fldDeliveryTruckRegNo, fldOperatorCode, fldCustomerID, fldDeliveryNote) VALUES (@p0, @p1, @p2, @p3, @p4)",
                      Now, strTruckRego, intOperatorCode, lngCustomerID, strNote)
    End Function
    <WebMethod()> Public Function SearchCustomerByString(ByVal strSearch As String) As String
        ' One "Name,ID" line per matching active customer (frmDeliveryAdd splits the line at the comma).
        Dim lines As New List(Of String)
        For Each r As DataRow In Query(IX, "SELECT fldCustomerName, fldCustomerID FROM CUSTOMER WHERE fldCustomerActive = 1 AND fldCustomerName LIKE @p0 ORDER BY fldCustomerName", "%" & strSearch & "%").Rows
            lines.Add(Txt(r(0)) & "," & Txt(r(1)))
        Next
        Return String.Join(vbLf, lines)
    End Function

    ' ---- SMS orders ----
    Private Shared Function SMSProductID(ByVal ean As Object) As Object
        Return Scalar(SMS, "SELECT ProductID FROM Product WHERE ProductEANBarcode = @p0", ean)
    End Function
    <WebMethod()> Public Function UploadNewMobileOrders(ByVal ds As DataSet) As Object
        ' Tables(0) "Orders" and Tables(1) "OrdersDetails" from the handheld become SMS orders; returns the new order IDs.
        Dim ids As New List(Of String)
        For Each o As DataRow In ds.Tables("Orders").Rows
            Dim id As Long = Insert(SMS, "INSERT INTO Orders (CompanyID, OrderNo, OrderedDate, OrderCheckoutDate, OrderInstructions, OrderNote, OrderCartonCount, OrderHookCount, OperatorCode) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
                                    o("fldCompanyID"), o("fldOrderNo"), o("fldOrderedDate"), o("fldOrderCheckoutDate"), o("fldOrderInstructions"), o("fldOrderOrderNote"), o("fldOrderCartonCount"), o("fldOrderHookCount"), o("fldOperatorCode"))
            If ds.Tables.Contains("OrdersDetails") Then
                For Each d As DataRow In ds.Tables("OrdersDetails").Select("fldOrderID = " & Txt(o("fldOrderID")))
                    Exec(SMS, "INSERT INTO OrdersDetails (OrderID, ProductID, OrderItemType, ItemQuantity, OrderItemWeight, OrderItemQuantity, OrderItemNote, ProductPick) VALUES (@p0, @p1, @p2, @p3, @p4, 0, @p5, 0)",
                         id, SMSProductID(d("fldProductEANBarcode")), d("fldProductType"), d("fldQty"), d("fldWeight"), d("fldOrderItemNote"))
                Next
            End If
            ids.Add(CStr(id))
        Next
        Return String.Join(",", ids)
    End Function
    <WebMethod()> Public Function UploadFixedCustomerOrder(ByVal ds As DataSet, ByVal dteDate As Date) As Object
        ' The counted products become one SMS order for checkout on dteDate; returns its order ID.
        Dim id As Long = Insert(SMS, "INSERT INTO Orders (OrderedDate, OrderCheckoutDate, OrderInstructions, OrderNote) VALUES (@p0, @p1, @p2, @p3)",
                                Now, dteDate.Date, "Handheld customer pick", "CARTONS: 0 HOOKS: 0")
        For Each p As DataRow In ds.Tables(0).Rows
            Dim pid As Object = If(IsDBNull(p("ProductID")) OrElse CLng(p("ProductID")) = 0, SMSProductID(p("ProductBarcode")), p("ProductID"))
            Exec(SMS, "INSERT INTO OrdersDetails (OrderID, ProductID, OrderItemType, ItemQuantity, OrderItemWeight, OrderItemQuantity, OrderItemNote, ProductPick) VALUES (@p0, @p1, 'SINGLE', @p2, @p3, 0, @p4, 0)",
                 id, pid, p("Quantity"), p("Weight"), Txt(p("ProductDescription")))
        Next
        Return id
    End Function

End Class
