' Writes stock-take reference data and running stock totals into the local SQL Server Compact
' database by building SQL text and running it as one non-query command per call. Most methods
' open their own connection from strConnectionStringCE and close it in Finally.
' InsertNewSMSCompany and InsertNewSupplier instead use a connection the caller has already
' opened, and they leave it open. UpdateDatabase and UpdateGoodsDespatched read the stored totals
' through other helpers, add the scanned barcode's weight and quantity, and write the new totals
' back. A SqlCeException is shown in a message box and not rethrown, so callers get no failure
' signal.
Option Strict Off
Option Explicit On
Imports System
Imports Microsoft.WindowsCE.Forms
Imports System.Web
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlServerCe
Imports HandHeldProducts.Embedded.Decoding

Partial Module mdlRenveTec

    ''' <summary>
    ''' Writes blnOperatorMaster as 1 or 0. Only SqlCeException is caught, so any other exception
    ''' reaches the caller, while Finally still closes the connection.
    ''' </summary>
    Public Sub InsertNewOperator(ByVal intOperatorCode As Integer, ByVal strOperatorName As String, ByVal strOperatorPassword As String, ByVal strMSAGraderCode As String, ByVal blnOperatorMaster As Boolean)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            ' Apostrophes are removed from the name before escaping, so "O'Neil" is stored as
            ' "ONeil". The password and grader code are only escaped, so their apostrophes are
            ' kept.
            strOperatorName = Replace(strOperatorName, "'", "")
            strSQL = "INSERT INTO Operator (fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorMSAGraderCode, fldOperatorMaster) VALUES(" & intOperatorCode.ToString() & ",'" & SqlEscapeString(strOperatorName) & "','" & SqlEscapeString(strOperatorPassword) & "','" & SqlEscapeString(strMSAGraderCode) & "'," & CStr(IIf(blnOperatorMaster, 1, 0)) & ")"
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            ' A failed insert, such as a rejected operator code, is only displayed. The caller
            ' carries on as if the insert succeeded.
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Neither opens nor closes SQLCnn, so the caller must open it first and close it afterwards.
    ''' This lets many company rows share one connection.
    ''' </summary>
    Public Sub InsertNewSMSCompany(ByVal SQLCnn As SqlCeConnection, ByVal lngCompanyID As Integer, ByVal strCompanyName As String)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            strCompanyName = Replace(strCompanyName, "'", "")
            strSQL = "INSERT INTO Company (fldCompanyID, fldCompanyName) VALUES(" & lngCompanyID.ToString() & ",'" & SqlEscapeString(strCompanyName) & "')"
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub InsertNewProductType(ByVal intProductType As Integer, ByVal strProductDescription As String)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO ProductType (fldProductTypeID, fldProductTypeDescription) VALUES(" & intProductType & ",'" & SqlEscapeString(strProductDescription) & "')"
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, strProductDescription is stored as the stock-take location's description.
    ''' </summary>
    Public Sub InsertNewStockTakeLocation(ByVal intStockTakeLocation As Integer, ByVal strProductDescription As String)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO StockTakeLocation (fldStockTakeLocationID, fldStockTakeLocationDescription) VALUES(" & intStockTakeLocation & ",'" & SqlEscapeString(strProductDescription) & "')"
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    Public Sub InsertNewProductLocation(ByVal intProductLocation As Integer, ByVal strProductLocationDescription As String)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO ProductLocation (fldProductLocationID, fldProductLocationDescription) VALUES(" & intProductLocation & ",'" & SqlEscapeString(strProductLocationDescription) & "')"
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    Public Sub InsertNewPalletLocation(ByVal intPalletLocation As Integer, ByVal strPalletLocationDescription As String)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO PalletLocation (fldPalletLocationID, fldPalletLocationDescription) VALUES(" & intPalletLocation & ",'" & SqlEscapeString(strPalletLocationDescription) & "')"
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the caller's open connection, like InsertNewSMSCompany, so the caller controls when it
    ''' closes.
    ''' </summary>
    Public Sub InsertNewSupplier(ByVal SQLCnn As SqlCeConnection, ByVal strSupplierCode As String, ByVal strSupplierName As String)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String = ""
        Try
            strSQL = "INSERT INTO Suppliers (fldSuppliersCode, fldSuppliersDescription) VALUES('" & SqlEscapeString(strSupplierCode) & "','" & SqlEscapeString(strSupplierName) & "')"
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            ' Shows the SQL text rather than ex.Message, so the message names the supplier code
            ' and name of the row that failed.
            If ex.Message <> "" Then MessageBox.Show("Err:" & strSQL)
        End Try
    End Sub

    Public Sub InsertNewSize(ByVal lngSizeID As Long, ByVal strSizeDescription As String)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            strSQL = "INSERT INTO Size (fldSizeID, fldSizeDescription) VALUES(" & lngSizeID & ",'" & SqlEscapeString(strSizeDescription) & "')"
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a despatch line whose current weight and quantity start at 0. The operator comes
    ''' from the module-level intCurrentOperator, so that value must be set before this is called.
    ''' </summary>
    Public Sub InsertNewGoodsDespatched(ByVal lngID As Long, ByVal lngProductEANBarcode As Long, ByVal lngProductSMSID As Long, ByVal strProductType As String, ByVal strOrderItemNote As String, ByVal sngWeight As Single, ByVal sngQty As Single, ByVal sngPicked As Single, ByVal blnWightBase As Boolean)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Try
            Dim SQLCmd As SqlCeCommand
            ' The weight-base flag is written to the fifth column, before the note, matching the
            ' column list order. The numbers use VB's default string conversion.
            Dim strSQL As String = "INSERT INTO GoodsDespatched (fldID, fldProductEANBarcode, fldProductSMSID, fldProductType, fldProductWeightBase, fldOrderItemNote, fldWeight, fldQty, fldPicked, fldCurWeight, fldCurQty, fldOperatorCode) VALUES(" & lngID & "," & _
                "" & lngProductEANBarcode & "," & _
                "" & lngProductSMSID & "," & _
                "'" & SqlEscapeString(strProductType) & "'," & _
                "" & IIf(Not blnWightBase, 0, 1) & "," & _
                "'" & SqlEscapeString(strOrderItemNote) & "'," & _
                "" & sngWeight & "," & _
                "" & sngQty & "," & _
                "" & sngPicked & "," & _
                "0," & _
                "0," & _
                "" & intCurrentOperator & ")"
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sets, rather than increments, a product's quantity and weight. The weight is the stored
    ''' total plus this scan's weight. The quantity is intQuantity plus any quantity in the barcode,
    ''' so the caller must pass the running quantity.
    ''' </summary>
    Public Sub UpdateDatabase(ByVal strEAN128Barcode As String, ByVal intQuantity As Integer, ByVal intEnteredQty As Integer)
        Dim dblWeight As Double
        Dim decFixWeight As Decimal
        Dim intExtraQty As Integer
        Dim lngProductCode As Long
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strProductCode As String
        Dim strSQL As String
        Dim strAltBarcode As String
        Try
            SQLCnn.Open()
            ' Going through CLng drops leading zeros, so "00501" becomes "501" before any lookup.
            ' A non-numeric product code throws a conversion error that the SqlCeException handler
            ' does not catch.
            lngProductCode = CLng(ExtractProductCode(strEAN128Barcode))
            strProductCode = lngProductCode.ToString()
            ' Opening the connection first is required, because this lookup runs on SQLCnn. A
            ' non-empty alternate barcode replaces the product code for every later lookup and for
            ' the WHERE clause.
            strAltBarcode = clsCEProducts.CheckAltBarcode(SQLCnn, strProductCode)
            If Not String.IsNullOrEmpty(strAltBarcode) Then strProductCode = strAltBarcode
            decFixWeight = clsCEProducts.GetFixWeight(SQLCnn, strProductCode)
            ' Branch order matters. With g_blnPrompt off, a barcode with no weight adds one fixed
            ' weight; with it on, intEnteredQty fixed weights are added.
            ' Otherwise the barcode's own weight is added.
            If clsGS1.GetWeight(strEAN128Barcode) = 0 And decFixWeight > 0 And Not g_blnPrompt Then
                ' Example: a stored total of 10.5 and a fixed weight of 0.25 give 10.75.
                dblWeight = GetCurrentTotalWeight(strProductCode) + CDbl(decFixWeight)
            ElseIf decFixWeight > 0 And g_blnPrompt Then
                ' Any weight in the barcode is ignored here. Example: a fixed weight of 0.25 and
                ' intEnteredQty of 4 add 1.0.
                dblWeight = GetCurrentTotalWeight(strProductCode) + CDbl(decFixWeight * intEnteredQty)
            Else
                ' Reached when the product has no fixed weight, or when prompting is off and the
                ' barcode carries its own weight.
                dblWeight = GetCurrentTotalWeight(strProductCode) + CDbl(clsGS1.GetWeight(strEAN128Barcode))
            End If
            intExtraQty = 0
            ' Mid is 1-based. Characters 27-28 equal to "30" mean characters 29-32 hold an extra
            ' quantity, so "0012" adds 12. Non-digits there throw an error that is not caught by
            ' the SqlCeException handler.
            If Mid(strEAN128Barcode, 27, 2) = "30" Then intExtraQty = CInt(Mid(strEAN128Barcode, 29, 4))
            intQuantity = intQuantity + intExtraQty
            ' Product codes starting 22 to 29 are matched on their first six characters against
            ' CustomerCode, so "2612345" matches '261234'. Every other code is matched numerically
            ' on ProductBarcode.
            If Mid(strProductCode, 1, 2) = "22" Or Mid(strProductCode, 1, 2) = "23" Or Mid(strProductCode, 1, 2) = "24" Or Mid(strProductCode, 1, 2) = "25" Or Mid(strProductCode, 1, 2) = "26" Or Mid(strProductCode, 1, 2) = "27" Or Mid(strProductCode, 1, 2) = "28" Or Mid(strProductCode, 1, 2) = "29" Then
                strSQL = "UPDATE Products SET Quantity = " & intQuantity & ", Weight = " & dblWeight & " WHERE CustomerCode = '" & SqlEscapeString(Mid(strProductCode, 1, 6)) & "'"
            Else
                strSQL = "UPDATE Products SET Quantity = " & intQuantity & ", Weight = " & dblWeight & " WHERE ProductBarcode = " & CLng(strProductCode)
            End If
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
            ' Disposes the connection after closing it. The other methods in this module only
            ' close it.
            SQLCnn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the quantity and resets the stored weight to 0, whatever weight was recorded
    ''' before.
    ''' </summary>
    Public Sub UpdateDatabaseQTYOnly(ByVal strProductBarcode As String, ByVal intQuantity As Integer)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Try
            Dim SQLCmd As SqlCeCommand
            Dim strSQL As String = "UPDATE Products SET Quantity = " & intQuantity & ", Weight = 0 WHERE ProductBarcode = " & CLng(strProductBarcode)
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds to the stored values inside SQL, unlike UpdateDatabase, which overwrites them. If no
    ''' row matches the barcode, nothing changes and no error is raised.
    ''' </summary>
    Public Sub UpdateDatabase2(ByVal strProductBarcode As String, ByVal sngWeight As Single, ByVal intQuantity As Integer)
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        Dim SQLCmd As SqlCeCommand
        Dim strSQL As String
        Try
            strSQL = "UPDATE Products SET Quantity = Quantity + " & intQuantity & ", Weight = Weight + " & sngWeight & " WHERE ProductBarcode = " & CLng(strProductBarcode)
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one scan's quantity and barcode weight to both the cumulative picked/weight columns and
    ''' the current quantity/weight columns. Unlike UpdateDatabase, it does no alternate-barcode or
    ''' fixed-weight handling.
    ''' </summary>
    Public Sub UpdateGoodsDespatched(ByVal strEAN128Barcode As String, ByVal intQuantity As Integer, ByVal sngWeight As Single, ByVal strNote As String)
        Dim dblCurWeight As Double
        Dim dblWeight As Double
        Dim lngProductCode As Long
        Dim dblCurPicked As Double
        Dim dblPicked As Double
        Dim SQLCnn As New SqlCeConnection(strConnectionStringCE)
        ' This step and the four lookups below run before the Try, so any error from them reaches
        ' the caller before the connection is opened.
        lngProductCode = CLng(ExtractProductCode(strEAN128Barcode))
        Dim SQLCmd As SqlCeCommand
        Dim strProductCode As String = lngProductCode.ToString()
        dblWeight = GetCurrentGoodsDespatchedProductWeight(strProductCode) + CDbl(clsGS1.GetWeight(strEAN128Barcode))
        dblPicked = GetCurrentGoodsDespatchedProductPicked(strProductCode) + intQuantity
        dblCurWeight = GetCurrentGoodsDespatchedProductCurWeight(strProductCode) + CDbl(clsGS1.GetWeight(strEAN128Barcode))
        dblCurPicked = GetCurrentGoodsDespatchedProductCurPicked(strProductCode) + intQuantity
        Dim strSQL As String
        Try
            ' CInt rounds the picked total half to even (2.5 becomes 2), while fldCurQty is
            ' written unrounded. Rows are matched on fldProductEANBarcode.
            strSQL = "UPDATE GoodsDespatched SET fldPicked = " & CInt(dblPicked) & ", fldWeight = " & dblWeight & ", fldCurQty = " & dblCurPicked & ", fldCurWeight = " & dblCurWeight & ", fldOrderItemNote = '" & SqlEscapeString(strNote) & "' WHERE fldProductEANBarcode = " & CLng(strProductCode)
            SQLCnn.Open()
            SQLCmd = New SqlCeCommand(strSQL, SQLCnn)
            SQLCmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        Finally
            SQLCnn.Close()
        End Try
    End Sub

End Module
