Imports System.Data.SqlServerCe

Partial Module mdlRenveTec
    ''' <summary>
    ''' Log types written to fldLogTypeID of the server's LOG table by UpdateIXRORIOLog.
    ''' </summary>
    Public Enum eProcessCode
        ProductPriceChange = 1
    End Enum

    ''' <summary>
    ''' True when the local tables Products, Operator and ProductType exist and Products and
    ''' Operator hold rows. Moved here from mdlIXRORIOWinCETerminal.DeviceHelpers.vb.
    ''' </summary>
    Function CheckLocalDataAvailable() As Boolean
        Dim dsTemp As DataSet
        Dim dsOperator As DataSet

        Try
            CheckLocalDataAvailable = False

            Using cnCE As New SqlCeConnection(strConnectionStringCE)
                If SQLCECheckTableExists(cnCE, "Products") And _
                        SQLCECheckTableExists(cnCE, "Operator") And _
                        SQLCECheckTableExists(cnCE, "ProductType") Then

                    dsTemp = SQLCEReturnDataSet("Select * From Products")
                    dsOperator = SQLCEReturnDataSet("Select * From Operator")

                    If (dsTemp.Tables(0).Rows.Count > 0 And _
                        dsOperator.Tables(0).Rows.Count > 0) Then
                        CheckLocalDataAvailable = True
                    End If
                End If
            End Using
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Product code of the one barcode on the local Pallet table, "PALLET-MIX" when it holds more
    ''' than one and "" when it is empty. Moved here from mdlIXRORIOWinCETerminal.DeviceHelpers.vb.
    ''' </summary>
    Function GetPalletProductCode() As String
        Dim strSQL As String
        Dim dsPallet As DataSet

        Try
            GetPalletProductCode = ""
            strSQL = "SELECT fldProductEANBarcode FROM Pallet GROUP BY fldProductEANBarcode"
            dsPallet = SQLCEReturnDataSet(strSQL)

            If dsPallet.Tables(0).Rows.Count = 1 Then
                GetPalletProductCode = GetProductCodeByEANBarcode(CLng(dsPallet.Tables(0).Rows(0).Item(0)))
            ElseIf dsPallet.Tables(0).Rows.Count > 1 Then
                GetPalletProductCode = "PALLET-MIX"
            End If
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Company of an SMS order (Orders.CompanyID), 0 when the order is not found.
    ''' </summary>
    Public Function GetCustomerIDFromOrderID(ByVal lngOrderID As Long) As Long
        Dim lngCompanyID As Long = 0

        Try
            Dim strSQL As String = "SELECT CompanyID FROM Orders WHERE (OrderID = " & lngOrderID & ")"
            Dim dsOrder As DataSet = clsSQLServer.GetDataSetSMS_SQL(strSQL)

            If dsOrder.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsOrder.Tables(0).Rows(0)("CompanyID")) Then
                lngCompanyID = CLng(dsOrder.Tables(0).Rows(0)("CompanyID"))
            End If
        Catch ex As Exception
            MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
        End Try

        Return lngCompanyID
    End Function

    ''' <summary>
    ''' A Sastek carcass label carries its own kill number and weight, which the server's KILL table
    ''' may not hold yet. With strBatchEnableSastekBarcode on, each batch kill number not yet in
    ''' KILL is written there with the batch date, weight and operator. Errors reach the caller.
    ''' </summary>
    Public Sub InsertKillDataFromBatchCarcassScanSastek(ByVal dsBatches As DataSet)
        If UCase(strBatchEnableSastekBarcode) <> "TRUE" Then Exit Sub

        Using cnSQL As New SqlClient.SqlConnection(strConnectionStringSQL_IXRORIO)
            cnSQL.Open()
            ' fldKillNumber is an identity column, so the known numbers need IDENTITY_INSERT.
            Using cmdIdentity As New SqlClient.SqlCommand("SET IDENTITY_INSERT [KILL] ON", cnSQL)
                cmdIdentity.ExecuteNonQuery()
            End Using
            For Each drBatch As DataRow In dsBatches.Tables(0).Rows
                Using cmdCheck As New SqlClient.SqlCommand("SELECT COUNT(*) FROM [KILL] WHERE fldKillNumber = @fldKillNumber", cnSQL)
                    cmdCheck.Parameters.AddWithValue("@fldKillNumber", CLng(drBatch("fldKillNumber")))
                    If CInt(cmdCheck.ExecuteScalar()) > 0 Then Continue For
                End Using
                clsSQLKill.Insert(cnSQL, CLng(drBatch("fldKillNumber")), Nothing, CDate(drBatch("fldBatchDate")), _
                    CDec(drBatch("fldBatchWeight")), 0, CShort(drBatch("fldOperatorCode")), _
                    Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                    Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                    Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                    Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                    Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                    Nothing, Nothing)
            Next
            Using cmdIdentity As New SqlClient.SqlCommand("SET IDENTITY_INSERT [KILL] OFF", cnSQL)
                cmdIdentity.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module
