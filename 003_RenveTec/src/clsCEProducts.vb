' Reads and maintains the Products and ProductBarcodes tables of a SQL Server Compact database.
' Most lookups take a SqlCeConnection that the caller has already opened. They return either a
' value from the last matching row or a found flag. When nothing matches they fall back to an
' empty string, False, 0 or -1. GetProductCode, the one-argument CheckAltBarcode and the
' one-argument CheckEANCode instead open and close their own connection from
' strConnectionStringCE. Barcode resolution runs in two steps: an alternate barcode in
' ProductBarcodes gives a product code, and that code is then looked up in Products to get its
' main ProductBarcode.
Imports System.Data.SqlServerCe
Public Class clsCEProducts

#Region "Check EANCode in Products and AltBarcodes"
    ''' <summary>
    ''' determine if EAN code exists in Products and AltBarcodes table
    ''' </summary>
    ''' <param name="strEANCode"></param>
    ''' <returns>Products code</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetProductCode(ByVal strEANCode As String) As String
        Dim o_sqlCeConnection As SqlCeConnection
        Dim strResult As String = ""

        ' Each call builds its own connection from strConnectionStringCE, and the Finally block
        ' below releases it.
        o_sqlCeConnection = New SqlCeConnection(strConnectionStringCE)

        Try
            Dim sqlStr As String
            Dim sqlcommand As SqlCeCommand
            Dim reader As SqlCeDataReader

            o_sqlCeConnection.Open()


            ' The scanned code is first tried as a customer code. LIKE with no wildcard added
            ' matches only equal text, unless the input itself contains % or _.
            sqlStr = "SELECT ProductBarcode FROM Products WHERE CustomerCode LIKE @CustomerCode"
            sqlcommand = New SqlCeCommand(sqlStr, o_sqlCeConnection)

            With sqlcommand
                .Parameters.AddWithValue("@CustomerCode", strEANCode)
            End With

            reader = sqlcommand.ExecuteReader()

            ' When several rows match, each one overwrites strResult, so the last row read is the
            ' one returned.
            Do While reader.Read()
                strResult = reader(0)
            Loop

            ' The reader is closed before the fallback command runs on the same connection.
            reader.Close()

            ' Only when no customer code matched is the code tried as a ProductCode. For example,
            ' input "1234" with no CustomerCode "1234" but with a product whose code is "1234"
            ' returns that product's ProductBarcode.
            If String.IsNullOrEmpty(strResult) Then

                sqlStr = "SELECT ProductBarcode FROM Products WHERE ProductCode LIKE @ProductCode"
                Dim sqlcommand1 As New SqlCeCommand(sqlStr, o_sqlCeConnection)

                With sqlcommand1
                    .Parameters.AddWithValue("@ProductCode", strEANCode)
                End With

                Dim reader1 As SqlCeDataReader



                reader1 = sqlcommand1.ExecuteReader()

                strResult = ""

                Do While reader1.Read()
                    strResult = reader1(0)
                Loop

                reader1.Close()

            End If
        Catch ex As Exception

        Finally
            ' This runs on success and after a caught exception alike, so the connection is always
            ' closed and disposed. Because the Catch is empty, a failed query returns whatever
            ' strResult held at that moment, usually empty.
            o_sqlCeConnection.Close()
            o_sqlCeConnection.Dispose()

        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' determine if EAN code exists in alt barcodes table
    ''' </summary>
    ''' <param name="strEANCode"></param>
    ''' <returns>Products code</returns>
    ''' <remarks></remarks>
    Friend Shared Function CheckAltBarcode(ByVal strEANCode As String) As String

        Dim o_sqlCeConnection As SqlCeConnection
        Dim strResult As String = ""

        ' This method opens its own connection and swallows any database error in the same way as
        ' GetProductCode.
        o_sqlCeConnection = New SqlCeConnection(strConnectionStringCE)


        Try
            Dim sqlStr As String
            Dim sqlcommand As SqlCeCommand
            Dim reader As SqlCeDataReader
            o_sqlCeConnection.Open()


            ' Step one maps an alternate barcode to its product code through ProductBarcodes.
            sqlStr = "SELECT fldProductCode FROM ProductBarcodes WHERE fldProductAltBarcodes LIKE @fldProductAltBarcodes"
            sqlcommand = New SqlCeCommand(sqlStr, o_sqlCeConnection)

            With sqlcommand
                .Parameters.AddWithValue("@fldProductAltBarcodes", strEANCode).Value = strEANCode
            End With

            reader = sqlcommand.ExecuteReader()

            Do While reader.Read()
                strResult = reader(0)
            Loop

            reader.Close()

            ' Step two runs only if an alternate barcode matched, and it swaps the product code
            ' for that product's main barcode. For example, alt barcode "5000" mapped to product
            ' "P1", whose ProductBarcode is "9001", returns "9001".
            If Not String.IsNullOrEmpty(strResult) Then

                sqlStr = "SELECT ProductBarcode FROM Products WHERE ProductCode LIKE @ProductCode"
                Dim sqlcommand1 As New SqlCeCommand(sqlStr, o_sqlCeConnection)

                With sqlcommand1
                    .Parameters.AddWithValue("@ProductCode", strResult).Value = strResult
                End With

                Dim reader1 As SqlCeDataReader

                reader1 = sqlcommand1.ExecuteReader()

                ' Clearing the result here means a product code with no Products row returns empty
                ' rather than the product code found in step one.
                strResult = ""

                Do While reader1.Read()
                    strResult = reader1(0)
                Loop

                reader1.Close()

            End If
        Catch ex As Exception

        Finally
            ' Runs on every path, including after a swallowed exception, so the private connection
            ' is always released.
            o_sqlCeConnection.Close()
            o_sqlCeConnection.Dispose()

        End Try

        Return strResult
    End Function

    ''' <summary>
    ''' determine if EAN code exists in alt Barcodes and Products table
    ''' </summary>
    ''' <param name="SQLCnn"></param>
    ''' <param name="strEANCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function CheckBarcode(ByVal SQLCnn As SqlCeConnection, ByVal strEANCode As String) As String
        ' The same two-step lookup as CheckAltBarcode on the caller's connection.
        Return CheckAltBarcode(SQLCnn, strEANCode)
    End Function
    ''' <summary>
    ''' This overload runs the same two steps on the caller's connection, which must already be
    ''' open. It neither opens, closes nor catches, so database errors reach the caller.
    ''' </summary>
    Friend Shared Function CheckAltBarcode(ByVal SQLCnn As SqlCeConnection, ByVal strEANCode As String) As String
        Dim Reader As SqlCeDataReader
        Dim Cmd As SqlCeCommand

        Dim sqlStr As String
        Dim strResult As String = ""

        sqlStr = "SELECT fldProductCode FROM ProductBarcodes WHERE fldProductAltBarcodes LIKE @fldProductAltBarcodes"
        Cmd = New SqlCeCommand(sqlStr, SQLCnn)

        With Cmd
            .Parameters.AddWithValue("@fldProductAltBarcodes", strEANCode).Value = strEANCode
        End With

        Reader = Cmd.ExecuteReader()

        Do While Reader.Read()
            strResult = Reader(0)
        Loop

        Reader.Close()


        If Not String.IsNullOrEmpty(strResult) Then


            sqlStr = "SELECT ProductBarcode FROM Products WHERE ProductCode LIKE @ProductCode"
            ' The variable Cmd is reused for the second query after the first reader has been
            ' closed.
            Cmd = New SqlCeCommand(sqlStr, SQLCnn)

            With Cmd

                .Parameters.AddWithValue("@ProductCode", strResult).Value = strResult


            End With

            Reader = Cmd.ExecuteReader()

            ' Cleared so that an orphan product code yields an empty result instead of being
            ' returned as if it were a barcode.
            strResult = ""

            Do While Reader.Read()
                strResult = Reader(0)
            Loop

            Reader.Close()

        End If
        Return strResult
    End Function
#End Region

    ''' <summary>
    ''' Returns the fixed weight stored for an exact product barcode. The result is 0 when no row
    ''' matches or ProductFixWgt is null, and with several matches the last row's value wins.
    ''' </summary>
    Friend Shared Function GetFixWeight(ByVal cnn As SqlCeConnection, ByVal strEANCode As String) As Decimal
        Dim cmd As SqlCeCommand

        Dim dFixWeight As Decimal = 0
        Dim strSQL As String
        Dim reader As SqlCeDataReader
        strSQL = "Select ProductFixWgt From Products WHERE ProductBarcode = @ProductBarcode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductBarcode", strEANCode).Value = strEANCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            ' The DBNull test keeps CDec from being applied to a null column value.
            If reader("ProductFixWgt") IsNot DBNull.Value Then dFixWeight = CDec(reader("ProductFixWgt"))
        End While
        reader.Close()
        Return dFixWeight
    End Function

    ''' <summary>
    ''' Removes every row from Products on the caller's open connection. Any failure is rethrown as
    ''' ApplicationException, with the original exception kept as the inner exception.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlCeConnection)

        Try

            Dim _sqlStr As String = "DELETE FROM Products"
            Using oCommand As New SqlCeCommand(_sqlStr, scConnection)

                oCommand.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbpAccountTransaction.Delete: Error deleting data from table ""pAccountTransaction"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one Products row. Unlike the lookups, which use AddWithValue, every parameter here is
    ''' given an explicit SqlDbType.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlCeConnection, _
       ByVal ProductBarcode As Long, _
        ByVal ProductCode As String, _
        ByVal ProductID As Nullable(Of Integer), _
        ByVal CustomerCode As String, _
        ByVal ProductDescription As String, _
        ByVal ProductWB As Boolean, _
        ByVal Quantity As Integer, _
        ByVal Weight As Decimal, _
        ByVal Price As Decimal)

        Try

            Dim _sqlStr As String = "INSERT INTO Products (ProductBarcode,ProductCode,ProductID,CustomerCode,ProductDescription,ProductWB,Quantity,Weight,Price) VALUES (@ProductBarcode, @ProductCode, @ProductID, @CustomerCode, @ProductDescription, @ProductWB, @Quantity, @Weight, @Price)"
            Using oCommand As New SqlCeCommand(_sqlStr, scConnection)

                oCommand.Parameters.Add("@ProductBarcode", SqlDbType.BigInt).Value = ProductBarcode
                oCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = ProductCode

                ' A ProductID with no value is sent as DBNull.Value, so the column is stored as
                ' NULL.
                If Not ProductID.HasValue Then
                    oCommand.Parameters.Add("@ProductID", SqlDbType.BigInt).Value = DBNull.Value
                Else
                    oCommand.Parameters.Add("@ProductID", SqlDbType.BigInt).Value = ProductID
                End If

                oCommand.Parameters.Add("@CustomerCode", SqlDbType.NVarChar).Value = CustomerCode
                oCommand.Parameters.Add("@ProductDescription", SqlDbType.NVarChar).Value = ProductDescription

                oCommand.Parameters.Add("@ProductWB", SqlDbType.Bit).Value = ProductWB
                oCommand.Parameters.Add("@Quantity", SqlDbType.Int).Value = Quantity
                oCommand.Parameters.Add("@Weight", SqlDbType.Decimal).Value = Weight
                oCommand.Parameters.Add("@Price", SqlDbType.Decimal).Value = Price

                oCommand.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            ' Wraps any insert failure, such as a constraint violation, in ApplicationException
            ' and keeps the original as the inner exception.
            Throw New ApplicationException("clsIXRORIOProduct.Insert: Error inserting record to table ""Product"": " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Performs a prefix search on the description by appending "%". For example, "Milk" matches
    ''' both "Milk 1L" and "Milkshake", and the ProductCode of the last row read is returned, or
    ''' empty when none match. An empty description becomes "%" and matches every row with a
    ''' non-null description.
    ''' </summary>
    Friend Shared Function GetProductCode_1(ByVal cnn As SqlCeConnection, ByVal strDescription As String) As String
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim strEAN As String = ""
        Dim strSQL As String
        strSQL = "Select ProductCode From Products WHERE ProductDescription LIKE @ProductDescription"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductDescription", strDescription + "%").Value = strDescription + "%"
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            strEAN = reader("ProductCode")
        End While
        reader.Close()
        Return strEAN
    End Function
    ''' <summary>
    ''' Returns True when at least one Products row has exactly this ProductCode. The loop only sets
    ''' the flag, so duplicate rows give the same answer.
    ''' </summary>
    Friend Shared Function CheckProductCodeExists(ByVal cnn As SqlCeConnection, ByVal strProductCode As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim blnCheck As Boolean = False
        Dim strSQL As String
        strSQL = "Select ProductCode From Products WHERE ProductCode = @ProductCode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductCode", strProductCode).Value = strProductCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            blnCheck = True
        End While
        reader.Close()
        Return blnCheck
    End Function
    ''' <summary>
    ''' Returns True when any Products row has exactly this ProductBarcode.
    ''' </summary>
    Friend Shared Function CheckProductCodeByBarcode(ByVal cnn As SqlCeConnection, ByVal strProductBarcodecode As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim blnCheck As Boolean = False
        Dim strSQL As String
        strSQL = "Select ProductCode From Products WHERE ProductBarcode = @ProductBarcode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductBarcode", strProductBarcodecode).Value = strProductBarcodecode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            blnCheck = True
        End While
        reader.Close()
        Return blnCheck
    End Function
    ''' <summary>
    ''' Despite the parameter name, the value is matched against CustomerCode.
    ''' </summary>
    Friend Shared Function CheckProductCustomerCode(ByVal cnn As SqlCeConnection, ByVal strProductBarcodecode As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim blnCheck As Boolean = False
        Dim strSQL As String
        strSQL = "Select ProductCode From Products WHERE CustomerCode = @ProductCustomerCode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductCustomerCode", strProductBarcodecode).Value = strProductBarcodecode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            blnCheck = True
        End While
        reader.Close()
        Return blnCheck
    End Function
    ''' <summary>
    ''' Maps an exact barcode to its ProductCode. With several matches the last row wins, and the
    ''' result is empty when none match.
    ''' </summary>
    Friend Shared Function GetProductCodeByEanCode(ByVal cnn As SqlCeConnection, ByVal strEanCode As String) As String
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim strProductCode As String = ""
        Dim strSQL As String
        strSQL = "Select ProductCode From Products WHERE ProductBarcode = @ProductBarcode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductBarcode", strEanCode).Value = strEanCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            strProductCode = reader("ProductCode")
        End While
        reader.Close()
        Return strProductCode
    End Function
    ''' <summary>
    ''' Maps an exact CustomerCode to its ProductCode, returning empty when none match.
    ''' </summary>
    Friend Shared Function GetProductCodeByCustomerCode(ByVal cnn As SqlCeConnection, ByVal strEanCode As String) As String
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim strProductCode As String = ""
        Dim strSQL As String
        strSQL = "Select ProductCode From Products WHERE CustomerCode = @ProductCustomerCode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductCustomerCode", strEanCode).Value = strEanCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            strProductCode = reader("ProductCode")
        End While
        reader.Close()
        Return strProductCode
    End Function
    ''' <summary>
    ''' Maps an exact CustomerCode to its ProductBarcode, which is the value GetProductCode's first
    ''' query returns through LIKE.
    ''' </summary>
    Friend Shared Function GetProductBarcodeByCustomerCode(ByVal cnn As SqlCeConnection, ByVal strEanCode As String) As String
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim strProductCode As String = ""
        Dim strSQL As String
        strSQL = "Select ProductBarcode From Products WHERE CustomerCode = @ProductCustomerCode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductCustomerCode", strEanCode).Value = strEanCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            strProductCode = reader("ProductBarcode")
        End While
        reader.Close()
        Return strProductCode
    End Function
    ''' <summary>
    ''' Returns the description for an exact barcode, or empty when none matches. Only
    ''' ProductDescription is read from each row.
    ''' </summary>
    Friend Shared Function GetDescription(ByVal cnn As SqlCeConnection, ByVal strEANCode As String) As String
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim strDes As String = ""
        Dim strSQL As String
        strSQL = "Select ProductDescription, ProductCode From Products WHERE ProductBarcode = @ProductBarcode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductBarcode", strEANCode).Value = strEANCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            strDes = reader("ProductDescription")


        End While
        reader.Close()
        Return strDes
    End Function

    Friend Shared Function CheckEANCode(ByVal strEANCode As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim blnCheck As Boolean = False
        Dim strSQL As String
        strSQL = "Select ProductBarcode From Products WHERE ProductBarcode = @ProductBarcode"
        ' The Using block disposes the private connection even if the query throws, and no
        ' exception is caught here.
        Using cnn = New SqlCeConnection(strConnectionStringCE)

            cmd = New SqlCeCommand(strSQL, cnn)
            cnn.Open()
            With cmd
                .Parameters.AddWithValue("@ProductBarcode", strEANCode).Value = strEANCode
            End With
            reader = cmd.ExecuteReader()
            While reader.Read
                blnCheck = True
            End While
            reader.Close()
            cnn.Close()

        End Using
        Return blnCheck

    End Function
    ''' <summary>
    ''' Performs the same existence test on the caller's already open connection.
    ''' </summary>
    Friend Shared Function CheckEANCode(ByVal cnn As SqlCeConnection, ByVal strEANCode As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim blnCheck As Boolean = False
        Dim strSQL As String
        strSQL = "Select ProductBarcode From Products WHERE ProductBarcode = @ProductBarcode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductBarcode", strEANCode).Value = strEANCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            blnCheck = True
        End While
        reader.Close()
        Return blnCheck

    End Function
    ''' <summary>
    ''' Resolves a scanned code either as a main barcode or as an alternate barcode. On a hit it
    ''' fills strProductCode and strEANBarcodeCheck with the product code and the product's main
    ''' barcode. When nothing matches it returns False and leaves both ByRef arguments as the caller
    ''' passed them.
    ''' </summary>
    Friend Shared Function CheckEANCode(ByVal cnn As SqlCeConnection, ByVal strEANCode As String, ByRef strProductCode As String _
        , ByRef strEANBarcodeCheck As String) As Boolean
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim blnCheck As Boolean = False
        Dim strSQL As String
        strSQL = "Select ProductCode From Products WHERE ProductBarcode = @ProductBarcode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductBarcode", strEANCode).Value = strEANCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            strProductCode = reader(0)
            ' On a main-barcode hit, the scanned code itself is reported back as the EAN.
            strEANBarcodeCheck = strEANCode
            blnCheck = True
        End While
        reader.Close()

        ' The alternate-barcode table is tried only when no main barcode matched.
        If blnCheck = False Then
            strSQL = "Select fldProductCode From ProductBarcodes WHERE fldProductAltBarcodes LIKE @ProductBarcode"

            Dim cmdCheckFV As New SqlCeCommand(strSQL, cnn)
            Dim readerFV As SqlCeDataReader
            With cmdCheckFV
                .Parameters.AddWithValue("@ProductBarcode", strEANCode).Value = strEANCode
            End With
            readerFV = cmdCheckFV.ExecuteReader()
            While readerFV.Read
                strProductCode = readerFV(0)
                blnCheck = True
            End While
            readerFV.Close()
            ' On an alternate hit, the reported EAN is the product's main barcode from GetEANCode.
            ' For example, alt "5000" gives product "P1", so strProductCode is "P1" and
            ' strEANBarcodeCheck is "9001". That value can be empty if "P1" has no Products row.
            If blnCheck Then strEANBarcodeCheck = clsCEProducts.GetEANCode(cnn, strProductCode)
        End If


        Return blnCheck

    End Function

    ''' <summary>
    ''' LIKE with no added wildcard, as in CheckAltBarcode, so "12" matches product "12" only.
    ''' </summary>
    Friend Shared Function GetEANCode(ByVal cnn As SqlCeConnection, ByVal strPLUCode As String) As String
        Dim cmd As SqlCeCommand
        Dim reader As SqlCeDataReader
        Dim strSQL As String
        Dim strEAN As String = ""
        strSQL = "Select ProductBarcode From Products WHERE ProductCode LIKE @ProductCode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductCode", strPLUCode).Value = strPLUCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            ' The barcode from the last matching row is returned, or empty when no product code
            ' matches.
            strEAN = reader("ProductBarcode")
        End While
        reader.Close()
        Return strEAN
    End Function
    ''' <summary>
    ''' Returns -1 rather than 0 when no row matches or Price is null, so a real price of 0 can be
    ''' told apart from a missing price.
    ''' </summary>
    Friend Shared Function GetProductPrice(ByVal cnn As SqlCeConnection, ByVal strProductBarcode As String) As Decimal
        Dim cmd As SqlCeCommand
        Dim dPrice As Decimal = -1
        Dim strSQL As String
        Dim reader As SqlCeDataReader
        strSQL = "SELECT Price FROM Products WHERE ProductBarcode = @ProductBarcode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductBarcode", strProductBarcode).Value = strProductBarcode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            If reader("Price") IsNot DBNull.Value Then dPrice = CDec(reader("Price"))
        End While
        reader.Close()
        Return dPrice
    End Function

    ''' <summary>
    ''' Works like GetProductPrice but matches exactly on ProductCode, and also returns -1 when
    ''' nothing is found.
    ''' </summary>
    Friend Shared Function GetProductPriceByCode(ByVal cnn As SqlCeConnection, ByVal strProductCode As String) As Decimal
        Dim cmd As SqlCeCommand
        Dim dPrice As Decimal = -1
        Dim strSQL As String
        Dim reader As SqlCeDataReader
        strSQL = "SELECT Price FROM Products WHERE ProductCode = @ProductCode"
        cmd = New SqlCeCommand(strSQL, cnn)

        With cmd
            .Parameters.AddWithValue("@ProductCode", strProductCode).Value = strProductCode
        End With
        reader = cmd.ExecuteReader()
        While reader.Read
            If reader("Price") IsNot DBNull.Value Then dPrice = CDec(reader("Price"))
        End While
        reader.Close()
        Return dPrice
    End Function

End Class
