' Provides shared data-access routines for the xStock table of a SQL Server Compact database. It
' inserts a stock row under a newly generated StockID, looks up the received date for an order
' number, batch and product, reads rows for either weight-based or count-based stock, and deletes
' one row by StockID or all rows. Insert returns the StockID it created, which is the key that the
' single-row Delete expects. Every routine works on a SqlCeConnection from the caller and keeps no
' state. All routines except GetReceivedDate wrap failures in an ApplicationException that carries
' the original as InnerException.
Option Strict On

Imports System.Data.SqlServerCe

''' <summary>
''' Has only Shared members, and Delete is the one method with two overloads, told apart by whether
''' a StockID is given.
''' </summary>
Public Class clsCExStock

#Region "Methods"

    ''' <summary>
    ''' Insert a record to the "xStock" table.
    ''' </summary>
    ''' <param name="scConnection">SqlCeConnection to the database.</param>
    Friend Overloads Shared Function Insert( _
        ByVal scConnection As SqlCeConnection, _
        ByVal dtStockDate As DateTime?, _
        ByVal dtStockReceivedDate As DateTime?, _
        ByVal strStockPurchaseOrderNumber As String, _
        ByVal strStockBatch As String, _
        ByVal strProductCode As String, _
        ByVal decStockQty As Decimal?, _
        ByVal decStockWeight As Decimal?, _
        ByVal decStockQtyUsed As Decimal?, _
        ByVal decStockWeightUsed As Decimal?, _
        ByVal strStockScannedCode As String) As Guid

        ' Builds a fixed INSERT that names all eleven columns. Every value arrives through a
        ' parameter, so text in the string arguments cannot change the statement.
        Try
            ' Set the insert command text.
            Dim strInsertCommand As String = _
                "INSERT INTO [xStock] (" & _
                "[StockID]" & _
                ", [StockDate]" & _
                ", [StockReceivedDate]" & _
                ", [StockPurchaseOrderNumber]" & _
                ", [StockBatch]" & _
                ", [ProductCode]" & _
                ", [StockQty]" & _
                ", [StockWeight]" & _
                ", [StockQtyUsed]" & _
                ", [StockWeightUsed]" & _
                ", [StockScannedCode]" & _
                ") VALUES (" & _
                "@StockID" & _
                ", @StockDate" & _
                ", @StockReceivedDate" & _
                ", @StockPurchaseOrderNumber" & _
                ", @StockBatch" & _
                ", @ProductCode" & _
                ", @StockQty" & _
                ", @StockWeight" & _
                ", @StockQtyUsed" & _
                ", @StockWeightUsed" & _
                ", @StockScannedCode" & _
                ")"

            ' Generate a new UniqueIdentifier for the record.
            Dim guidReturn As Guid = Guid.NewGuid()

            ' StockID is created on the client before the command runs, so the caller gets the key
            ' without a second query. If ExecuteNonQuery throws, the Return below is skipped and
            ' the generated Guid is discarded.
            Using scCommand As New SqlCeCommand(strInsertCommand, scConnection)

                ' Set the command parameters.
                scCommand.Parameters.Add("@StockID", SqlDbType.UniqueIdentifier).Value = guidReturn

                ' As with every optional argument below, Nothing becomes DBNull.Value (SQL NULL)
                ' and a present value is sent as it is, while an empty string is stored as empty
                ' and not as NULL. Quantities and weights are not checked here, so zero or
                ' negative decimals are written unchanged.
                If dtStockDate Is Nothing Then
                    scCommand.Parameters.Add("@StockDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockDate", SqlDbType.DateTime).Value = dtStockDate
                End If

                If dtStockReceivedDate Is Nothing Then
                    scCommand.Parameters.Add("@StockReceivedDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockReceivedDate", SqlDbType.DateTime).Value = dtStockReceivedDate
                End If

                If strStockPurchaseOrderNumber Is Nothing Then
                    scCommand.Parameters.Add("@StockPurchaseOrderNumber", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockPurchaseOrderNumber", SqlDbType.NVarChar).Value = strStockPurchaseOrderNumber
                End If

                If strStockBatch Is Nothing Then
                    scCommand.Parameters.Add("@StockBatch", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockBatch", SqlDbType.NVarChar).Value = strStockBatch
                End If

                If strProductCode Is Nothing Then
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@ProductCode", SqlDbType.NVarChar).Value = strProductCode
                End If

                If decStockQty Is Nothing Then
                    scCommand.Parameters.Add("@StockQty", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockQty", SqlDbType.Decimal).Value = decStockQty
                End If

                If decStockWeight Is Nothing Then
                    scCommand.Parameters.Add("@StockWeight", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockWeight", SqlDbType.Decimal).Value = decStockWeight
                End If

                If decStockQtyUsed Is Nothing Then
                    scCommand.Parameters.Add("@StockQtyUsed", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockQtyUsed", SqlDbType.Decimal).Value = decStockQtyUsed
                End If

                If decStockWeightUsed Is Nothing Then
                    scCommand.Parameters.Add("@StockWeightUsed", SqlDbType.Decimal).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockWeightUsed", SqlDbType.Decimal).Value = decStockWeightUsed
                End If

                If strStockScannedCode Is Nothing Then
                    scCommand.Parameters.Add("@StockScannedCode", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@StockScannedCode", SqlDbType.NVarChar).Value = strStockScannedCode
                End If

                ' Execute the command.
                scCommand.ExecuteNonQuery()

            End Using

            ' Return the ID that was generated for the record.
            Return guidReturn

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsPCSxStock.Insert: " & _
                "Error inserting record to table ""xStock"": " & exp.Message, exp)

        End Try
    End Function

    ''' <summary>
    ''' Get the Received Date
    ''' </summary>
    ''' <remarks>9/20/2010 Created</remarks>
    Friend Shared Function GetReceivedDate( _
            ByVal SQLCEConnection As SqlCeConnection, _
            ByVal StockPurchaseOrderNumber As String, _
            ByVal StockBatch As String, _
            ByVal ProductCode As String) As DateTime
        ' Returns the received date of a matching stock row. This method has no Try, so a closed
        ' connection or an SQL error reaches the caller as the raw SqlCe exception rather than as
        ' an ApplicationException.
        Dim SQLCECmd As SqlCeCommand
        ' New DateTime is DateTime.MinValue, which is also the result when no row matches the
        ' three arguments.
        Dim ReceivedDate As New DateTime
        Dim SQLCECmdSQL As String
        Dim SQLCEDataReader As SqlCeDataReader
        ' TOP(1) without ORDER BY picks any one match when several rows share the order number,
        ' batch and product, so the loop body runs at most once. If that row's StockReceivedDate
        ' is NULL, the empty date is returned.
        SQLCECmdSQL = "SELECT  TOP(1) StockReceivedDate FROM xStock WHERE (StockPurchaseOrderNumber = @StockPurchaseOrderNumber) AND (StockBatch = @StockBatch) AND (ProductCode = @ProductCode)"
        SQLCECmd = New SqlCeCommand(SQLCECmdSQL, SQLCEConnection)
        ' Using on the command created above disposes it when the block ends, including when
        ' ExecuteReader throws.
        Using SQLCECmd
        With SQLCECmd
            ' The columns are compared with =, so rows whose StockBatch, order number or product
            ' is NULL never match, whatever arguments are passed.
            .Parameters.AddWithValue("@StockPurchaseOrderNumber", StockPurchaseOrderNumber).Value = StockPurchaseOrderNumber
            .Parameters.AddWithValue("@StockBatch", StockBatch).Value = StockBatch
            .Parameters.AddWithValue("@ProductCode", ProductCode).Value = ProductCode
        End With
        SQLCEDataReader = SQLCECmd.ExecuteReader
        Using SQLCEDataReader
        While SQLCEDataReader.Read
            ' IsDBNull is checked first because CDate cannot convert DBNull. The reader returns an
            ' Object, which Option Strict requires to be converted explicitly.
            If Not SQLCEDataReader.IsDBNull(0) Then ReceivedDate = CDate(SQLCEDataReader(0))
        End While
        SQLCEDataReader.Close()
        End Using
        End Using
        Return ReceivedDate
    End Function
    ''' <summary>
    ''' Gets the data from the "xStock" table.
    ''' </summary>
    ''' <param name="scConnection">SqlCeConnection to the database.</param>
    ''' <returns>DataSet with the data from the "xStock" table.</returns>
    Friend Overloads Shared Function GetDataSet( _
            ByVal scConnection As SqlCeConnection, _
            ByVal blnIsWeightBase As Boolean) As DataSet

        ' blnIsWeightBase selects one of two queries. Both fill a DataTable named xStock, but
        ' their columns differ, so callers must read the columns that belong to the branch they
        ' asked for.
        Try
            ' Set the select command text.
            Dim strSelectCommand As String
            ' Weight-based: returns raw rows, one per stock record, whose StockWeight is greater
            ' than zero. Rows with a NULL StockWeight fail both this filter and the HAVING of the
            ' other branch, so they appear in neither result.
            If blnIsWeightBase Then
                strSelectCommand = _
                "SELECT StockID, StockDate, StockReceivedDate, StockPurchaseOrderNumber, StockBatch" & _
                ", ProductCode, StockQty, StockWeight, StockQtyUsed, StockWeightUsed, StockScannedCode" & _
                " FROM xStock WHERE(StockWeight > 0)"
            Else
                ' Count-based: groups rows that agree on every listed column and reports
                ' COUNT(StockQty), the number of non-NULL StockQty values in the group, under the
                ' name StockQty, not their sum. For example, three rows alike in date, order
                ' number, batch, product, used amounts and scanned code, each with StockQty 5 and
                ' StockWeight 0, come back as one row with StockQty 3. StockID and
                ' StockReceivedDate are absent from this result.
                strSelectCommand = _
                "SELECT StockDate, " & _
                "StockPurchaseOrderNumber, " & _
                "StockBatch, " & _
                "ProductCode, " & _
                "COUNT(StockQty) AS StockQty, " & _
                "StockWeight, " & _
                "StockQtyUsed, " & _
                "StockWeightUsed, " & _
                "StockScannedCode " & _
                "FROM xStock GROUP BY StockDate, " & _
                "StockPurchaseOrderNumber, " & _
                "StockBatch, " & _
                "ProductCode, " & _
                "StockWeight, " & _
                "StockQtyUsed, " & _
                "StockWeightUsed, " & _
                "StockScannedCode " & _
                "HAVING(StockWeight = 0)"
            End If

            ' Fill opens the connection if it is closed and puts it back in its earlier state. The
            ' Using blocks release the command and the adapter even when the Return leaves from
            ' inside them.
            Using scCommand As New SqlCeCommand(strSelectCommand, scConnection)

                ' Create a SqlCeDataAdapter object.
                Using scDataAdapter As New SqlCeDataAdapter(scCommand)

                    ' Create the DataSet.
                    Dim dtData = New DataSet()

                    ' Fill the DataSet.
                    scDataAdapter.Fill(dtData, "xStock")

                    ' Return the filled DataSet.
                    Return dtData

                End Using

            End Using

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsPCSxStock.GetDataSet: " & _
                "Error retrieving data from table ""xStock""" & _
                ": " & exp.Message, exp)

        End Try
    End Function

    ''' <summary>
    ''' Delete a record from the "xStock" table.
    ''' </summary>
    ''' <param name="scConnection">SqlCeConnection to the database.</param>
    Friend Overloads Shared Sub Delete( _
        ByVal scConnection As SqlCeConnection, _
        ByVal guidStockID As Guid)

        ' Deletes the rows whose StockID equals the argument. A Guid returned by Insert identifies
        ' its row, and an unknown ID deletes nothing without raising an error.
        Try
            ' Set the delete command text.
            Dim strUpdateCommand As String = _
                "DELETE FROM [xStock] WHERE [StockID] = @StockID"

            Using scCommand As New SqlCeCommand(strUpdateCommand, scConnection)

                ' Set the command parameters.
                scCommand.Parameters.AddWithValue("@StockID", guidStockID)

                ' Execute the command.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsPCSxStock.Delete: " & _
                "Error deleting data from table ""xStock""" & _
                ": " & exp.Message, exp)

        End Try
    End Sub

    ''' <summary>
    ''' Delete all records from the "xStock" table.
    ''' </summary>
    ''' <param name="scConnection">SqlCeConnection to the database.</param>
    Friend Overloads Shared Sub Delete( _
            ByVal scConnection As SqlCeConnection)

        ' Clears the whole xStock table in one unfiltered statement. An already empty table is not
        ' an error.
        Try
            ' Set the delete command text.
            Dim strDeleteCommand As String = "DELETE FROM [xStock]"

            Using scCommand As New SqlCeCommand(strDeleteCommand, scConnection)

                ' Execute the command.
                scCommand.ExecuteNonQuery()

            End Using

        Catch exp As Exception

            ' Wrap the exception in an application-defined exception and throw it.
            Throw New ApplicationException( _
                "clsPCSxStock.Delete: " & _
                "Error deleting data from table ""xStock""" & _
                ": " & exp.Message, exp)

        End Try
    End Sub

#End Region

End Class
