Option Strict On
Imports System.Data.SqlClient

''' <summary>
''' Writes received stock batches to the xStock table on the central SQL Server.
''' </summary>
Public Class clsSQLxStock



    ''' <summary>
    ''' The caller owns the connection and must pass it already open; this method neither opens nor
    ''' closes it.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal guidStockID As System.Guid, ByVal dtStockDate As Nullable(Of Date), ByVal dtStockReceivedDate As Nullable(Of Date), ByVal strStockPurchaseOrderNumber As String, ByVal strStockBatch As String, ByVal strProductCode As String, ByVal decStockQty As Nullable(Of Decimal), ByVal decStockWeight As Nullable(Of Decimal), ByVal decStockQtyUsed As Nullable(Of Decimal), ByVal decStockWeightUsed As Nullable(Of Decimal), ByVal strStockScannedCode As String)
        ' The Catch below also covers failures while the parameters are being built, not only
        ' errors raised by the server during execution.
        Try

            ' Values are sent as named parameters instead of being joined into the SQL text, so
            ' quotes in a batch or scanned code arrive as plain data. Each @name in VALUES needs a
            ' matching Parameters.Add below, or SQL Server rejects the statement because that
            ' variable is not declared.
            Dim strCommand As String = "INSERT INTO [xStock] ([StockID], [StockDate], [StockReceivedDate], [StockPurchaseOrderNumber], [StockBatch], [ProductCode], [StockQty], [StockWeight], [StockQtyUsed], [StockWeightUsed], [StockScannedCode]) VALUES (@StockID, @StockDate, @StockReceivedDate, @StockPurchaseOrderNumber, @StockBatch, @ProductCode, @StockQty, @StockWeight, @StockQtyUsed, @StockWeightUsed, @StockScannedCode)"

            ' Using disposes the command at End Using even if execution throws. Disposing a
            ' SqlCommand leaves its connection open, so the caller's connection is still usable
            ' afterwards.
            Using sqlCmd As New SqlCommand(strCommand, scConnection)


                    ' Each optional value below is swapped for DBNull when absent, because ADO.NET
                    ' treats a parameter whose Value is Nothing as not supplied and the command
                    ' fails.
                    sqlCmd.Parameters.Add("@StockID", SqlDbType.UniqueIdentifier).Value = guidStockID


                    ' When HasValue is True, the Nullable is boxed as its underlying Date. A date
                    ' outside the SQL DateTime range fails only when the command executes, and
                    ' then ends in the Catch.
                    If dtStockDate.HasValue = False Then
                        sqlCmd.Parameters.Add("@StockDate", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockDate", SqlDbType.DateTime).Value = dtStockDate
                    End If

                    ' The received date follows the same rule as the stock date. A missing value
                    ' becomes NULL, and nothing here ties it to StockDate.
                    If dtStockReceivedDate.HasValue = False Then
                        sqlCmd.Parameters.Add("@StockReceivedDate", SqlDbType.DateTime).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockReceivedDate", SqlDbType.DateTime).Value = dtStockReceivedDate
                    End If

                    ' Strings are checked only for Nothing. An empty string is still sent as an
                    ' empty NVarChar rather than NULL. No size is given, so the parameter size is
                    ' taken from the length of each value.
                    If strStockPurchaseOrderNumber Is Nothing Then
                        sqlCmd.Parameters.Add("@StockPurchaseOrderNumber", SqlDbType.NVarChar).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockPurchaseOrderNumber", SqlDbType.NVarChar).Value = strStockPurchaseOrderNumber
                    End If

                    ' Batch follows the same rule as the purchase order: Nothing becomes NULL, and
                    ' "" is stored as an empty string.
                    If strStockBatch Is Nothing Then
                        sqlCmd.Parameters.Add("@StockBatch", SqlDbType.NVarChar).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockBatch", SqlDbType.NVarChar).Value = strStockBatch
                    End If

                    ' A product code is written as given. Nothing here checks that it exists
                    ' elsewhere.
                    If strProductCode Is Nothing Then
                        sqlCmd.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                    End If

                    ' Quantities and weights are sent as Money, which keeps only four decimal
                    ' places, so 1.23456 is stored as 1.2346.
                    If decStockQty.HasValue = False Then
                        ' A Decimal beyond the Money range makes the command fail, and the error
                        ' ends in the Catch.
                        sqlCmd.Parameters.Add("@StockQty", SqlDbType.Money).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockQty", SqlDbType.Money).Value = decStockQty
                    End If

                    If decStockWeight.HasValue = False Then
                        sqlCmd.Parameters.Add("@StockWeight", SqlDbType.Money).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockWeight", SqlDbType.Money).Value = decStockWeight
                    End If

                    ' The used amounts are inserted exactly as passed. Nothing here compares them
                    ' with StockQty or StockWeight, so a used value larger than the received value
                    ' is accepted at this level.
                    If decStockQtyUsed.HasValue = False Then
                        sqlCmd.Parameters.Add("@StockQtyUsed", SqlDbType.Money).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockQtyUsed", SqlDbType.Money).Value = decStockQtyUsed
                    End If

                    If decStockWeightUsed.HasValue = False Then
                        sqlCmd.Parameters.Add("@StockWeightUsed", SqlDbType.Money).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockWeightUsed", SqlDbType.Money).Value = decStockWeightUsed
                    End If

                    ' The scanned code follows the same Nothing-to-NULL rule as the other strings.
                    If strStockScannedCode Is Nothing Then
                        sqlCmd.Parameters.Add("@StockScannedCode", SqlDbType.NVarChar).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@StockScannedCode", SqlDbType.NVarChar).Value = strStockScannedCode
                    End If


                    ' The row count returned by ExecuteNonQuery is discarded. Success is signalled
                    ' only by the method returning without an exception.
                    sqlCmd.ExecuteNonQuery()


            End Using

        Catch ex As Exception

            ' Any failure is rethrown as an ApplicationException with the original as
            ' InnerException; nothing is retried or undone here.
            Throw New ApplicationException("clsPCSxStock.Insert: Error inserting record to table ""xStock"": " & ex.Message, ex)
        End Try
    End Sub


End Class
