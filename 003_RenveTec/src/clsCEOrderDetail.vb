' Reads and writes rows of the OrderDetail table in a SQL Server Compact database through a
' connection that the caller supplies and, except for the data-adapter reads, has already opened.
' Lookups find a line by order ID and product code and return one value. Update then changes that
' line's received quantity and weight, either by its OrderDetailID or by the order and product
' pair. Delete and Insert empty and reload the table, and GetDataSet returns the whole table or
' one order's lines.
Option Strict Off
Imports System.Data.SqlServerCe

Public Class clsCEOrderDetail

    ''' <summary>
    ''' Returns the item type of the line matching the order and product code, or "" when no row
    ''' matches. The product code goes through LIKE, so any % or _ in it acts as a wildcard. When
    ''' several rows match, the loop overwrites strResult each time, so the last row read wins.
    ''' </summary>
    Friend Shared Function GetItemType(ByVal cnn As SqlCeConnection, ByVal guidOrderID As Guid, ByVal strProductCode As String) As String

        Dim strResult As String = ""
        Dim strQuery As String = "SELECT OrderDetailsItemType FROM OrderDetail WHERE (OrderID = @OrderID) AND (ProductCode LIKE @ProductCode)"
        Using cmd As SqlCeCommand = New SqlCeCommand(strQuery, cnn)

        With cmd
            .Parameters.AddWithValue("@OrderID", guidOrderID).Value = guidOrderID
            .Parameters.AddWithValue("@ProductCode", strProductCode).Value = strProductCode
        End With

        Using drResult As SqlCeDataReader = cmd.ExecuteReader
        Do While drResult.Read
            ' Option Strict Off lets the Object from the reader be assigned to a String without an
            ' explicit cast.
            strResult = drResult.Item(0)
        Loop
        drResult.Close()
        End Using
        End Using

        GetItemType = strResult

    End Function

    ''' <summary>
    ''' Uses the same LIKE filter as GetItemType but returns the OrderDetailID. The Guid starts as
    ''' Nothing, which for a Guid is Guid.Empty. Callers can therefore compare the result with
    ''' Guid.Empty to tell whether the product is already on the order. If several rows match, the
    ''' last one read is returned.
    ''' </summary>
    Friend Shared Function CheckProductInOrderDetails(ByVal cnn As SqlCeConnection, ByVal guidOrderID As Guid, ByVal strProductCode As String) As Guid

        Dim guidOrderDetailID As Guid = Nothing
        Dim strQuery As String = "SELECT OrderDetailID FROM OrderDetail WHERE (OrderID = @OrderID) AND (ProductCode LIKE @ProductCode)"
        Using cmd As SqlCeCommand = New SqlCeCommand(strQuery, cnn)

        With cmd
            .Parameters.AddWithValue("@OrderID", guidOrderID).Value = guidOrderID
            .Parameters.AddWithValue("@ProductCode", strProductCode).Value = strProductCode
        End With

        Using drResult As SqlCeDataReader = cmd.ExecuteReader
        Do While drResult.Read
            guidOrderDetailID = CType(drResult.Item(0), System.Guid)
        Loop
        drResult.Close()
        End Using
        End Using

        CheckProductInOrderDetails = guidOrderDetailID

    End Function


    ''' <summary>
    ''' Removes every row, not just one order's lines. Any failure is rethrown as an
    ''' ApplicationException that keeps the original as its inner exception.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlCeConnection)

        ' Delete all data from table "OrderDetail"
        Try

            Dim strCommand As String = "DELETE FROM OrderDetail"
            Using sqlCmd As New SqlCeCommand(strCommand, scConnection)

                sqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbpAccountTransaction.Delete: Error deleting data from table ""pAccountTransaction"": " & ex.Message, ex)
        End Try

        ' End of 'Delete'
    End Sub


    ''' <summary>
    ''' The caller supplies the new OrderDetailID, so the key is not generated here. Unit price and
    ''' the three quantity values are all sent as Money. The three item flags are sent as Bit.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlCeConnection, ByVal guidOrderDetailID As System.Guid, ByVal guidOrderID As System.Guid, ByVal strProductCode As String, ByVal decOrderDetailsUnitPrice As Decimal, ByVal decOrderDetailsQTYReceived As Decimal, ByVal strOrderDetailsItemNote As String, ByVal decOrderDetailsQTYWeightReceived As Decimal, ByVal decOrderDetailsQTY As Decimal, ByVal strOrderDetailsItemType As String, ByVal blnOrderDetailsItemWeightBase As Boolean, ByVal blnOrderDetailsItemPicked As Boolean, ByVal blnOrderDetailsItemTax As Boolean, ByVal dtOrderDetailDate As Date, ByVal blnOrderDetailComplete As Nullable(Of Boolean))
        Try

            Dim strCommand As String = "INSERT INTO [OrderDetail] ([OrderDetailID], [OrderID], [ProductCode], [OrderDetailsUnitPrice], [OrderDetailsQTYReceived], [OrderDetailsItemNote], [OrderDetailsQTYWeightReceived], [OrderDetailsQTY], [OrderDetailsItemType], [OrderDetailsItemWeightBase], [OrderDetailsItemPicked], [OrderDetailsItemTax], [OrderDetailDate], [OrderDetailComplete]) VALUES (@OrderDetailID, @OrderID, @ProductCode, @OrderDetailsUnitPrice, @OrderDetailsQTYReceived, @OrderDetailsItemNote, @OrderDetailsQTYWeightReceived, @OrderDetailsQTY, @OrderDetailsItemType, @OrderDetailsItemWeightBase, @OrderDetailsItemPicked, @OrderDetailsItemTax, @OrderDetailDate, @OrderDetailComplete)"

            Using sqlCmd As New SqlCeCommand(strCommand, scConnection)


                    sqlCmd.Parameters.Add("@OrderDetailID", SqlDbType.UniqueIdentifier).Value = guidOrderDetailID

                    sqlCmd.Parameters.Add("@OrderID", SqlDbType.UniqueIdentifier).Value = guidOrderID

                    sqlCmd.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode

                    sqlCmd.Parameters.Add("@OrderDetailsUnitPrice", SqlDbType.Money).Value = decOrderDetailsUnitPrice

                    sqlCmd.Parameters.Add("@OrderDetailsQTYReceived", SqlDbType.Money).Value = decOrderDetailsQTYReceived

                    sqlCmd.Parameters.Add("@OrderDetailsItemNote", SqlDbType.NVarChar).Value = strOrderDetailsItemNote

                    sqlCmd.Parameters.Add("@OrderDetailsQTYWeightReceived", SqlDbType.Money).Value = decOrderDetailsQTYWeightReceived

                    sqlCmd.Parameters.Add("@OrderDetailsQTY", SqlDbType.Money).Value = decOrderDetailsQTY

                    sqlCmd.Parameters.Add("@OrderDetailsItemType", SqlDbType.NVarChar).Value = strOrderDetailsItemType

                    sqlCmd.Parameters.Add("@OrderDetailsItemWeightBase", SqlDbType.Bit).Value = blnOrderDetailsItemWeightBase

                    sqlCmd.Parameters.Add("@OrderDetailsItemPicked", SqlDbType.Bit).Value = blnOrderDetailsItemPicked

                    sqlCmd.Parameters.Add("@OrderDetailsItemTax", SqlDbType.Bit).Value = blnOrderDetailsItemTax

                    sqlCmd.Parameters.Add("@OrderDetailDate", SqlDbType.DateTime).Value = dtOrderDetailDate

                    ' A Nullable(Of Boolean) with no value must be sent as DBNull.Value so the
                    ' column is stored as SQL NULL. A parameter whose Value is Nothing is not
                    ' treated as NULL by ADO.NET.
                    If blnOrderDetailComplete.HasValue = False Then
                        sqlCmd.Parameters.Add("@OrderDetailComplete", SqlDbType.Bit).Value = System.DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@OrderDetailComplete", SqlDbType.Bit).Value = blnOrderDetailComplete
                    End If


                sqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Exception

            Throw New ApplicationException("clsIXRORIOOrderDetail.Insert: Error inserting record to table ""OrderDetail"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the received quantity and weight for a single line found by its key. It also stamps
    ''' OrderDetailDate with the device's current local time. Errors are not wrapped here, so SqlCe
    ''' exceptions reach the caller unchanged.
    ''' </summary>
    Friend Shared Sub Update(ByVal cnn As SqlCeConnection, ByVal guidOrderDetailID As Guid, ByVal decReceivedQty As Decimal, ByVal decReceivedWgt As Decimal)

        Dim strCmdUpdateOrder As String = "UPDATE OrderDetail " & _
                                          "SET OrderDetailsQTYReceived = @OrderDetailsQTYReceived, " & _
                                          "OrderDetailsQTYWeightReceived = @OrderDetailsQTYWeightReceived, " & _
                                          "OrderDetailDate = @OrderDetailDate " & _
                                          "WHERE (OrderDetailID = @OrderDetailID)"

        Using cmd As SqlCeCommand = New SqlCeCommand(strCmdUpdateOrder, cnn)

            With cmd
                .Parameters.AddWithValue("@OrderDetailID", guidOrderDetailID)
                .Parameters.AddWithValue("@OrderDetailsQTYReceived", decReceivedQty)
                .Parameters.AddWithValue("@OrderDetailsQTYWeightReceived", decReceivedWgt)
                ' Now() is read when the command is built, so every call moves the line's date
                ' forward, even if the quantities are unchanged.
                .Parameters.AddWithValue("@OrderDetailDate", Now())
            End With
            cmd.ExecuteNonQuery()

        End Using

    End Sub

    ''' <summary>
    ''' Unlike the key-based overload, this one matches ProductCode with = rather than LIKE, so
    ''' wildcard characters are compared literally. It updates every line of the order carrying that
    ''' code. It leaves OrderDetailDate untouched.
    ''' </summary>
    Friend Shared Sub Update(ByVal cnn As SqlCeConnection, ByVal guidOrderID As Guid, ByVal strProductCode As String, ByVal decReceivedQty As Decimal, ByVal decReceivedWgt As Decimal)

        Dim strCmdUpdateOrder As String = "UPDATE OrderDetail " & _
                                          "SET OrderDetailsQTYReceived = @OrderDetailsQTYReceived, " & _
                                          "OrderDetailsQTYWeightReceived = @OrderDetailsQTYWeightReceived " & _
                                          "WHERE (OrderID = @OrderID) AND (ProductCode = @ProductCode)"

        Using cmd As SqlCeCommand = New SqlCeCommand(strCmdUpdateOrder, cnn)

            With cmd
                .Parameters.AddWithValue("@OrderID", guidOrderID)
                .Parameters.AddWithValue("@ProductCode", strProductCode)
                .Parameters.AddWithValue("@OrderDetailsQTYReceived", decReceivedQty)
                .Parameters.AddWithValue("@OrderDetailsQTYWeightReceived", decReceivedWgt)
            End With
            cmd.ExecuteNonQuery()

        End Using

    End Sub

    ''' <summary>
    ''' Loads the entire OrderDetail table into a new DataSet under the table name "OrderDetail", so
    ''' callers read it through Tables("OrderDetail"). SqlCeDataAdapter.Fill opens a closed
    ''' connection itself and closes it again afterwards. An already open connection is left open.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlCeConnection) As DataSet

        ' Get all data from table "OrderDetail"
        Try

            Dim strCommand As String = "SELECT [OrderDetailID], [OrderID], [ProductCode], [OrderDetailsUnitPrice], [OrderDetailsQTYReceived], [OrderDetailsItemNote], [OrderDetailsQTYWeightReceived], [OrderDetailsQTY], [OrderDetailsItemType], [OrderDetailsItemWeightBase], [OrderDetailsItemPicked], [OrderDetailsItemTax], [OrderDetailDate], [OrderDetailComplete] FROM [OrderDetail]"
            Using sqlCmd As New SqlCeCommand(strCommand, scConnection)
                Using sqlAdapter As New SqlCeDataAdapter(sqlCmd)

                    GetDataSet = New DataSet

                    sqlAdapter.Fill(GetDataSet, "OrderDetail")

                End Using
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsIXRORIOOrderDetail.GetDataSet: Error retrieving data from table ""OrderDetail"": " & ex.Message, ex)
        End Try

        ' End of 'GetDataSet'
    End Function

    ''' <summary>
    ''' Same column list and table name as the unfiltered overload, restricted to the lines of a
    ''' single order. An unknown order ID yields an "OrderDetail" table with the columns but no
    ''' rows.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlCeConnection, ByVal guidPOID As Guid) As DataSet

        ' Get the data of one order from table "OrderDetail"
        Try

            Dim strCommand As String = "SELECT [OrderDetailID], [OrderID], [ProductCode], [OrderDetailsUnitPrice], [OrderDetailsQTYReceived], [OrderDetailsItemNote], [OrderDetailsQTYWeightReceived], [OrderDetailsQTY], [OrderDetailsItemType], [OrderDetailsItemWeightBase], [OrderDetailsItemPicked], [OrderDetailsItemTax], [OrderDetailDate], [OrderDetailComplete] FROM [OrderDetail] WHERE (OrderID = @OrderID)"
            Using sqlCmd As New SqlCeCommand(strCommand, scConnection)

            With sqlCmd
                .Parameters.AddWithValue("@OrderID", guidPOID).Value = guidPOID
            End With

            Using sqlAdapter As New SqlCeDataAdapter(sqlCmd)
            GetDataSet = New DataSet
            sqlAdapter.Fill(GetDataSet, "OrderDetail")
            End Using
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsIXRORIOOrderDetail.GetDataSet: Error retrieving data from table ""OrderDetail"": " & ex.Message, ex)
        End Try

        ' End of 'GetDataSet'
    End Function

End Class
