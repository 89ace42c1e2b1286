' Writes the received quantity and weight onto one order-detail row, found by its Guid, using a
' connection the caller has already opened.
Imports System.Data.SqlClient

Public Class clsSQLOrderDetail

    Friend Shared Sub Update(ByVal cnn As SqlConnection, ByVal guidOrderDetailID As Guid, ByVal decReceivedQty As Decimal, ByVal decReceivedWgt As Decimal)
        Dim strSQL As String

        strSQL = "UPDATE OrderDetail SET OrderDetailsQTYReceived = @OrderDetailsQTYReceived, OrderDetailsQTYWeightReceived = @OrderDetailsQTYWeightReceived WHERE (OrderDetailID = @OrderDetailID)"
        Using cmd As New SqlCommand(strSQL, cnn)
            With cmd
                .Parameters.AddWithValue("@OrderDetailID", guidOrderDetailID)
                .Parameters.AddWithValue("@OrderDetailsQTYReceived", decReceivedQty)
                .Parameters.AddWithValue("@OrderDetailsQTYWeightReceived", decReceivedWgt)
            End With

            ' The affected-row count is ignored, so an unknown OrderDetailID updates nothing and
            ' raises no error.
            cmd.ExecuteNonQuery()
        End Using

    End Sub

End Class
