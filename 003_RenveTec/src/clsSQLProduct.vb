' Reads a product's species code as a Decimal, and returns 0 when the product is missing or its
' code is NULL.
Imports System.Data.SqlClient

Public Class clsSQLProduct
    Friend Shared Function GetSpecieCode(ByVal scConnection As SqlConnection, ByVal strProductcode As String) As Decimal
        Dim scCommand As SqlCommand
        Dim dr As SqlDataReader
        Dim strSQL As String
        Dim decSpecieCode As Decimal = 0

        strSQL = "SELECT fldSpecieCode FROM Product WHERE (fldProductCode = @fldProductCode)"
        scCommand = New SqlCommand(strSQL, scConnection)

        With scCommand
            .Parameters.AddWithValue("@fldProductCode", strProductcode).Value = strProductcode
        End With

        dr = scCommand.ExecuteReader()
        While dr.Read
            ' Skipping DBNull keeps the earlier value (0 on the first row) instead of failing the
            ' Decimal conversion; with duplicate product codes the last non-null row wins.
            If dr(0) IsNot DBNull.Value Then
                decSpecieCode = dr(0)
            End If

        End While
        dr.Close()

        Return decSpecieCode
    End Function

End Class
