' Maps alternate barcodes to products in the ProductBarcodes table of the SQL Server Compact
' database. GetAltBarcode opens its own connection from strConnectionStringCE. It resolves the
' stored product code into an EAN code through clsCEProducts.GetEANCode. Delete and Insert use a
' caller-supplied open connection to empty and reload the table.
Option Strict On
Imports System.Data.SqlServerCe

Public Class clsCEProductBarcodes

    ''' <summary>
    ''' Returns "" when the barcode is not an alternate of any product. When several rows match, the
    ''' last product code read is used.
    ''' </summary>
    Friend Shared Function GetAltBarcode(ByVal strBarcode As String) As String

        Dim strResult As String = ""
        Dim strQuery As String = "SELECT fldProductCode FROM ProductBarcodes WHERE (fldProductAltBarcodes = @fldProductAltBarcodes)"

        Using cnn As SqlCeConnection = New SqlCeConnection(strConnectionStringCE)

            Using cmd As SqlCeCommand = New SqlCeCommand(strQuery, cnn)
            cnn.Open()

            With cmd
                .Parameters.AddWithValue("@fldProductAltBarcodes", strBarcode).Value = strBarcode
            End With

            Using drResult As SqlCeDataReader = cmd.ExecuteReader
            Do While drResult.Read
                ' Option Strict On requires the explicit CStr conversion of the reader's Object
                ' value.
                strResult = CStr(drResult.Item(0))
            Loop
            drResult.Close()
            End Using
            End Using

            ' The EAN lookup shares the still-open connection, so it must run before cnn.Close.
            If Not String.IsNullOrEmpty(strResult) Then
                strResult = clsCEProducts.GetEANCode(cnn, strResult)
            End If

            cnn.Close()
        End Using

        GetAltBarcode = strResult

    End Function

    ''' <summary>
    ''' Deletes every row and wraps any failure in an ApplicationException that keeps the original
    ''' as its inner exception.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlCeConnection)

        ' Delete all data from table "ProductBarcodes"
        Try

            Dim strCommand As String = "DELETE FROM ProductBarcodes"
            Using sqlCmd As New SqlCeCommand(strCommand, scConnection)


                sqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsIXRORIOProductBarcodes.Delete: Error deleting data from table ""ProductBarcodes"": " & ex.Message, ex)
        End Try

        ' End of 'Delete'
    End Sub

    ''' <summary>
    ''' All three values are sent as NVarChar, including the barcode argument despite its name
    ''' prefix.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlCeConnection, ByVal strfldProductCode As String, ByVal lngfldProductAltBarcodes As String, ByVal strfldProductAltSupplier As String)
        Try

            Dim strCommand As String = "INSERT INTO ProductBarcodes (fldProductCode, fldProductAltBarcodes, fldProductAltSupplier) VALUES (@fldProductCode, @fldProductAltBarcodes, @fldProductAltSupplier)"

            Using sqlCmd As New SqlCeCommand(strCommand, scConnection)


                    sqlCmd.Parameters.Add("@fldProductCode", SqlDbType.NVarChar).Value = strfldProductCode

                    sqlCmd.Parameters.Add("@fldProductAltBarcodes", SqlDbType.NVarChar).Value = lngfldProductAltBarcodes

                    sqlCmd.Parameters.Add("@fldProductAltSupplier", SqlDbType.NVarChar).Value = strfldProductAltSupplier


                sqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Exception

            Throw New ApplicationException("clsIXRORIOProductBarcodes.Insert: Error inserting record to table ""ProductBarcodes"": " & ex.Message, ex)
        End Try
    End Sub


End Class
