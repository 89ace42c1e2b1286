Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module mdlRenveTec

#Region "Download"
    ''' <summary>
    ''' Reloads the local Products table from the server's active products. The server query runs
    ''' first, so if it throws, the local rows are left as they were. Local rows are deleted and the
    ''' new ones inserted only after a dataset has arrived. Any exception is caught here and shown,
    ''' so the caller gets no sign of failure.
    ''' </summary>
    Public Sub DownloadProductsWS_1()
        Dim dsProducts As New DataSet
        Dim strSQLSelect As String

        Try
            ' Each constant is a server column name, and the SELECT below lists the columns in
            ' this order from the server table PRODUCT.
            Const Fld_Product_Code As String = "fldProductCode"
            Const Fld_Product_eANBarcode As String = "fldProductEANBarcode"
            Const Fld_Product_Description As String = "fldProductDescription"
            Const Fld_Product_DefaultPrice As String = "fldProductPrice"
            Const Fld_Product_CustomerCode As String = "fldProductCustCode"
            Const Fld_Product_Grade As String = "fldProductGrade"
            Const Fld_Product_BaseWeight As String = "fldProductWeightBase"
            Const Fld_Product_PriceRetailPrice1 As String = "fldPriceRetailPrice1"
            Const Fld_Product_PriceRetailPrice2 As String = "fldPriceRetailPrice2"
            Const Fld_Product_PriceRetailPrice3 As String = "fldPriceRetailPrice3"
            Const Fld_Product_PriceRetailPrice4 As String = "fldPriceRetailPrice4"
            Const Fld_Product_PriceRetailPrice5 As String = "fldPriceRetailPrice5"
            Const Fld_Product_PriceRetailPrice6 As String = "fldPriceRetailPrice6"
            Const Fld_Product_PriceRetailPrice7 As String = "fldPriceRetailPrice7"
            Const Fld_Product_PriceRetailPrice8 As String = "fldPriceRetailPrice8"
            Const Fld_Product_PriceRetailPrice9 As String = "fldPriceRetailPrice9"
            Const Fld_Product_PriceRetailPrice10 As String = "fldPriceRetailPrice10"

            ' Only rows with fldProductActive = 1 come back, so a product made inactive on the
            ' server is gone from the local table after the next reload.
            strSQLSelect = "SELECT " & Fld_Product_Code & ", " & Fld_Product_eANBarcode & ", " & Fld_Product_Description & ", " & Fld_Product_DefaultPrice & ", " & Fld_Product_CustomerCode & ", " & Fld_Product_Grade & ", " & Fld_Product_BaseWeight & ", " & Fld_Product_PriceRetailPrice1 & ", " & Fld_Product_PriceRetailPrice2 & ", " & Fld_Product_PriceRetailPrice3 & ", " & Fld_Product_PriceRetailPrice4 & ", " & Fld_Product_PriceRetailPrice5 & ", " & Fld_Product_PriceRetailPrice6 & ", " & Fld_Product_PriceRetailPrice7 & ", " & Fld_Product_PriceRetailPrice8 & ", " & Fld_Product_PriceRetailPrice9 & ", " & Fld_Product_PriceRetailPrice10 & " " &
                        "FROM PRODUCT " &
                        "WHERE fldProductActive = 1"

            dsProducts = clsSQLServer.GetDataSetIXRORIO_SQL(strSQLSelect)
            ' This connection is used only for the delete, because InsertProductsToTable is given
            ' the dataset alone. Using closes and disposes the connection even when a step throws.
            Using sqlconnection As New SqlCeConnection(strConnectionStringCE)
                sqlconnection.Open()
                SQLCEDeleteTableRecords(sqlconnection, "Products")
                DelaymSeconds(intmSecWSDelay)
                ' If the insert fails after the delete, the rows deleted above are not restored.
                ' The exception is shown by the Catch below.
                InsertProductsToTable(dsProducts)
                sqlconnection.Close()
            End Using

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same reload order as DownloadProductsWS_1, for DryGoods. Here it is SELECT * with
    ''' no filter, so every server row and column is passed to InsertDryGoodsToTable.
    ''' </summary>
    Public Sub DownloadDryGoodsWS()
        Try
            Dim dsDryGoods As New DataSet

            Dim strSQLSelect As String = "SELECT * FROM DryGoods"
            dsDryGoods = clsSQLServer.GetDataSetIXRORIO_SQL(strSQLSelect)

            Using sqlconnection As New SqlCeConnection(strConnectionStringCE)
                sqlconnection.Open()
                SQLCEDeleteTableRecords(sqlconnection, "DryGoods")
                DelaymSeconds(intmSecWSDelay)
                InsertDryGoodsToTable(dsDryGoods)
                sqlconnection.Close()
            End Using

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Reloads the local Operator table with active operators only. It calls the
    ''' SQLCEDeleteTableRecords overload that takes a connection string, so no connection is opened
    ''' here. The server read still happens before the delete.
    ''' </summary>
    Public Sub DownloadOperatorsWS_1()
        Try
            Dim dsOperators As New DataSet

            Dim strSQLSelect As String = "SELECT fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorMSAGraderCode, fldOperatorMaster FROM dbo.OPERATOR WHERE (fldOperatorActive = 1)"
            dsOperators = clsSQLServer.GetDataSetIXRORIO_SQL(strSQLSelect)
            SQLCEDeleteTableRecords("Operator", strConnectionStringCE)
            DelaymSeconds(intmSecWSDelay)
            InsertOperatorsToTable(dsOperators)
        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Sends one UPDATE for the LOT row whose fldLotID is lngLotID to the server through
    ''' SqlCeRemoteDataAccess.SubmitSql, so nothing is written locally. Only SqlCeException is
    ''' caught, by the inner Try. The outer Try has no Catch, so any other exception reaches the
    ''' caller.
    ''' </summary>
    Public Sub UpdateLotData(ByVal lngLotID As Long, ByVal strBreedPercentage As String, ByVal strHungMethode As String, ByVal blnHGPStatus As Boolean, ByVal blnRinseFlush As Boolean, ByVal blnMilkFedVealer As Boolean, ByVal blnSaleYard As Boolean)
        Try
            Dim rda As SqlCeRemoteDataAccess
            Dim strSQL As String
            Dim strSQLConnection As String

            Try
                Dim dblBreedPercentage As Double
                ' The percentage must parse under the invariant culture with NumberStyles.Float.
                ' For example, "45.5" gives 45.5, while "45,5" or an empty string fails, shows a
                ' message and leaves before any SQL is built or sent.
                If Not Double.TryParse(strBreedPercentage, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dblBreedPercentage) Then
                    MessageBox.Show("Invalid breed percentage: " & strBreedPercentage)
                    Exit Sub
                End If

                ' The number is written back in the invariant culture, so the decimal separator is
                ' always a dot. Each Boolean becomes 1 or 0, and the hung method is escaped and
                ' quoted. For example, lot 12 with 45.5 and blnHGPStatus True gives SET
                ' fldMSABreedPerc = 45.5, ..., fldMSAHGPStatus = 1, ... WHERE (fldLotID = 12).
                strSQL = "UPDATE [LOT] SET fldMSABreedPerc = " &
                dblBreedPercentage.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                ", fldMSAHungMethod = '" & mdlGeneralSQLCE.SqlEscapeString(strHungMethode) & "'" &
                ", fldMSAHGPStatus = " & CStr(IIf(blnHGPStatus = False, 0, 1)) &
                ", fldMSARinseFlush = " & CStr(IIf(blnRinseFlush = False, 0, 1)) &
                ", fldMSAMilkFedVealer = " & CStr(IIf(blnMilkFedVealer = False, 0, 1)) &
                ", fldMSASaleyard = " & CStr(IIf(blnSaleYard = False, 0, 1)) &
                " WHERE (fldLotID = " & lngLotID.ToString & ")"

                ' SubmitSql runs the statement on the server described by this OLE DB connection
                ' string, which is built from the module's server, database and login fields.
                strSQLConnection = "Provider=sqloledb; Data Source=" & strSQLSRV & ";Initial Catalog=" & strSQLDB_IXRORIO & " ; User Id=" & strSQLUser & ";Password=" & strSQLSAPWD
                rda = Nothing
                rda = New SqlCeRemoteDataAccess
                ' RDA sends the statement through the agent at strSQLCEAgentURL.
                ' LocalConnectionString names the local database file that RDA works with.
                rda.InternetUrl = strSQLCEAgentURL
                rda.LocalConnectionString = "Provider=Microsoft.SQLSERVER.OLEDB.CE.2.0;Data Source=" & strSQLCEDatabase
                rda.SubmitSql(strSQL, strSQLConnection)
                ' blnError is cleared only after SubmitSql returns. After a SqlCeException it
                ' keeps whatever value it had before.
                blnError = False
            Catch ex As SqlCeException
                If ex.Message <> "" Then
                    MessageBox.Show(ex.Message)
                End If
            End Try

        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Returns the answer that the web service's VerifyLotData gives for lngLotID. After any
    ''' exception the function returns False, the Boolean default, once a message has been shown.
    ''' </summary>
    Public Function VerifyMSALotData(ByVal lngLotID As Long) As Boolean
        Try
            Dim IXRORIOWebServices As New IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL

            VerifyMSALotData = IXRORIOWebServices.VerifyLotData(lngLotID)
            DelaymSeconds(intmSecWSDelay)

        Catch ex As Exception
            ' Err.Number is filled from the caught exception. Number 5 is reported as a lost
            ' wireless or web service link; any other number is shown together with the exception
            ' text.
            Select Case Err.Number
            Case 5
                MessageBox.Show("Wireless Connection or Web Service Server Not Available." & vbCrLf &
                       "Check Wireless Indicator and Try Again.", "Communication Error")
            Case Else
                MessageBox.Show("Error " & Err.Number & ": " & ex.Message)
            End Select
        Finally
        End Try
    End Function


#Region "EAN"
    ''' <summary>
    ''' Finds the local product whose barcode is the company prefix plus the product code and
    ''' returns its description. It returns "" when no product matches or an exception occurs.
    ''' </summary>
    Private Function GetEANProductDescription(ByVal lngProductCode As Long) As String
        GetEANProductDescription = ""
        Try
            Dim dsPricingLevels As New DataSet
            Dim dbeProducts As SqlCeDataAdapter
            ' The prefix string is converted to a number and added, not joined as text:
            ' strEANCompany "500000" with product code 42 gives 500042. A prefix that is not
            ' numeric throws, and the function returns "".
            Dim lngEAN As Long = CLng(CDbl(strEANCompany) + lngProductCode)

            Dim adocomm As New SqlCeConnection(strConnectionStringCE)
            adocomm.Open()

            ' The Long is placed unquoted because ProductBarcode is compared as a number.
            Dim strSQL As String = "SELECT ProductDescription FROM Products WHERE ProductBarcode = " & lngEAN
            dbeProducts = New SqlCeDataAdapter(strSQL, adocomm)
            dbeProducts.Fill(dsPricingLevels)
            adocomm.Close()
            adocomm.Dispose()

            If dsPricingLevels.Tables(0).Rows.Count > 0 Then
                ' Only the first row is used, so when two products share a barcode, the one the
                ' query returns first wins.
                GetEANProductDescription = dsPricingLevels.Tables(0).Rows(0).Item(0)
            Else
                GetEANProductDescription = ""
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Returns the barcode of the first product with the given code, or 0 when none matches or an
    ''' exception occurs. The code is escaped and quoted because ProductCode is compared as text.
    ''' </summary>
    Public Function GetProductEAN(ByVal strProductCode As String) As Long
        GetProductEAN = 0
        Try
            Dim dsEAN As New DataSet
            Dim dbeEAN As SqlCeDataAdapter

            Dim adocomm As New SqlCeConnection(strConnectionStringCE)
            adocomm.Open()

            Dim strSQL As String = "SELECT ProductBarcode FROM Products WHERE ProductCode = '" & mdlGeneralSQLCE.SqlEscapeString(strProductCode) & "'"
            dbeEAN = New SqlCeDataAdapter(strSQL, adocomm)
            dbeEAN.Fill(dsEAN)
            adocomm.Close()
            adocomm.Dispose()

            If dsEAN.Tables(0).Rows.Count > 0 Then
                ' The value is turned into text and then implicitly into Long, so a barcode that
                ' is not a whole number throws. The exception is shown and the result stays 0.
                GetProductEAN = CStr(dsEAN.Tables(0).Rows(0).Item(0))
            Else
                GetProductEAN = 0
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

#End Region

#Region "Weighbridge Sales"
    ''' <summary>
    ''' Returns the ProductWB flag for a product code. The result starts at True and stays True when
    ''' no product matches, when the stored value is NULL, or when an exception occurs. Only a
    ''' found, non-NULL value can make it False.
    ''' </summary>
    Public Function GetProductWB(ByVal strProductCode As String) As Boolean
        GetProductWB = True
        Try
            Dim dsWB As New DataSet
            Dim dbeWB As SqlCeDataAdapter

            Dim adocomm As New SqlCeConnection(strConnectionStringCE)
            adocomm.Open()

            Dim strSQL As String = "SELECT ProductWB FROM Products WHERE ProductCode = '" & mdlGeneralSQLCE.SqlEscapeString(strProductCode) & "'"
            dbeWB = New SqlCeDataAdapter(strSQL, adocomm)
            dbeWB.Fill(dsWB)
            adocomm.Close()
            adocomm.Dispose()

            ' AndAlso stops before Rows(0) is read when there are no rows, so an unknown code does
            ' not throw.
            If dsWB.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsWB.Tables(0).Rows(0).Item(0)) Then
                GetProductWB = CBool(dsWB.Tables(0).Rows(0).Item(0))
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Uses the same lookup and the same True default as GetProductWB, but keyed on the numeric
    ''' barcode, which goes into the SQL unquoted.
    ''' </summary>
    Public Function GetProductWBByEAN(ByVal lngEAN As Long) As Boolean
        GetProductWBByEAN = True
        Try
            Dim dsWB As New DataSet
            Dim dbeWB As SqlCeDataAdapter

            Dim adocomm As New SqlCeConnection(strConnectionStringCE)
            adocomm.Open()

            Dim strSQL As String = "SELECT ProductWB FROM Products WHERE ProductBarcode = " & lngEAN
            dbeWB = New SqlCeDataAdapter(strSQL, adocomm)
            dbeWB.Fill(dsWB)
            adocomm.Close()
            adocomm.Dispose()

            If dsWB.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsWB.Tables(0).Rows(0).Item(0)) Then
                GetProductWBByEAN = CBool(dsWB.Tables(0).Rows(0).Item(0))
            End If

        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try
    End Function

#End Region

#Region "Upload"
    ''' <summary>
    ''' Sends every local ScannedRecords row to the server's STOCKTAKE table through the web
    ''' service. Each ExecuteSQLStatement call carries a group of up to intSubmitSQLRecordCount
    ''' INSERT statements. ScannedRecords is cleared only when no call reported failure and nothing
    ''' threw, and blnError carries the outcome back to the caller.
    ''' </summary>
    Public Sub UploadStockTakeWS()
        Dim dsScannedRecordsCE As New DataSet
        Dim dbeScannedRecordsCE As SqlCeDataAdapter
        Dim intcommittmentCount As Int32
        Dim i As Int64
        Dim strBarcode As String
        Dim strSQL As String
        Dim strReplace As String
        Dim wStockTake As New IXRORIO.IXRORIOWebServices

        Try
            wStockTake.Url = strIXRORIOWebServicesURL
            blnError = False

            Dim adoconnectionCE As New SqlCeConnection(strConnectionStringCE)
            adoconnectionCE.Open()

            strSQL = "SELECT * FROM ScannedRecords"
            dbeScannedRecordsCE = New SqlCeDataAdapter(strSQL, adoconnectionCE)
            dbeScannedRecordsCE.Fill(dsScannedRecordsCE)
            adoconnectionCE.Close()
            adoconnectionCE.Dispose()

            ' The counter drops by one per row, and a group is sent when it reaches 0. With a
            ' group size of 50 and 120 rows, the calls carry 50, 50 and then 20 statements. A size
            ' of 0 or less never reaches 0 inside the loop, so every row goes in the final call.
            intcommittmentCount = intSubmitSQLRecordCount

            strSQL = ""
            For i = 0 To dsScannedRecordsCE.Tables(0).Rows.Count - 1
                ' Column 0 holds the scanned barcode text. Its GTIN section is passed to
                ' clsCEProducts.CheckAltBarcode, and a non-empty answer replaces every occurrence
                ' of that section within the full scanned text. Otherwise the full text is kept as
                ' it was scanned.
                strBarcode = clsGS1.GetBarcodeSection(CStr(dsScannedRecordsCE.Tables(0).Rows(i).Item(0)), clsGS1.GS1Identifier.GTIN)
                strReplace = clsCEProducts.CheckAltBarcode(strBarcode)

                If Not String.IsNullOrEmpty(strReplace) Then
                    strBarcode = Replace(CStr(dsScannedRecordsCE.Tables(0).Rows(i)(0)), strBarcode, strReplace)
                Else
                    strBarcode = CStr(dsScannedRecordsCE.Tables(0).Rows(i)(0))
                End If

                ' Columns 1 and 2 are placed unquoted as quantity and location ID, so both must be
                ' numeric and their order in ScannedRecords matters. The other columns get fixed
                ' values: empty text, weight 1, EAN 1 and a fixed fldStockTakeBBD date.
                strSQL = strSQL & " INSERT INTO STOCKTAKE " &
                                    "(fldStockTakeProductDescription, fldStockTakeProductPackage, fldStockTakeProductWeight, " &
                                      "fldStockTakeProductQty, fldStockTakeProductCode, fldStockTakeProductBarCode, " &
                                      "fldStockTakeGrade, fldStockTakeBBD, " &
                                      "fldStockTakeEAN, fldStockTakeLocationID ) " &
                                "VALUES('','',1," & dsScannedRecordsCE.Tables(0).Rows(i)(1) & ",'','" & mdlGeneralSQLCE.SqlEscapeString(strBarcode) & "','',CONVERT(DATETIME, '2000-01-01 00:00:00', 102),1, " &
                                dsScannedRecordsCE.Tables(0).Rows(i)(2) & ")"

                intcommittmentCount -= 1
                If intcommittmentCount = 0 Then
                    ' A False reply only sets blnError, and the remaining groups are still sent.
                    If Not wStockTake.ExecuteSQLStatement(strSQL) Then blnError = True
                    DelaymSeconds(intmSecWSDelay)
                    intcommittmentCount = intSubmitSQLRecordCount
                    strSQL = ""
                End If
            Next
            ' And evaluates both sides, so ExecuteSQLStatement is called with an empty string when
            ' the row count is an exact multiple of the group size. blnError is set only when
            ' leftover statements were sent and that call failed.
            If Not wStockTake.ExecuteSQLStatement(strSQL) And strSQL <> "" Then blnError = True
            DelaymSeconds(intmSecWSDelay)

            ' If any group failed, the local rows are kept. Groups that succeeded are already on
            ' the server, so a later run sends those rows again.
            If Not blnError Then ' If No Upload Errors
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
            End If

        Catch ex As Exception
            ' Any exception, including one from the local read, marks the upload as failed and
            ' skips the delete.
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sends all local orders and their detail lines to the web service in one DataSet, then clears
    ''' ScannedRecords, OrdersDetails and Orders. An exception at any step, including the upload,
    ''' sets blnError and skips the clearing, so the local orders stay for a later attempt.
    ''' </summary>
    Public Sub UploadNewOrdersWS()
        Try
            Dim dsOrdersCE As New DataSet
            Dim dsOrdersDetailsCE As New DataSet
            Dim dsOrders As New DataSet
            Dim dbeOrders As SqlCeDataAdapter
            Dim strSQL As String
            Dim ixrorioWebService As New IXRORIO.IXRORIOWebServices

            ixrorioWebService.Url = strIXRORIOWebServicesURL
            blnError = False

            'Get CE Orders
            Dim adoconnectionCE As New SqlCeConnection(strConnectionStringCE)
            adoconnectionCE.Open()

            strSQL = "SELECT * FROM Orders"
            dbeOrders = New SqlCeDataAdapter(strSQL, adoconnectionCE)
            dbeOrders.Fill(dsOrdersCE)
            adoconnectionCE.Close()
            adoconnectionCE.Dispose()

            dsOrdersCE.Tables(0).TableName = "Orders"

            ' Copy is needed because a DataTable that already belongs to dsOrdersCE cannot be
            ' added to a second DataSet. The combined set ends up with "Orders" at index 0 and
            ' "OrdersDetails" at index 1.
            dsOrders.Tables.Add(dsOrdersCE.Tables(0).Copy())
            dsOrders.Tables(0).TableName = "Orders"

            'Get CE Orders Details
            adoconnectionCE = New SqlCeConnection(strConnectionStringCE)
            adoconnectionCE.Open()

            strSQL = "SELECT * FROM OrdersDetails"
            dbeOrders = New SqlCeDataAdapter(strSQL, adoconnectionCE)
            dbeOrders.Fill(dsOrdersDetailsCE)
            adoconnectionCE.Close()
            adoconnectionCE.Dispose()

            dsOrdersDetailsCE.Tables(0).TableName = "OrdersDetails"

            dsOrders.Tables.Add(dsOrdersDetailsCE.Tables(0).Copy())
            dsOrders.Tables(1).TableName = "OrdersDetails"

            ' Orders and their lines go to the server in this single call.
            ixrorioWebService.UploadNewMobileOrders(dsOrders)
            DelaymSeconds(intmSecWSDelay)

            blnError = False

            If Not blnError Then 'If No Upload Errors
                ' The detail lines are deleted before the orders they belong to.
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)
                SQLCEDeleteTableRecords("OrdersDetails", strConnectionStringCE)
                SQLCEDeleteTableRecords("Orders", strConnectionStringCE)
            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Uploads every product with a Quantity above 0 as one order for dteSelectDate. It then clears
    ''' ScannedRecords, Orders and OrdersDetails and zeroes every product's counts. Any exception
    ''' skips the clearing and the reset and sets blnError.
    ''' </summary>
    Public Sub UploadNewOrderApendWS()
        Try
            Dim dsSalesOrderCE As New DataSet
            Dim dbeEntity As SqlCeDataAdapter
            Dim strSQL As String
            Dim ixrorioWebService As New IXRORIO.IXRORIOWebServices

            ixrorioWebService.Url = strIXRORIOWebServicesURL
            blnError = False

            'Select CE Sales Order
            Dim adoconnectionCE As New SqlCeConnection(strConnectionStringCE)
            adoconnectionCE.Open()

            ' Only products with a positive Quantity are sent. Once ResetProductsCount below has
            ' zeroed every row, no product qualifies until quantities are entered again.
            strSQL = "SELECT * FROM Products WHERE Quantity > 0"
            dbeEntity = New SqlCeDataAdapter(strSQL, adoconnectionCE)
            dbeEntity.Fill(dsSalesOrderCE)
            adoconnectionCE.Close()
            adoconnectionCE.Dispose()

            ixrorioWebService.UploadFixedCustomerOrder(dsSalesOrderCE, dteSelectDate)
            DelaymSeconds(intmSecWSDelay)

            blnError = False

            If Not blnError Then 'If No Upload Errors
                SQLCEDeleteTableRecords("ScannedRecords", strConnectionStringCE)

                SQLCEDeleteTableRecords("Orders", strConnectionStringCE)
                SQLCEDeleteTableRecords("OrdersDetails", strConnectionStringCE)

                ' blnError is False at this point, so ResetProductsCount, which does nothing while
                ' blnError is set, does run.
                ResetProductsCount()
            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sends CarcassEntry rows to the server's BONINGENTRY table through the web service, in the
    ''' same counted groups as UploadStockTakeWS. CarcassEntry is cleared only when no group failed
    ''' and nothing threw.
    ''' </summary>
    Public Sub UploadCarcassEntryWS()
        Try
            Dim dsCarcassEntryCE As New DataSet
            Dim dbeCarcassEntryCE As SqlCeDataAdapter
            Dim intcommittmentCount As Int32
            Dim i As Int64
            Dim strSQL As String

            Dim IXRORIOWebServices As New IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL

            blnError = False

            Dim adoconnectionCE As New SqlCeConnection(strConnectionStringCE)
            adoconnectionCE.Open()

            strSQL = "SELECT * FROM CarcassEntry"
            dbeCarcassEntryCE = New SqlCeDataAdapter(strSQL, adoconnectionCE)
            dbeCarcassEntryCE.Fill(dsCarcassEntryCE)
            adoconnectionCE.Close()
            adoconnectionCE.Dispose()

            intcommittmentCount = intSubmitSQLRecordCount

            strSQL = ""
            For i = 0 To dsCarcassEntryCE.Tables(0).Rows.Count - 1
                ' Every row is stamped with intCurrentOperator rather than a value from the row.
                ' Column 0 is escaped and quoted as the body number. Columns 1 and 2 go in
                ' unquoted as weight and size, so they must be numeric and in that order.
                strSQL = strSQL & " INSERT INTO BONINGENTRY (fldOperatorCode, fldBoningEntryBodyNumber, fldBoningEntryWeight, fldBoningEntrySize) " &
                                    "VALUES(" & intCurrentOperator.ToString & ",'" & mdlGeneralSQLCE.SqlEscapeString(CStr(dsCarcassEntryCE.Tables(0).Rows(i).Item(0))) & "'," &
                                    CStr(dsCarcassEntryCE.Tables(0).Rows(i).Item(1)) & "," &
                                    CStr(dsCarcassEntryCE.Tables(0).Rows(i).Item(2)) & ")"


                intcommittmentCount -= 1
                If intcommittmentCount = 0 Then
                    If Not IXRORIOWebServices.ExecuteSQLStatement(strSQL) Then blnError = True
                    DelaymSeconds(intmSecWSDelay)
                    intcommittmentCount = intSubmitSQLRecordCount
                    strSQL = ""
                End If
            Next
            ' As in UploadStockTakeWS, the final call is made even for an empty string, and only a
            ' failed non-empty call sets blnError.
            If Not IXRORIOWebServices.ExecuteSQLStatement(strSQL) And strSQL <> "" Then blnError = True
            DelaymSeconds(intmSecWSDelay)

            If Not blnError Then ' If No Upload Errors
                SQLCEDeleteTableRecords("CarcassEntry", strConnectionStringCE)
            End If

        Catch ex As Exception
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Uploads the local Batch rows to the server's BatchDetails table over a direct SqlClient
    ''' connection rather than the web service. The same rows are first passed to
    ''' InsertKillDataFromBatchCarcassScanSastek. Batch is cleared only if no exception occurs.
    ''' </summary>
    Public Sub UploadBatchesSQL()
        Try
            Dim dsBatches As New DataSet
            Dim dbeBatches As SqlCeDataAdapter
            Dim intcommittmentCount As Int32
            Dim i As Int64
            Dim strSQL As String

            Dim IXRORIOWebServices As New IXRORIO.IXRORIOWebServices
            IXRORIOWebServices.Url = strIXRORIOWebServicesURL

            blnError = False

            Dim adoconnectionCE As New SqlCeConnection(strConnectionStringCE)
            adoconnectionCE.Open()

            strSQL = "SELECT * FROM Batch"
            dbeBatches = New SqlCeDataAdapter(strSQL, adoconnectionCE)
            dbeBatches.Fill(dsBatches)
            adoconnectionCE.Close()
            adoconnectionCE.Dispose()

            intcommittmentCount = intSubmitSQLRecordCount

            strSQL = ""
            ' This runs before any BatchDetails statement is sent. If it throws, no BatchDetails
            ' rows are sent and Batch is kept.
            InsertKillDataFromBatchCarcassScanSastek(dsBatches)

            For i = 0 To dsBatches.Tables(0).Rows.Count - 1

                ' Columns are read by name here, not by position. The date is today's date at
                ' midnight, written as yyyy-MM-dd and read back with CONVERT style 102. The price
                ' and the three fee columns are always 0.
                strSQL = strSQL & " INSERT INTO BatchDetails (fldBatchDetailsDate, fldKillNumber, fldSizeID," &
                                    "fldBatchDetailsWeight, fldBatchID, fldBatchDetailsPrice, " &
                                    "fldBatchDetailsKillFee, fldBatchDetailsBoningFee, fldBatchDetailsHideRabate) " &
                                    "VALUES(CONVERT(DATETIME, '" & Format(DateTime.Now, "yyyy-MM-dd") & " 00:00:00', 102)," &
                                    dsBatches.Tables(0).Rows(i).Item("fldKillNumber") & "," &
                                    dsBatches.Tables(0).Rows(i).Item("fldSize") & "," &
                                    dsBatches.Tables(0).Rows(i).Item("fldBatchWeight") & "," &
                                    dsBatches.Tables(0).Rows(i).Item("fldBatchID") & "," &
                                    "0," & "0," & "0," &
                                    "0)"

                intcommittmentCount -= 1
                If intcommittmentCount = 0 Then
                    ' Each full group opens its own connection, runs all of its INSERT statements
                    ' as one command, and closes the connection. A failure throws and goes to the
                    ' Catch below, rather than setting a flag the way the web service path does.
                    Using adocomm As New SqlClient.SqlConnection(strConnectionStringSQL_IXRORIO)
                        Dim poCommand As New SqlClient.SqlCommand(strSQL, adocomm)
                        adocomm.Open()
                        poCommand.ExecuteNonQuery()
                        adocomm.Close()
                    End Using
                    intcommittmentCount = intSubmitSQLRecordCount
                    strSQL = ""
                End If
            Next

            ' The leftover group is sent only when it is non-empty, so an empty command never runs
            ' here.
            If strSQL <> "" Then
                Using adocomm As New SqlClient.SqlConnection(strConnectionStringSQL_IXRORIO)
                    Dim poCommand As New SqlClient.SqlCommand(strSQL, adocomm)
                    adocomm.Open()
                    poCommand.ExecuteNonQuery()
                    adocomm.Close()
                End Using
            End If

            blnError = False

            If Not blnError Then ' If No Upload Errors
                SQLCEDeleteTableRecords("Batch", strConnectionStringCE)
            End If

        Catch ex As Exception
            ' Groups sent before the failure stay on the server, while Batch keeps all of its
            ' rows.
            blnError = True
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
        End Try
    End Sub

#End Region

End Module
