' Looks up single values from the Products, DryGoods and GoodsDespatched tables of the local SQL
' Server CE database: prices, descriptions, barcodes, product codes, weights and picked
' quantities. Each function opens its own connection from the module-level strConnectionStringCE,
' runs one SELECT, reads one value and closes the connection before returning, so no connection is
' kept between calls. Most functions first check that the file named by strSQLCEDatabase exists
' and return their starting default if it does not. Errors are caught and shown in a MessageBox
' rather than raised, so callers only see the function's default or sentinel return value. Codes
' starting 22 to 29 are looked up by their first six characters against CustomerCode instead of by
' barcode.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic.ControlChars
Imports System.Reflection
Imports Microsoft.WindowsCE.Forms
Imports System
Imports System.IO
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Imports System.Data

Partial Module mdlRenveTec


    ''' <summary>
    ''' Returns the Price of the product whose ProductCode matches, or -1 when no row matches or
    ''' every matching Price is NULL. Unlike most functions here it has no Try block and no
    ''' file-existence check, so open or query errors reach the caller.
    ''' </summary>
    Public Function GetProductPriceByCode(ByVal strProductCode As String) As Decimal
        Dim decPrice As Decimal = -1
        ' The code is bound as a parameter rather than concatenated into the SQL text.
        Dim strSelect As String = "SELECT Price FROM Products WHERE ProductCode = @ProductCode"

        Using cnProducts As New SqlCeConnection(strConnectionStringCE)
            Dim cmdProducts As New SqlCeCommand(strSelect, cnProducts)

            cnProducts.Open()
            With cmdProducts
                .Parameters.AddWithValue("@ProductCode", strProductCode)
            End With

            Dim drdProduct As SqlCeDataReader = cmdProducts.ExecuteReader()

            ' Every returned row is read, and each non-null Price overwrites the last, so with
            ' duplicate codes the final row read wins.
            While drdProduct.Read()
                If Not drdProduct("Price") Is DBNull.Value Then
                    decPrice = CDec(drdProduct("Price"))
                End If
            End While

            drdProduct.Close()
            cnProducts.Close()
        End Using

        Return decPrice
    End Function

    ''' <summary>
    ''' Returns a retail price for a product at a price level. The result is -1 when zero rows or
    ''' more than one row match, 0 when the chosen column is NULL, and 0 when the database file does
    ''' not exist or an error is shown.
    ''' </summary>
    Public Function GetProductPriceRetail(ByVal strProductCode As String, _
                                    ByVal intLevel As Integer) As Single

        Dim dsProducts As New DataSet("dsProducts")
        Dim ProductPrice As Single = 0
        Dim daProducts As SqlCeDataAdapter = Nothing
        Dim cnProducts As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            ' When the database file does not exist, nothing is queried and the initial 0 is
            ' returned.
            If File.Exists(strSQLCEDatabase) Then
                cnProducts = New SqlCeConnection(strConnectionStringCE)
                cnProducts.Open()
                ' Level 0, or any level above 10, reads Price. Levels 1 to 10 read the
                ' column named PriceRetail plus the level, so level 3 reads PriceRetail3.
                If intLevel = 0 Or intLevel > 10 Then
                    strSelect = "SELECT Price FROM Products WHERE ProductCode = '" & SqlEscapeString(strProductCode) & "'"
                Else
                    strSelect = "SELECT PriceRetail" & intLevel.ToString _
                            & " FROM Products WHERE ProductCode = '" _
                            & SqlEscapeString(strProductCode) & "'"
                End If
                daProducts = New SqlCeDataAdapter(strSelect, cnProducts)
                daProducts.Fill(dsProducts, "dsProducts")

                Dim intNoRows As Integer
                intNoRows = dsProducts.Tables("dsProducts").Rows.Count()
                ' Only a single match gives a price; duplicates are treated like no match and fall
                ' through to -1.
                If intNoRows = 1 Then
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item(0)) Then
                        ProductPrice = 0
                    Else
                        ' Item(0) is the only selected column, whichever price column was chosen
                        ' above, converted to Single.
                        ProductPrice = CType(dsProducts.Tables("dsProducts").Rows(0).Item(0), Single)
                    End If
                Else
                    ProductPrice = -1
                End If
            End If
            If daProducts IsNot Nothing Then daProducts.Dispose()
        Catch ex As Exception
            ' The error is shown to the user and not raised, so the caller receives whatever
            ' ProductPrice held when the failure happened, normally 0.
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnProducts IsNot Nothing Then cnProducts.Close()
        End Try

        Return ProductPrice
    End Function

    ''' <summary>
    ''' Returns the description for a scanned code, first mapping it through an alternative barcode
    ''' lookup. The result is an empty string when nothing matches, the description is NULL, or an
    ''' error is shown.
    ''' </summary>
    Public Function GetProductDescription(ByVal strProductCode As String) As String
        Dim ProdCon As SqlCeConnection
        Dim strSelect As String
        Dim strProdDesc As String = ""
        Dim strAltProductCode As String = ""

        strProdDesc = ""
        ProdCon = New SqlCeConnection(strConnectionStringCE)
        Try
            ProdCon.Open()

            ' CheckAltBarcode runs on the already open connection; an empty or null result means
            ' no alternative was found, and the scanned code is used as it is.
            strAltProductCode = clsCEProducts.CheckAltBarcode(ProdCon, strProductCode)
            If String.IsNullOrEmpty(strAltProductCode) Then
                strAltProductCode = strProductCode
            End If

            Dim blnByCustomerCode As Boolean = False
            ' A code whose first two characters are 22 to 29 is matched on CustomerCode instead of
            ' ProductBarcode. For example, 2312345000123 starts with 23, so it is looked up as
            ' CustomerCode 231234.
            If Mid(strAltProductCode, 1, 2) = "22" Or Mid(strAltProductCode, 1, 2) = "23" _
                Or Mid(strAltProductCode, 1, 2) = "24" Or Mid(strAltProductCode, 1, 2) = "25" _
                Or Mid(strAltProductCode, 1, 2) = "26" Or Mid(strAltProductCode, 1, 2) = "27" _
                Or Mid(strAltProductCode, 1, 2) = "28" Or Mid(strAltProductCode, 1, 2) = "29" Then
                ' Only the first six characters are compared. Mid returns the whole string when it
                ' is shorter than six, so a four-character code is compared in full.
                strSelect = "SELECT ProductDescription, Quantity FROM Products WHERE CustomerCode = '" & SqlEscapeString(Mid(strAltProductCode, 1, 6)) & "'"
                blnByCustomerCode = True
            Else
                strSelect = "SELECT ProductDescription, Quantity FROM Products WHERE ProductBarcode = @ProductBarcode"
            End If

            Dim cmdProd As New SqlCeCommand(strSelect, ProdCon)
            ' The parameter is added only for the barcode query, because the CustomerCode query
            ' text has no @ProductBarcode placeholder.
            If Not blnByCustomerCode Then
                cmdProd.Parameters.AddWithValue("@ProductBarcode", strAltProductCode)
            End If
            Dim drdProd As SqlCeDataReader
            drdProd = cmdProd.ExecuteReader()

            ' Each row overwrites strProdDesc, so when several products share a CustomerCode or
            ' barcode the last row read is returned.
            Do While drdProd.Read
                If drdProd.Item("ProductDescription") Is DBNull.Value Then
                    strProdDesc = ""
                Else
                    strProdDesc = CType(drdProd.Item("ProductDescription"), String)
                End If

            Loop
            drdProd.Close()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            ' The connection is closed and disposed whether or not the query succeeded.
            ProdCon.Close()
            ProdCon.Dispose()
        End Try

        Return strProdDesc
    End Function

    ''' <summary>
    ''' Returns "ProductCode Description" for a code, using the same 22 to 29 prefix rule as
    ''' GetProductDescription but without the alternative barcode step. Callers must tell apart the
    ''' text "Not Found", the text "Null", and an empty string, which comes back when the database
    ''' file does not exist or an error is shown.
    ''' </summary>
    Public Function GetProductDescriptionWithPLU(ByVal strProductCode As String) As String
        Dim dsProducts As New DataSet("dsProducts")
        Dim strProdDesc As String = ""

        Dim daProducts As SqlCeDataAdapter = Nothing
        Dim cnProducts As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnProducts = New SqlCeConnection(strConnectionStringCE)
                cnProducts.Open()
                ' A code such as 2598765000012 has prefix 25 and is looked up as CustomerCode
                ' 259876; any other prefix is compared against ProductBarcode as a quoted string.
                If Mid(strProductCode, 1, 2) = "22" Or Mid(strProductCode, 1, 2) = "23" _
                   Or Mid(strProductCode, 1, 2) = "24" Or Mid(strProductCode, 1, 2) = "25" _
                   Or Mid(strProductCode, 1, 2) = "26" Or Mid(strProductCode, 1, 2) = "27" _
                   Or Mid(strProductCode, 1, 2) = "28" Or Mid(strProductCode, 1, 2) = "29" Then
                    strSelect = "SELECT ProductCode + ' ' + ProductDescription as Product, Quantity FROM Products WHERE CustomerCode = '" & SqlEscapeString(Mid(strProductCode, 1, 6)) & "'"
                Else
                    strSelect = "SELECT ProductCode + ' ' + ProductDescription As Product, Quantity FROM Products WHERE ProductBarcode = '" & SqlEscapeString(strProductCode) & "'"
                End If

                daProducts = New SqlCeDataAdapter(strSelect, cnProducts)
                daProducts.Fill(dsProducts, "dsProducts")

                Dim intNoRows As Integer
                intNoRows = dsProducts.Tables("dsProducts").Rows.Count()
                ' Exactly one row is required. No match or several matches both give "Not Found",
                ' and a NULL combined Product value gives the literal text "Null".
                If intNoRows = 1 Then
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item("Product")) Then
                        strProdDesc = "Null"
                    Else
                        strProdDesc = CType(dsProducts.Tables("dsProducts").Rows(0).Item("Product"), String)
                    End If

                Else
                    strProdDesc = "Not Found"
                End If
            End If
            If daProducts IsNot Nothing Then daProducts.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnProducts IsNot Nothing Then cnProducts.Close()
        End Try

        Return strProdDesc
    End Function

    ''' <summary>
    ''' Finds a product's barcode from its exact description and returns it as a Long, with 0 for no
    ''' match, a NULL barcode, a missing database file, or an error.
    ''' </summary>
    Public Function GetProductEANByDescription(ByVal strProductDescription As String) As Long
        Dim dsProducts As New DataSet("dsProducts")
        Dim lngProductEAN As Long = 0

        Dim daProducts As SqlCeDataAdapter = Nothing
        Dim cnProducts As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnProducts = New SqlCeConnection(strConnectionStringCE)
                cnProducts.Open()
                strSelect = "SELECT ProductBarcode FROM Products WHERE ProductDescription = '" & SqlEscapeString(strProductDescription) & "'"

                daProducts = New SqlCeDataAdapter(strSelect, cnProducts)
                daProducts.Fill(dsProducts, "dsProducts")

                Dim intNoRows As Integer
                intNoRows = dsProducts.Tables("dsProducts").Rows.Count()
                ' Any number of matches is accepted, and the first row in the filled table
                ' supplies the barcode.
                If intNoRows >= 1 Then
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item("ProductBarcode")) Then
                        lngProductEAN = 0
                    Else
                        ' The barcode is converted to Long. A value that cannot be converted
                        ' raises an error that is shown, and 0 is returned.
                        lngProductEAN = CType(dsProducts.Tables("dsProducts").Rows(0).Item("ProductBarcode"), Long)
                    End If

                Else
                    lngProductEAN = 0
                End If
            End If
            If daProducts IsNot Nothing Then daProducts.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnProducts IsNot Nothing Then cnProducts.Close()
        End Try

        Return lngProductEAN
    End Function

    ''' <summary>
    ''' Returns a product's barcode as text, with "Not Found" unless exactly one row matches, "Null"
    ''' for a NULL barcode, and an empty string when the database file does not exist or an error is
    ''' shown.
    ''' </summary>
    Public Function GetProductBarcodeByProductCode(ByVal strProductCode As String) As String
        Dim dsProducts As New DataSet("dsProducts")
        Dim strBarcode As String = ""

        Dim daProducts As SqlCeDataAdapter = Nothing
        Dim cnProducts As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnProducts = New SqlCeConnection(strConnectionStringCE)
                cnProducts.Open()
                strSelect = "SELECT ProductBarcode FROM Products WHERE ProductCode = '" & SqlEscapeString(strProductCode) & "'"

                daProducts = New SqlCeDataAdapter(strSelect, cnProducts)
                daProducts.Fill(dsProducts, "dsProducts")

                Dim intNoRows As Integer
                intNoRows = dsProducts.Tables("dsProducts").Rows.Count()
                ' Duplicate ProductCode rows give "Not Found" rather than picking one.
                If intNoRows = 1 Then
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item("ProductBarcode")) Then
                        strBarcode = "Null"
                    Else
                        strBarcode = CType(dsProducts.Tables("dsProducts").Rows(0).Item("ProductBarcode"), String)
                    End If

                Else
                    strBarcode = "Not Found"
                End If
            End If
            If daProducts IsNot Nothing Then daProducts.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnProducts IsNot Nothing Then cnProducts.Close()
        End Try

        Return strBarcode
    End Function

    ''' <summary>
    ''' Maps a numeric EAN back to a ProductCode, with the same "Not Found", "Null" and empty-string
    ''' results as GetProductBarcodeByProductCode.
    ''' </summary>
    Public Function GetProductCodeByEANBarcode(ByVal lngEAN As Long) As String

        Dim dsProducts As New DataSet("dsProducts")
        Dim strCode As String = ""

        Dim daProducts As SqlCeDataAdapter = Nothing
        Dim cnProducts As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnProducts = New SqlCeConnection(strConnectionStringCE)
                cnProducts.Open()
                ' The EAN is written into the SQL as an unquoted number, so 5012345678900 produces
                ' WHERE ProductBarcode = 5012345678900, and the comparison is numeric.
                strSelect = "SELECT ProductCode " & _
                   " FROM Products WHERE  ProductBarcode = " & CStr(lngEAN)

                daProducts = New SqlCeDataAdapter(strSelect, cnProducts)
                daProducts.Fill(dsProducts, "dsProducts")

                Dim intNoRows As Integer
                intNoRows = dsProducts.Tables("dsProducts").Rows.Count()
                If intNoRows = 1 Then
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item("ProductCode")) Then
                        strCode = "Null"
                    Else
                        strCode = CType(dsProducts.Tables("dsProducts").Rows(0).Item("ProductCode"), String)
                    End If

                Else
                    strCode = "Not Found"
                End If
            End If
            If daProducts IsNot Nothing Then daProducts.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnProducts IsNot Nothing Then cnProducts.Close()
        End Try

        Return strCode

    End Function

    ''' <summary>
    ''' Returns the ProductCode for a CustomerCode, with "Not Found" for no match, "Null" for a NULL
    ''' code, and an empty string when the database file does not exist or an error is shown.
    ''' </summary>
    Public Function GetProductCodeByCustomerCode(ByVal strBarcode As String) As String

        Dim dsProducts As New DataSet("dsProducts")
        Dim strCode As String = ""

        Dim daProducts As SqlCeDataAdapter = Nothing
        Dim cnProducts As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnProducts = New SqlCeConnection(strConnectionStringCE)
                cnProducts.Open()
                ' The whole argument is compared. Unlike the prefix lookups elsewhere, it is not
                ' cut to six characters here, so the caller must pass just the customer code.
                strSelect = "SELECT ProductCode" & _
                   " FROM Products WHERE  CustomerCode = '" & SqlEscapeString(strBarcode) & "'"

                daProducts = New SqlCeDataAdapter(strSelect, cnProducts)
                daProducts.Fill(dsProducts, "dsProducts")

                Dim intNoRows As Integer
                intNoRows = dsProducts.Tables("dsProducts").Rows.Count()
                ' Several matches are accepted and the first row is used; only zero rows give "Not
                ' Found".
                If intNoRows >= 1 Then
                    If IsDBNull(dsProducts.Tables("dsProducts").Rows(0).Item("ProductCode")) Then
                        strCode = "Null"
                    Else
                        strCode = CType(dsProducts.Tables("dsProducts").Rows(0).Item("ProductCode"), String)
                    End If
                Else
                    strCode = "Not Found"
                End If
            End If
            If daProducts IsNot Nothing Then daProducts.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnProducts IsNot Nothing Then cnProducts.Close()
        End Try

        Return strCode
    End Function

    ''' <summary>
    ''' Returns the description of a dry good by its code from the DryGoods table, with "Not Found"
    ''' unless exactly one row matches, "Null" for a NULL description, and an empty string when the
    ''' database file does not exist or an error is shown.
    ''' </summary>
    Public Function GetDryGoodDescription(ByVal strDryGoodCode As String) As String

        Dim dsDryGoods As New DataSet("dsDryGoods")
        Dim strDryGood As String = ""

        Dim daDryGoods As SqlCeDataAdapter = Nothing
        Dim cnDryGoods As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnDryGoods = New SqlCeConnection(strConnectionStringCE)
                cnDryGoods.Open()
                strSelect = "SELECT fldDryGoodDescription FROM DryGoods WHERE fldDryGoodCode = '" _
                & SqlEscapeString(strDryGoodCode) & "'"

                daDryGoods = New SqlCeDataAdapter(strSelect, cnDryGoods)
                daDryGoods.Fill(dsDryGoods, "dsDryGoods")

                Dim intNoRows As Integer
                intNoRows = dsDryGoods.Tables("dsDryGoods").Rows.Count()
                ' A duplicated fldDryGoodCode is reported as "Not Found".
                If intNoRows = 1 Then
                    If IsDBNull(dsDryGoods.Tables("dsDryGoods").Rows(0).Item("fldDryGoodDescription")) Then
                        strDryGood = "Null"
                    Else
                        strDryGood = CType(dsDryGoods.Tables("dsDryGoods").Rows(0).Item("fldDryGoodDescription"), String)
                    End If

                Else
                    strDryGood = "Not Found"
                End If
            End If
            If daDryGoods IsNot Nothing Then daDryGoods.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnDryGoods IsNot Nothing Then cnDryGoods.Close()
        End Try

        Return strDryGood
    End Function

    ''' <summary>
    ''' Returns the Weight stored on the product for a scanned code, and 0 for no match, a NULL
    ''' weight, a missing database file, or an error.
    ''' </summary>
    Public Function GetCurrentTotalWeight(ByVal ProductCode As String) As Double

        Dim dsProductStock As New DataSet("dsStock")
        Dim dblCurWeight As Double = 0

        Dim daProducts As SqlCeDataAdapter = Nothing
        Dim cnProducts As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnProducts = New SqlCeConnection(strConnectionStringCE)
                cnProducts.Open()
                ' Prefixes 22 to 29 use the first six characters against CustomerCode, the same
                ' rule as the description lookups.
                If Mid(ProductCode, 1, 2) = "22" Or _
                    Mid(ProductCode, 1, 2) = "23" Or _
                    Mid(ProductCode, 1, 2) = "24" Or _
                    Mid(ProductCode, 1, 2) = "25" Or _
                    Mid(ProductCode, 1, 2) = "26" Or _
                    Mid(ProductCode, 1, 2) = "27" Or _
                    Mid(ProductCode, 1, 2) = "28" Or _
                    Mid(ProductCode, 1, 2) = "29" Then
                    strSelect = "SELECT Weight FROM Products WHERE CustomerCode = '" & SqlEscapeString(Mid(ProductCode, 1, 6)) & "'"
                Else
                    ' Other codes go through CLng and are compared as numbers, so leading zeros
                    ' are dropped: 0501 becomes 501. Non-numeric text makes CLng raise an error,
                    ' which is shown, and 0 is returned.
                    strSelect = "SELECT Weight FROM Products WHERE ProductBarcode = " & CStr(CLng(ProductCode))
                End If


                daProducts = New SqlCeDataAdapter(strSelect, cnProducts)
                daProducts.Fill(dsProductStock, "ProductStock")

                Dim intNoRows As Integer
                intNoRows = dsProductStock.Tables("ProductStock").Rows.Count()
                ' When there are several matches, the first row's Weight is used.
                If intNoRows = 0 Then
                    dblCurWeight = 0
                Else
                    If IsDBNull(dsProductStock.Tables("ProductStock").Rows(0).Item("Weight")) Then
                        dblCurWeight = 0
                    Else
                        dblCurWeight = CType(dsProductStock.Tables("ProductStock").Rows(0).Item("Weight"), Double)
                    End If
                End If
            End If
            If daProducts IsNot Nothing Then daProducts.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnProducts IsNot Nothing Then cnProducts.Close()
        End Try

        Return dblCurWeight
    End Function

    ''' <summary>
    ''' Returns fldWeight from the first GoodsDespatched row whose fldProductEANBarcode equals the
    ''' code, and 0 for no row, a NULL value, a missing database file, or an error.
    ''' </summary>
    Public Function GetCurrentGoodsDespatchedProductWeight(ByVal strProductCode As String) As Double

        Dim dsProductStock As New DataSet("dsStock")
        Dim dblCurWeight As Double = 0

        Dim daGoodsDespatched As SqlCeDataAdapter = Nothing
        Dim cnGoodsDespatched As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnGoodsDespatched = New SqlCeConnection(strConnectionStringCE)
                cnGoodsDespatched.Open()
                ' The code must convert to Long, because it is placed in the SQL as an unquoted
                ' number.
                strSelect = "SELECT fldWeight FROM GoodsDespatched WHERE fldProductEANBarcode = " & CStr(CLng(strProductCode))
                daGoodsDespatched = New SqlCeDataAdapter(strSelect, cnGoodsDespatched)
                ' GoodsReceived is only the name of the local DataTable; it just has to match the
                ' name used when reading rows below.
                daGoodsDespatched.Fill(dsProductStock, "GoodsReceived")

                Dim intNoRows As Integer
                intNoRows = dsProductStock.Tables("GoodsReceived").Rows.Count()
                If intNoRows = 0 Then
                    dblCurWeight = 0
                Else
                    If IsDBNull(dsProductStock.Tables("GoodsReceived").Rows(0).Item("fldWeight")) Then
                        dblCurWeight = 0
                    Else
                        dblCurWeight = CType(dsProductStock.Tables("GoodsReceived").Rows(0).Item("fldWeight"), Double)
                    End If
                End If
            End If
            If daGoodsDespatched IsNot Nothing Then daGoodsDespatched.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnGoodsDespatched IsNot Nothing Then cnGoodsDespatched.Close()

        End Try

        Return dblCurWeight
    End Function

    ''' <summary>
    ''' Returns fldPicked from the first matching GoodsDespatched row as a Single, and 0 for no row,
    ''' a NULL value, a missing database file, or an error.
    ''' </summary>
    Public Function GetCurrentGoodsDespatchedProductPicked(ByVal strProductCode As String) As Single

        Dim dsProductStock As New DataSet("dsStock")
        Dim sngPicked As Single = 0

        Dim daGoodsDespatched As SqlCeDataAdapter = Nothing
        Dim cnGoodsDespatched As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnGoodsDespatched = New SqlCeConnection(strConnectionStringCE)
                cnGoodsDespatched.Open()
                strSelect = "SELECT fldPicked FROM GoodsDespatched WHERE fldProductEANBarcode = " & CStr(CLng(strProductCode))
                daGoodsDespatched = New SqlCeDataAdapter(strSelect, cnGoodsDespatched)
                daGoodsDespatched.Fill(dsProductStock, "GoodsDespatched")

                Dim intNoRows As Integer
                intNoRows = dsProductStock.Tables("GoodsDespatched").Rows.Count()
                If intNoRows = 0 Then
                    sngPicked = 0
                Else
                    If IsDBNull(dsProductStock.Tables("GoodsDespatched").Rows(0).Item("fldPicked")) Then
                        sngPicked = 0
                    Else
                        ' The value is converted to Double first and then narrowed to Single, so
                        ' very precise values are rounded to Single precision.
                        sngPicked = CSng(CType(dsProductStock.Tables("GoodsDespatched").Rows(0).Item("fldPicked"), Double))
                    End If
                End If
            End If
            If daGoodsDespatched IsNot Nothing Then daGoodsDespatched.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnGoodsDespatched IsNot Nothing Then cnGoodsDespatched.Close()
        End Try

        Return sngPicked

    End Function

    ''' <summary>
    ''' Returns fldCurWeight from the first matching GoodsDespatched row, the same lookup as the
    ''' fldWeight and fldPicked functions but on a different column.
    ''' </summary>
    Public Function GetCurrentGoodsDespatchedProductCurWeight(ByVal strProductCode As String) As Double

        Dim dsProductStock As New DataSet("dsStock")
        Dim dblCurWeight As Double = 0

        Dim daGoodsDespatched As SqlCeDataAdapter = Nothing
        Dim cnGoodsDespatched As SqlCeConnection = Nothing
        Dim strSelect As String

        Try
            If File.Exists(strSQLCEDatabase) Then
                cnGoodsDespatched = New SqlCeConnection(strConnectionStringCE)
                cnGoodsDespatched.Open()
                strSelect = "SELECT fldCurWeight FROM GoodsDespatched WHERE fldProductEANBarcode = " & CStr(CLng(strProductCode))
                daGoodsDespatched = New SqlCeDataAdapter(strSelect, cnGoodsDespatched)
                daGoodsDespatched.Fill(dsProductStock, "GoodsDespatched")

                Dim intNoRows As Integer
                intNoRows = dsProductStock.Tables("GoodsDespatched").Rows.Count()
                ' No matching row and a NULL fldCurWeight both return 0, so a stored zero weight
                ' cannot be told apart from an absent one.
                If intNoRows = 0 Then
                    dblCurWeight = 0
                Else
                    If IsDBNull(dsProductStock.Tables("GoodsDespatched").Rows(0).Item("fldCurWeight")) Then
                        dblCurWeight = 0
                    Else
                        dblCurWeight = CType(dsProductStock.Tables("GoodsDespatched").Rows(0).Item("fldCurWeight"), Double)
                    End If
                End If
            End If
            If daGoodsDespatched IsNot Nothing Then daGoodsDespatched.Dispose()
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            If cnGoodsDespatched IsNot Nothing Then cnGoodsDespatched.Close()
        End Try

        Return dblCurWeight
    End Function

End Module
