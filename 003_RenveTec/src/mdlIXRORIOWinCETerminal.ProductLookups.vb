' Looks up single values in the terminal's local SQL Server Compact database and loads or repairs
' product rows. Each lookup follows one pattern: it checks that the file at strSQLCEDatabase
' exists, opens its own connection from strConnectionStringCE, fills a throwaway DataSet, and
' reads the first row. The connection is closed in Finally. When the file is missing or an
' exception occurs, the lookup returns its default ("", 0, 0.0 or False), and errors are shown in
' a MessageBox instead of being thrown. The SINGLE and HOOK type checks hand off to
' GetPiecesFromTransactionID, which reads the module-level lngCurrentTransactionID and calls the
' IXRORIO web service. Option Strict Off lets the Object column values be assigned to String,
' Double and Single variables without explicit casts.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Net.HttpWebRequest
Imports System.Net.HttpWebResponse
Imports System.Web
Imports System.Web.Services.Protocols


Partial Module mdlIXRORIOWinCETerminal


    'Products Table
    Public Function GetProductBarcodeByProductCode(ByVal strProductCode As String) As String

        ' Returns the barcode for one product code. There are three outcomes: the stored value;
        ' the text "Null" when the column is DBNull; or "Not Found" when the query returns no row
        ' or more than one row. If the database file is missing or any step throws, the result
        ' stays at the initial "".
        Dim myDataSet As New DataSet("dsProducts")
        Dim strProductBarcode As String = ""
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            ' When the file is absent nothing is queried and "" is returned, so a caller can tell
            ' a missing database ("") from a missing product ("Not Found").
            If IO.File.Exists(strSQLCEDatabase) = True Then

                'Open for connection
                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                ' Each call opens and closes its own connection, so these functions share no
                ' connection state and can be called in any order.
                sqlceConnection.Open()

                Dim strSQL As String
                'Apply the text that user entered to SQL command and create new dataset/table object
                strSQL = "SELECT ProductBarcode FROM Products WHERE ProductCode = @ProductCode"

                dtaAdapter = New SqlCeDataAdapter(strSQL, sqlceConnection)
                ' The code is bound as a parameter, and If(strProductCode, "") turns a Nothing
                ' argument into a search for the empty code.
                dtaAdapter.SelectCommand.Parameters.AddWithValue("@ProductCode", If(strProductCode, ""))
                dtaAdapter.Fill(myDataSet, "dsProducts")
                intRowCount = myDataSet.Tables("dsProducts").Rows.Count
                ' Exactly one row is required, so a product code stored twice yields "Not Found",
                ' just like an absent code.
                If intRowCount = 1 Then

                    If IsDBNull(myDataSet.Tables("dsProducts").Rows(0).Item("ProductBarcode")) Then
                        strProductBarcode = "Null"
                    Else
                        ' The Object item is converted to String implicitly because Option Strict
                        ' is Off.
                        strProductBarcode = myDataSet.Tables("dsProducts").Rows(0).Item("ProductBarcode")
                    End If
                Else
                    strProductBarcode = "Not Found"
                End If

            End If

            ' Disposing here releases the adapter and its command before the connection is closed
            ' in Finally.
            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            ' The error is reported, not rethrown, so the caller receives whatever
            ' strProductBarcode held when the exception occurred, normally "".
            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            ' Exit Try leaves the Catch, Finally still closes the connection, and execution
            ' continues at the Return.
            Exit Try

        Finally


            ' The guard is needed because the connection is still Nothing when the file check
            ' failed before it was created.
            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return strProductBarcode

    End Function

    Public Function GetProductCodeByEANBarcode(ByVal lngEAN As Long) As String

        ' Finds the ProductCode for a numeric EAN and returns the same "Null", "Not Found" or ""
        ' outcomes as the barcode lookup. The Long is concatenated into the SQL as a bare number;
        ' for example, 5012345678900 gives "WHERE  ProductBarcode = 5012345678900". A Long has no
        ' leading zeros, so none take part in the comparison.
        Dim myDataSet As New DataSet("dsProducts")
        Dim strProductCode As String = ""
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                'Open for connection
                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strSQL As String
                'Apply the text that user entered to SQL command and create new dataset/table object
                strSQL = "SELECT ProductCode " & _
                         " FROM Products" & _
                         " WHERE  ProductBarcode = " & lngEAN

                dtaAdapter = New SqlCeDataAdapter(strSQL, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "dsProducts")
                intRowCount = myDataSet.Tables("dsProducts").Rows.Count
                ' As with the barcode lookup, duplicate rows for one EAN are reported as "Not
                ' Found".
                If intRowCount = 1 Then

                    If IsDBNull(myDataSet.Tables("dsProducts").Rows(0).Item("ProductCode")) Then
                        strProductCode = "Null"
                    Else
                        strProductCode = myDataSet.Tables("dsProducts").Rows(0).Item("ProductCode")
                    End If
                Else
                    strProductCode = "Not Found"
                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return strProductCode

    End Function

    Public Function GetDryGoodDescription(ByVal strDryGoodCode As String) As String

        ' Performs the same three-outcome lookup against the DryGoods table, keyed by a
        ' parameterised dry-good code. A Nothing code is searched as the empty string.
        Dim myDataSet As New DataSet("dsDryGoods")
        Dim strDryGoodDescription As String = ""
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strSQL As String
                strSQL = "SELECT fldDryGoodDescription FROM DryGoods" & _
                         " WHERE fldDryGoodCode = @DryGoodCode"

                dtaAdapter = New SqlCeDataAdapter(strSQL, sqlceConnection)
                dtaAdapter.SelectCommand.Parameters.AddWithValue("@DryGoodCode", If(strDryGoodCode, ""))
                dtaAdapter.Fill(myDataSet, "dsDryGoods")
                intRowCount = myDataSet.Tables("dsDryGoods").Rows.Count
                If intRowCount = 1 Then

                    If IsDBNull(myDataSet.Tables("dsDryGoods").Rows(0).Item("fldDryGoodDescription")) Then
                        strDryGoodDescription = "Null"
                    Else
                        strDryGoodDescription = myDataSet.Tables("dsDryGoods").Rows(0).Item("fldDryGoodDescription")
                    End If
                Else
                    strDryGoodDescription = "Not Found"
                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally

            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return strDryGoodDescription

    End Function


    'ProductStock Table
    Public Function GetCurrentTotalWeight(ByVal ProductCode As String) As Double

        ' Returns the Weight stored in Products for a scanned code. It returns 0.0 when the file
        ' is missing, no row matches, the value is DBNull or any error occurs. Unlike the string
        ' lookups, it accepts several matching rows and uses the first.
        Dim myDataSet As New DataSet("dsStock")
        Dim dblCTW As Double = 0.0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing


        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String
                Dim strCustomerCode As String = Nothing


                ' Codes starting "28" or "24" are matched by their first six characters against
                ' CustomerCode; for example, "2801234567890" searches CustomerCode = "280123". Any
                ' other code must convert with CLng, so "5012345678900" becomes the literal
                ' 5012345678900. A non-numeric code throws, the message is shown, and 0.0 is
                ' returned.
                If Mid(ProductCode, 1, 2) = "28" Or Mid(ProductCode, 1, 2) = "24" Then

                    strCustomerCode = Mid(ProductCode, 1, 6)
                    strCommand = "SELECT Weight FROM Products" & _
                           " WHERE CustomerCode = @CustomerCode"

                Else


                    strCommand = "SELECT Weight FROM Products" & _
                               " WHERE ProductBarcode = " & CLng(ProductCode)

                End If


                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                ' strCustomerCode stays Nothing on the numeric branch, and that is how this line
                ' knows whether the command has a parameter to bind.
                If strCustomerCode IsNot Nothing Then dtaAdapter.SelectCommand.Parameters.AddWithValue("@CustomerCode", strCustomerCode)
                ' "ProductStock" only names the in-memory table so the following lines can read it
                ' back; the query itself reads Products.
                dtaAdapter.Fill(myDataSet, "ProductStock")
                intRowCount = myDataSet.Tables("ProductStock").Rows.Count
                If intRowCount = 0 Then
                    dblCTW = 0.0
                Else

                    If IsDBNull(myDataSet.Tables("ProductStock").Rows(0).Item("Weight")) Then
                        dblCTW = 0.0
                    Else
                        dblCTW = myDataSet.Tables("ProductStock").Rows(0).Item("Weight")
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally

            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return dblCTW

    End Function

    'GoodsDespatched Table
    Public Function GetCurrentGoodsDespatchedProductWeight(ByVal strProductCode As String) As Double

        ' Returns fldWeight of the first GoodsDespatched row whose fldProductEANBarcode equals the
        ' code converted with CLng. It defaults to 0.0 for a missing file, no row, DBNull or an
        ' error. The following value lookups share this shape and differ only in the column read
        ' and the return type.
        Dim myDataSet As New DataSet("dsStock")
        Dim dblCGRW As Double = 0.0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing


        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                ' CLng must succeed before any query runs. A code such as "ABC" throws, and the
                ' Catch turns that into a message and a 0.0 result.
                strCommand = "SELECT fldWeight FROM GoodsDespatched" & _
                               " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                ' "GoodsReceived" is only the local key for the filled table and must match the
                ' reads below; the query reads GoodsDespatched.
                dtaAdapter.Fill(myDataSet, "GoodsReceived")
                intRowCount = myDataSet.Tables("GoodsReceived").Rows.Count
                If intRowCount = 0 Then
                    dblCGRW = 0.0
                Else

                    If IsDBNull(myDataSet.Tables("GoodsReceived").Rows(0).Item("fldWeight")) Then
                        dblCGRW = 0.0
                    Else
                        dblCGRW = myDataSet.Tables("GoodsReceived").Rows(0).Item("fldWeight")
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return dblCGRW

    End Function

    Public Function GetCurrentGoodsDespatchedProductPicked(ByVal strProductCode As String) As Single

        ' Reads fldPicked for the code into a Single with the same 0.0 defaults. The implicit
        ' narrowing rounds values that a Single cannot hold exactly.
        Dim myDataSet As New DataSet("dsStock")
        Dim intCGRP As Single = 0.0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                strCommand = "SELECT fldPicked FROM GoodsDespatched" & _
                                   " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "GoodsDespatched")
                intRowCount = myDataSet.Tables("GoodsDespatched").Rows.Count
                If intRowCount = 0 Then
                    intCGRP = 0.0
                Else

                    If IsDBNull(myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldPicked")) Then
                        intCGRP = 0.0
                    Else
                        intCGRP = myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldPicked")
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return intCGRP

    End Function

    Public Function GetCurrentGoodsDespatchedProductCurWeight(ByVal strProductCode As String) As Double

        ' Reads fldCurWeight as a Double. 0.0 covers a missing row, a DBNull value and a stored
        ' zero alike, so callers cannot tell these apart.
        Dim myDataSet As New DataSet("dsStock")
        Dim dblCurWeight As Double = 0.0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                strCommand = "SELECT fldCurWeight FROM GoodsDespatched" & _
                                   " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "GoodsDespatched")
                intRowCount = myDataSet.Tables("GoodsDespatched").Rows.Count
                If intRowCount = 0 Then
                    dblCurWeight = 0.0
                Else

                    If IsDBNull(myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldCurWeight")) Then
                        dblCurWeight = 0.0
                    Else
                        dblCurWeight = myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldCurWeight")
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return dblCurWeight

    End Function

    Public Function GetCurrentGoodsDespatchedProductCurPicked(ByVal strProductCode As String) As Single

        ' Reads fldCurQty into a Single and returns 0.0 when there is no file, no row, DBNull or
        ' an error.
        Dim myDataSet As New DataSet("dsStock")
        Dim sgCurNoPieces As Single = 0.0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing


        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                strCommand = "SELECT fldCurQty FROM GoodsDespatched" & _
                               " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "GoodsDespatched")
                intRowCount = myDataSet.Tables("GoodsDespatched").Rows.Count
                If intRowCount = 0 Then
                    sgCurNoPieces = 0.0
                Else

                    If IsDBNull(myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldCurQty")) Then
                        sgCurNoPieces = 0.0
                    Else
                        sgCurNoPieces = myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldCurQty")
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return sgCurNoPieces

    End Function


    Public Function CheckCurrentGoodsDespatchedSingle(ByVal strProductCode As String) As Integer

        ' Returns a piece count only when the first GoodsDespatched row for the code has
        ' fldProductType "SINGLE"; any other type, no row, a missing file or an error leaves 0.
        ' The count comes from the current transaction ID, not from anything stored in the row.
        Dim myDataSet As New DataSet("dsStock")
        Dim intCTN As Integer = 0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                strCommand = "SELECT fldProductType FROM GoodsDespatched" & _
                               " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "GoodsDespatched")
                intRowCount = myDataSet.Tables("GoodsDespatched").Rows.Count
                If intRowCount = 0 Then
                    intCTN = 0
                Else

                    If myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldProductType") = "SINGLE" Then
                        ' When lngCurrentTransactionID is 0 this yields 1 without contacting the
                        ' service. The database connection stays open during the web call and is
                        ' closed in Finally afterwards.
                        intCTN = GetPiecesFromTransactionID(lngCurrentTransactionID)
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return intCTN

    End Function

    Public Function CheckCurrentGoodsDespatchedHook(ByVal strProductCode As String) As Integer

        ' Does the same check as the SINGLE version but matches "HOOK". For the same first row at
        ' most one of the two can return a non-zero count, which tells a caller which type
        ' applies.
        Dim myDataSet As New DataSet("dsStock")
        Dim intCTN As Integer = 0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                strCommand = "SELECT fldProductType FROM GoodsDespatched" & _
                               " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "GoodsDespatched")
                intRowCount = myDataSet.Tables("GoodsDespatched").Rows.Count
                If intRowCount = 0 Then
                    intCTN = 0
                Else

                    If myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldProductType") = "HOOK" Then
                        intCTN = GetPiecesFromTransactionID(lngCurrentTransactionID)
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return intCTN

    End Function

    Public Function GetCurrentGoodsDespatchedProductQty(ByVal strProductCode As String) As Single

        ' Reads fldQty into a Single with the usual 0.0 defaults, alongside the fldCurQty lookup
        ' above.
        Dim myDataSet As New DataSet("dsStock")
        Dim sgCurNoPieces As Single = 0.0
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                strCommand = "SELECT fldQty FROM GoodsDespatched" & _
                               " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "GoodsDespatched")
                intRowCount = myDataSet.Tables("GoodsDespatched").Rows.Count
                If intRowCount = 0 Then
                    sgCurNoPieces = 0.0
                Else

                    If IsDBNull(myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldQty")) Then
                        sgCurNoPieces = 0.0
                    Else
                        sgCurNoPieces = myDataSet.Tables("GoodsDespatched").Rows(0).Item("fldQty")
                    End If

                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return sgCurNoPieces

    End Function

    ''' <summary>
    ''' Returns True when at least one GoodsDespatched row has the code's numeric EAN; unlike the
    ''' value lookups, it accepts any number of matches. False is also returned when the file is
    ''' missing, the code fails CLng, or the query throws, so False alone does not show the product
    ''' is absent.
    ''' </summary>
    Public Function CheckGoodsDespatchedProductOnList(ByVal strProductCode As String) As Boolean


        Dim myDataSet As New DataSet("dsStock")
        Dim boolProductOnList As Boolean = False
        Dim dtaAdapter As SqlCeDataAdapter = Nothing
        Dim intRowCount As Integer
        Dim sqlceConnection As SqlCeConnection = Nothing

        Try

            If IO.File.Exists(strSQLCEDatabase) = True Then

                sqlceConnection = New SqlCeConnection(strConnectionStringCE)
                sqlceConnection.Open()

                Dim strCommand As String

                strCommand = "SELECT fldProductEANBarcode FROM GoodsDespatched" & _
                               " WHERE fldProductEANBarcode = " & CLng(strProductCode)

                dtaAdapter = New SqlCeDataAdapter(strCommand, sqlceConnection)
                dtaAdapter.Fill(myDataSet, "GoodsDespatched")
                intRowCount = myDataSet.Tables("GoodsDespatched").Rows.Count
                If intRowCount > 0 Then
                    boolProductOnList = True
                Else
                    boolProductOnList = False
                End If

            End If

            If dtaAdapter IsNot Nothing Then dtaAdapter.Dispose()


        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally

            If sqlceConnection IsNot Nothing Then sqlceConnection.Close()

        End Try

        Return boolProductOnList

    End Function

    Public Function GetPiecesFromTransactionID(ByVal lngTransactionID As Long) As Integer

        ' Returns 1 without any network call for transaction ID 0; otherwise it asks the IXRORIO
        ' web service for the count. If the call throws, the message is shown and the result stays
        ' at the Integer default of 0, which the type checks above pass straight back.
        Dim intPiecesCount As Integer

        Try


            If lngTransactionID = 0 Then

                intPiecesCount = 1

            Else

                Dim ixrorioService As New IXRORIO.IXRORIOWebServices
                ' strIXRORIOWebServicesURL must be set before this runs. The proxy is pointed at it on
                ' every call.
                ixrorioService.Url = strIXRORIOWebServicesURL

                ' The call blocks until the service answers or throws.
                intPiecesCount = ixrorioService.GetPiecesFromTransactionID(lngTransactionID)

            End If

        Catch Exp As Exception

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        Finally


        End Try

        Return intPiecesCount

    End Function


    Public Sub UpdateNullField()

        ' Backfills Products rows whose Quantity is NULL by setting both Quantity and Weight to 0.
        ' On those rows Weight is overwritten even if it held a value, and rows with a non-null
        ' Quantity are left alone.
        Dim sqlceConnection As SqlCeConnection

        ' The connection is created before the Try, so an exception from its constructor is not
        ' caught here. No file-existence check is made before opening.
        sqlceConnection = New SqlCeConnection(strConnectionStringCE)

        Try

            Dim strSQLCommand As String = "UPDATE Products SET Quantity = 0, Weight = 0 WHERE Quantity IS NULL"

            sqlceConnection.Open()
            Dim cmdUpdate As New SqlCeCommand(strSQLCommand, sqlceConnection)
            cmdUpdate.ExecuteNonQuery()

        Catch Exp As SqlCeException

            ' Only SqlCeException is caught; any other exception reaches the caller after Finally
            ' has closed the connection.
            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Sub

        Finally

            ' Close runs on every path, including after Exit Sub in the Catch.
            sqlceConnection.Close()

        End Try

    End Sub

    Public Sub InsertProductsToTable(ByVal ds As DataSet)

        ' Copies each row of the DataSet's first table into Products through InsertNewProduct,
        ' last row first. The loop walks indices Count-1 down to 1, and the call after it inserts
        ' index 0. With 3 rows it inserts rows 2, 1, then 0; with 1 row the loop is skipped and
        ' only row 0 is inserted.
        Dim intCounter As Integer = 0

        Try

            intCounter = 0

            ' An empty table inserts nothing. A DataSet without tables, or a Nothing argument,
            ' throws here and ends in the Catch.
            If ds.Tables(0).Rows.Count > 0 Then

                intCounter = ds.Tables(0).Rows.Count - 1

                Do Until intCounter <= 0

                    ' The description is the first 41 characters of fldProductDescription, a
                    ' space, and up to 3 characters of fldProductGrade. For example, "Lamb
                    ' Shoulder" with grade "A1X9" becomes "Lamb Shoulder A1X", and a DBNull grade
                    ' leaves "Lamb Shoulder " with a trailing space. The barcode text is passed
                    ' through AddLeadingZeros with length 12 before insertion.
                    InsertNewProduct(AddLeadingZeros(ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductEANBarcode")), 12),
                                     ds.Tables(0).Rows(intCounter).Item("fldProductCode"),
                                     Mid(ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductDescription")), 1, 41) & " " & IIf(Not IsDBNull(ds.Tables(0).Rows(intCounter).Item("fldProductGrade")), Mid(ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductGrade")), 1, 3), ""),
                                     ConnvertSingleWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductPrice")),
                                     ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductCustCode"))
                                     )

                    ' Counting down means a table with n rows makes n-1 calls inside the loop; the
                    ' nth call is the statement after it.
                    intCounter = intCounter - 1

                Loop

                InsertNewProduct(AddLeadingZeros(ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductEANBarcode")), 12),
                                 ds.Tables(0).Rows(intCounter).Item("fldProductCode"),
                                 Mid(ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductDescription")), 1, 41) & " " & IIf(Not IsDBNull(ds.Tables(0).Rows(intCounter).Item("fldProductGrade")), Mid(ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductGrade")), 1, 3), ""),
                                 ConnvertSingleWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductPrice")),
                                 ConnvertStringWithNull(ds.Tables(0).Rows(intCounter).Item("fldProductCustCode"))
                )

            End If

        Catch Exp As Exception

            ' If any insert throws, the remaining lower-index rows are skipped, including row 0.
            ' Rows inserted before the exception are kept, and the caller is not told.
            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Try

        End Try

    End Sub

    Public Sub UpdateProductSMSProductID(ByVal ds As DataSet)

        Try


        Catch Exp As SqlCeException

            If Exp.Message <> "" Then MessageBox.Show(Exp.Message)
            Exit Sub

        Finally

        End Try

    End Sub

End Module
