' Copies downloaded reference data, held as DataSets, into the terminal's local tables. Each
' Insert...ToTable routine reads only the first table of its DataSet, converts and trims each
' row's columns, and hands them to a matching InsertNew... routine one row at a time. The last two
' routines instead build SQL INSERT text themselves and run it through SQLCEExecuteSQLStatement
' against strConnectionStringCE. Text columns are cut to the length held in the module variable
' intSubmitSQLRecordCount. Any exception ends the routine at once: rows already written stay, the
' remaining rows are dropped, and the message is shown to the user.
Option Strict Off
Option Explicit On

Imports RenveTec.clsSScanner
Imports datalogic.pdc
Imports System.Data.SqlServerCe

#Region "Class Declaration - mdlIXRORIOWinCETerminal"
Partial Module mdlIXRORIOWinCETerminal

#Region "Module Constant Declaration - mdlIXRORIOWinCETerminal"

#End Region

#Region "Module Variable Declaration - mdlIXRORIOWinCETerminal"

#End Region

#Region "Module Procedure Declaration - mdlIXRORIOWinCETerminal"

#Region "Data Insertion Procedures"

#Region "New Data files"

#Region "InsertDryGoodsToTable"

	''' <summary>
	''' Inserts dry goods rows from last to first, with the description cut to at most
	''' intSubmitSQLRecordCount characters and the price converted to Single.
	''' </summary>
	Public Sub InsertDryGoodsToTable(ByVal ds As DataSet)

		Try

			Dim i As Integer = 0
			' An empty table inserts nothing. A DataSet with no tables throws here, and the Catch
			' block below reports it.
			If ds.Tables(0).Rows.Count > 0 Then
				' The loop stops before row 0, which is handled after the loop. For example, with
				' 3 rows the loop inserts rows 2 and 1 and then leaves i at 0. With 1 row the loop
				' body never runs and i stays 0, so every row is still inserted exactly once.
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					InsertNewDryGood( _
					CType(ds.Tables(0).Rows(i)("fldDryGoodCode"), String), Mid(CType(ds.Tables(0).Rows(i)("fldDryGoodDescription"), String), 1, intSubmitSQLRecordCount), _
					CType(ds.Tables(0).Rows(i)("fldDryGoodPrice"), Single) _
					)
				Next
				' When the loop ends, i is 0, so this inserts the first row.
				InsertNewDryGood( _
					CType(ds.Tables(0).Rows(i)("fldDryGoodCode"), String), Mid(CType(ds.Tables(0).Rows(i)("fldDryGoodDescription"), String), 1, intSubmitSQLRecordCount), _
					CType(ds.Tables(0).Rows(i)("fldDryGoodPrice"), Single) _
					)
			End If

		Catch oExcept As Exception

			' Errors are shown in a message box rather than passed back to the caller, so the
			' caller cannot tell a partial load from a full one. Messages that are empty are not
			' shown.
			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertOperatorsToTable"

	''' <summary>
	''' Loads operators in the same last-to-first order, stripping and truncating fields before each
	''' InsertNewOperator call.
	''' </summary>
	Public Sub InsertOperatorsToTable(ByVal ds As DataSet)

		Dim intOperatorId As Integer
		Dim strOperatorName As String
		Dim strOperatorPassword As String
		Dim strMSAGraderCode As String
		Dim blnIsMaster As Boolean
		Try

			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					intOperatorId = CType(ds.Tables(0).Rows(i)("fldOperatorCode"), Integer)
					' Apostrophes are removed from the name before it is cut to
					' intSubmitSQLRecordCount characters. For example, "O'Brien" becomes "OBrien".
					strOperatorName = Mid(Replace(CType(ds.Tables(0).Rows(i)("fldOperatorName"), String), "'", ""), 1, intSubmitSQLRecordCount)
					' The password is cut to intmSecWSDelay characters, not to
					' intSubmitSQLRecordCount as the other text fields are.
					strOperatorPassword = Mid(CType(ds.Tables(0).Rows(i)("fldOperatorPassword"), String), 1, intmSecWSDelay)
					' Unlike the other columns, the raw field object is passed to
					' ConnvertStringWithNull instead of being cast straight to String.
					strMSAGraderCode = mdlGeneralRoutines.ConnvertStringWithNull(ds.Tables(0).Rows(i)("fldOperatorMSAGraderCode"))
					blnIsMaster = CBool(ds.Tables(0).Rows(i)("fldOperatorMaster"))
					InsertNewOperator(intOperatorId, strOperatorName, strOperatorPassword, strMSAGraderCode, blnIsMaster)
				Next

				' i is 0 here, so this block repeats the loop body for the first row.
				intOperatorId = CType(ds.Tables(0).Rows(i)("fldOperatorCode"), Integer)
				strOperatorName = Mid(Replace(CType(ds.Tables(0).Rows(i)("fldOperatorName"), String), "'", ""), 1, intSubmitSQLRecordCount)
				strOperatorPassword = Mid(CType(ds.Tables(0).Rows(i)("fldOperatorPassword"), String), 1, intmSecWSDelay)
				strMSAGraderCode = mdlGeneralRoutines.ConnvertStringWithNull(ds.Tables(0).Rows(i)("fldOperatorMSAGraderCode"))
				blnIsMaster = CBool(ds.Tables(0).Rows(i)("fldOperatorMaster"))
				InsertNewOperator(intOperatorId, strOperatorName, strOperatorPassword, strMSAGraderCode, blnIsMaster)

			End If

		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertSMSCompaniesToTable"

	''' <summary>
	''' Loads companies. The ID is read as Long but passed to InsertNewSMSCompany through CInt. An
	''' ID outside the Integer range throws an OverflowException, which ends the load at that row.
	''' </summary>
	Public Sub InsertSMSCompaniesToTable(ByVal ds As DataSet)
		Dim lngCompanyId As Long
		Dim strCompanyName As String

		Try
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					lngCompanyId = CType(ds.Tables(0).Rows(i)("CompanyID"), Long)
					' The company name is not truncated, unlike the text fields in the other
					' loaders.
					strCompanyName = CType(ds.Tables(0).Rows(i)("CompanyName"), String)
					InsertNewSMSCompany(CInt(lngCompanyId), strCompanyName)
				Next
				lngCompanyId = CType(ds.Tables(0).Rows(i)("CompanyID"), Long)
				strCompanyName = CType(ds.Tables(0).Rows(i)("CompanyName"), String)
				InsertNewSMSCompany(CInt(lngCompanyId), strCompanyName)
			End If
		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try
	End Sub

#End Region

#Region "InsertProductTypesToTable"

	''' <summary>
	''' Loads product types, with the ID cast to Integer and the description truncated. It uses the
	''' same loop-then-row-0 order as the other loaders.
	''' </summary>
	Public Sub InsertProductTypesToTable(ByVal ds As DataSet)
		Try
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					InsertNewProductType( _
					CType(ds.Tables(0).Rows(i)("fldProductTypeID"), Integer), Mid(CType(ds.Tables(0).Rows(i)("fldProductTypeDescription"), String), 1, intSubmitSQLRecordCount) _
					)
				Next
				InsertNewProductType( _
				CType(ds.Tables(0).Rows(i)("fldProductTypeID"), Integer), Mid(CType(ds.Tables(0).Rows(i)("fldProductTypeDescription"), String), 1, intSubmitSQLRecordCount) _
				)
			End If
		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertProductLocationToTable"

	''' <summary>
	''' Loads product locations in the same way as product types, but from the fldProductLocation
	''' columns.
	''' </summary>
	Public Sub InsertProductLocationToTable(ByVal ds As DataSet)
		Try
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					InsertNewProductLocation( _
					CType(ds.Tables(0).Rows(i)("fldProductLocationID"), Integer), Mid(CType(ds.Tables(0).Rows(i)("fldProductLocationDescription"), String), 1, intSubmitSQLRecordCount) _
					)
				Next
				InsertNewProductLocation( _
				CType(ds.Tables(0).Rows(i)("fldProductLocationID"), Integer), Mid(CType(ds.Tables(0).Rows(i)("fldProductLocationDescription"), String), 1, intSubmitSQLRecordCount) _
				)
			End If
		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertPalletLocationToTable"

	''' <summary>
	''' Loads pallet locations with the same ID-plus-truncated-description pattern.
	''' </summary>
	Public Sub InsertPalletLocationToTable(ByVal ds As DataSet)
		Try
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					InsertNewPalletLocation( _
					CType(ds.Tables(0).Rows(i)("fldPalletLocationID"), Integer), Mid(CType(ds.Tables(0).Rows(i)("fldPalletLocationDescription"), String), 1, intSubmitSQLRecordCount) _
					)
				Next
				InsertNewPalletLocation( _
				CType(ds.Tables(0).Rows(i)("fldPalletLocationID"), Integer), Mid(CType(ds.Tables(0).Rows(i)("fldPalletLocationDescription"), String), 1, intSubmitSQLRecordCount) _
				)
			End If
		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertSuppliersToTable"

	''' <summary>
	''' Loads suppliers. Both the code and the name are cut to intSubmitSQLRecordCount characters.
	''' </summary>
	Public Sub InsertSuppliersToTable(ByVal ds As DataSet)
		Try
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then

				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					InsertNewSupplier( _
													 Mid(CType(ds.Tables(0).Rows(i)("fldSupplierCode"), String), 1, intSubmitSQLRecordCount), _
													  Mid(CType(ds.Tables(0).Rows(i)("fldSupplierName"), String), 1, intSubmitSQLRecordCount) _
													 )
				Next
				InsertNewSupplier( _
												 Mid(CType(ds.Tables(0).Rows(i)("fldSupplierCode"), String), 1, intSubmitSQLRecordCount), _
												  Mid(CType(ds.Tables(0).Rows(i)("fldSupplierName"), String), 1, intSubmitSQLRecordCount) _
												 )

			End If

		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertSizeToTable"

	''' <summary>
	''' Loads sizes. The ID is read as Long here, while the other lookup loaders cast their IDs to
	''' Integer.
	''' </summary>
	Public Sub InsertSizeToTable(ByVal ds As DataSet)
		Try
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					InsertNewSize( _
					CType(ds.Tables(0).Rows(i)("fldSizeID"), Long), Mid(CType(ds.Tables(0).Rows(i)("fldSizeDescription"), String), 1, intSubmitSQLRecordCount) _
					)
				Next
				InsertNewSize( _
				CType(ds.Tables(0).Rows(i)("fldSizeID"), Long), Mid(CType(ds.Tables(0).Rows(i)("fldSizeDescription"), String), 1, intSubmitSQLRecordCount) _
				)
			End If
		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertGoodsDespatchedToTable"

	''' <summary>
	''' Loads despatched order items. Only rows whose ProductPLUCode resolves to a numeric product
	''' barcode are inserted, and each inserted row gets a fresh ID from GetNextGoodsDespatchedID.
	''' </summary>
	Public Sub InsertGoodsDespatchedToTable(ByVal ds As DataSet)

		Dim lngCarcassBarcodeNo As Long
		Dim lngOrderItemID As Long
		Dim strCarcassItem As String
		Dim strOrderItemNote As String
		Dim sngCarcassWeight As Single
		Dim sngActualQty As Single
		Dim sngOrderItemQty As Single
		Dim blnWeightBased As Boolean
		Try
			Dim i As Integer = 0
			Dim strPLUCode As String
			Dim intNotFound As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = ds.Tables(0).Rows.Count - 1 To 1 Step -1
					strPLUCode = CType(ds.Tables(0).Rows(i)("ProductPLUCode"), String)
					' GetProductBarcodeByProductCode returns the text "Not Found" or "Null" when
					' there is no barcode. Because Or does not short-circuit, both comparisons
					' always run, so the lookup runs twice here and once more in the Else branch.
					If GetProductBarcodeByProductCode(strPLUCode) = "Not Found" Or GetProductBarcodeByProductCode(strPLUCode) = "Null" Then
						lngCarcassBarcodeNo = 0
						intNotFound = intNotFound + 1
					Else
						' A barcode string that is not numeric makes this conversion throw, which
						' stops the load for all remaining rows.
						lngCarcassBarcodeNo = CType(GetProductBarcodeByProductCode(strPLUCode), Long)
					End If

					' Rows with no barcode are skipped and counted in intNotFound. A barcode that
					' converts to 0 is skipped too, but it is not counted.
					If lngCarcassBarcodeNo <> 0 Then
						lngOrderItemID = CType( _
						ds.Tables(0).Rows(i)("ProductID"), Long)
						strCarcassItem = CType( _
						ds.Tables(0).Rows(i)("OrderItemType"), String)
						sngCarcassWeight = CType( _
						ds.Tables(0).Rows(i)("OrderItemWeight"), Single)
						sngActualQty = CType( _
						ds.Tables(0).Rows(i)("ItemQuantity"), Single)
						sngOrderItemQty = CType( _
						ds.Tables(0).Rows(i)("OrderItemQuantity"), Single)
						blnWeightBased = CType( _
						ds.Tables(0).Rows(i)("ProductWeightBased"), Boolean)
						strOrderItemNote = CType( _
						ds.Tables(0).Rows(i)("OrderItemNote"), String)
						' GetNextGoodsDespatchedID is called once per inserted row, so skipped
						' rows do not use up an ID.
						InsertNewGoodsDespatched( _
						GetNextGoodsDespatchedID(), lngCarcassBarcodeNo, lngOrderItemID, strCarcassItem, strOrderItemNote, sngCarcassWeight, sngActualQty, sngOrderItemQty, blnWeightBased _
						)
					End If
				Next
				' i is 0 after the loop, so this repeats the lookup, skip and insert steps for the
				' first row.
				strPLUCode = CType( _
				ds.Tables(0).Rows(i)("ProductPLUCode"), String)
				If GetProductBarcodeByProductCode(strPLUCode) = "Not Found" Or GetProductBarcodeByProductCode(strPLUCode) = "Null" Then
					lngCarcassBarcodeNo = 0
					intNotFound = intNotFound + 1
				Else
					lngCarcassBarcodeNo = CType(GetProductBarcodeByProductCode(strPLUCode), Long)
				End If
				If lngCarcassBarcodeNo <> 0 Then
					lngOrderItemID = CType( _
					ds.Tables(0).Rows(i)("ProductID"), Long)
					strCarcassItem = CType( _
					ds.Tables(0).Rows(i)("OrderItemType"), String)
					sngCarcassWeight = CType( _
					ds.Tables(0).Rows(i)("OrderItemWeight"), Single)
					sngActualQty = CType( _
					ds.Tables(0).Rows(i)("ItemQuantity"), Single)
					sngOrderItemQty = CType( _
					ds.Tables(0).Rows(i)("OrderItemQuantity"), Single)
					blnWeightBased = CType( _
					ds.Tables(0).Rows(i)("ProductWeightBased"), Boolean)
					strOrderItemNote = CType( _
					ds.Tables(0).Rows(i)("OrderItemNote"), String)
					InsertNewGoodsDespatched( _
					GetNextGoodsDespatchedID(), lngCarcassBarcodeNo, lngOrderItemID, strCarcassItem, strOrderItemNote, sngCarcassWeight, sngActualQty, sngOrderItemQty, blnWeightBased _
					)
				End If
			End If
		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertMSAADJDAYSToTable"

	''' <summary>
	''' Unlike the loaders above, this one walks rows from first to last and builds the INSERT
	''' statement itself.
	''' </summary>
	Public Sub InsertMSAADJDAYSToTable(ByVal ds As DataSet)
		Try
			Dim strSQL As String = ""
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = 0 To ds.Tables(0).Rows.Count - 1
					' Both values are joined into the SQL unquoted, so they must turn into valid
					' numeric literals. A DBNull value becomes empty text, which leaves a gap in
					' the VALUES list and makes the statement fail.
					strSQL = "INSERT INTO MSAADJDAYS (fldMSAAdjDay, fldMSAAdjValue) VALUES(" & ds.Tables(0).Rows(i)("fldMSAAdjDay") & "," & ds.Tables(0).Rows(i)("fldMSAAdjValue") & ")"
					' Each row is a separate statement. A failure stops the loop, and the rows
					' already inserted stay in the table.
					SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)
				Next
			End If

		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#Region "InsertMSABONINGToTable"

	Public Sub InsertMSABONINGToTable(ByVal ds As DataSet)
		Try
			Dim strSQL As String = ""
			Dim i As Integer = 0
			If ds.Tables(0).Rows.Count > 0 Then
				For i = 0 To ds.Tables(0).Rows.Count - 1
					' Numeric fields go into the statement unquoted. The three Boolean fields
					' become 1 or 0 through IIf. The description and group number are wrapped in
					' quotes, with each apostrophe doubled, and the & "" turns a DBNull into empty
					' text so that Replace always gets a string.
					strSQL = "INSERT INTO MSABONING (fldMSABoningGroupID, fldMSABoningGroupMCMin, fldMSABoningGroupMCMax, fldMSABoningGroupPHMin, fldMSABoningGroupPHMax, fldMSABoningGroupRFTMin, fldMSABoningGroupRFTMax, fldMSABoningGroupOSSMin, fldMSABoningGroupOSSMax, fldMSABoningGroupMinWeight, fldMSABoningGroupMaxWeight, fldMSABoningGroupEMAMin, fldMSABoningGroupEMAMax, fldMSABoningGroupEQSRef, fldMSABoningGroupDescription, fldMSABoningGroupLoinTempMin, fldMSABoningGroupLoinTempMax, fldMSABoningGroupActive, fldMSABoningGroupNo, fldMSABoningGroupBrand)" & _
					" VALUES(" & ds.Tables(0).Rows(i)("fldMSABoningGroupID") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupMCMin") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupMCMax") & _
					"," & ds.Tables(0).Rows(i)("fldMSABoningGroupPHMin") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupPHMax") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupRFTMin") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupRFTMax") & _
					"," & ds.Tables(0).Rows(i)("fldMSABoningGroupOSSMin") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupOSSMax") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupMinWeight") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupMaxWeight") & _
					"," & ds.Tables(0).Rows(i)("fldMSABoningGroupEMAMin") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupEMAMax") & "," & IIf(ds.Tables(0).Rows(i)("fldMSABoningGroupEQSRef") = True, 1, 0) & "," & "'" & Replace(ds.Tables(0).Rows(i)("fldMSABoningGroupDescription") & "", "'", "''") & "'," & ds.Tables(0).Rows(i)("fldMSABoningGroupLoinTempMin") & "," & ds.Tables(0).Rows(i)("fldMSABoningGroupLoinTempMax") & _
					"," & IIf(ds.Tables(0).Rows(i)("fldMSABoningGroupActive") = True, 1, 0) & "," & "'" & Replace(ds.Tables(0).Rows(i)("fldMSABoningGroupNo") & "", "'", "''") & "'," & IIf(ds.Tables(0).Rows(i)("fldMSABoningGroupBrand") = True, 1, 0) & ")"

					' Runs the statement for this row on the connection strCompact given by
					' strConnectionStringCE. An exception skips the remaining rows.
					SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)
				Next
			End If

		Catch oExcept As Exception

			If oExcept.Message <> "" Then
				MessageBox.Show(oExcept.Message)
			End If

		End Try

	End Sub

#End Region

#End Region

#End Region

#End Region

End Module
#End Region
