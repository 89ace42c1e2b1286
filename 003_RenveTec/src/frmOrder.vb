' Creates a new order or shows an existing one, lets the user pick the customer through a
' company-name search, and opens the order-details form. On load, blnOrderNew decides between a
' blank form and RecallData for the shared lngCurrentOrderID, and closing the form resets that ID
' to 0. SaveOrder inserts the row under an ID from GetNextID and puts that ID in txtID.
' btnProducts_Click needs that ID to convert, through VerifyData, before it opens frmOrderDetails.
' Every handler catches exceptions and shows their message rather than letting them escape.
Imports System.Data.SqlServerCe

Public Class frmOrder

    Private Sub frmOrder_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The shared ID goes back to 0 once this form closes, so it no longer points at the order
        ' shown here.
        lngCurrentOrderID = 0
    End Sub

    Private Sub frmOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If blnOrderNew = True Then
            ClearForm()
        Else
            RecallData(lngCurrentOrderID)
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the combo's SelectedValue and txtID both convert to Long, storing
    ''' them in lngSelectedCustomerID and lngSelectedOrderID. For example, an empty txtID throws on
    ''' conversion, the Catch shows the message, and the result stays False.
    ''' </summary>
    Private Function VerifyData() As Boolean

        Try
            ' Setting the result to False first means any conversion that throws leaves the
            ' function returning False.
            VerifyData = False


            lngSelectedCustomerID = CType(cmbCustomer.SelectedValue, Long)
            lngSelectedOrderID = CType(Me.txtID.Text, Long)


            VerifyData = True

        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try

    End Function
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Try
            lblPrompt.Text = "Please wait searching ..."
            lblPrompt.Visible = True

            ' Lets the prompt label repaint before the query blocks the UI thread.
            Application.DoEvents()

            Dim MyData As DataSet
            Dim strSQL As String

            ' Unbinds the previous results before the new table is bound.
            cmbCustomer.DataSource = Nothing

            ' The escaped search text is wrapped in % so it matches anywhere in the name; an empty
            ' search box gives '%%', which matches every company.
            strSQL = "SELECT * FROM Company WHERE fldCompanyName LIKE '%" & SqlEscapeString(Me.txtSearch.Text) & "%'"
            MyData = SQLCEReturnDataSet(strSQL)


            ' SelectedValue then yields fldCompanyID, which VerifyData and SaveOrder read.
            cmbCustomer.DataSource = MyData.Tables(0)
            cmbCustomer.DisplayMember = "fldCompanyName"
            cmbCustomer.ValueMember = "fldCompanyID"

            If MyData.Tables(0).Rows.Count > 0 Then

                Application.DoEvents()

                lblPrompt.Text = ""
                lblPrompt.Visible = False

            Else
                Application.DoEvents()

                lblPrompt.Text = "No Matching Customers Found!"
                ' Keeps the no-match message visible for this delay before hiding it.
                DelaymSeconds(2000)
                lblPrompt.Text = ""
                lblPrompt.Visible = False


            End If

        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Clear form.
        ClearForm()
    End Sub

    Private Sub ClearForm()

        Try

            txtID.Text = ""
            ' Both date pickers are reset to today through their Text, as a dd/MM/yyyy string.
            dtpDate.Text = Format(Date.Now, "dd/MM/yyyy")
            dtpCheckout.Text = Format(Date.Now, "dd/MM/yyyy")
            txtInstructions.Text = ""
            txtNote.Text = ""
            txtOrderNo.Text = ""
            txtSearch.Text = ""
            cmbCustomer.Text = ""

            ' Enable save button.
            btnSave.Enabled = True

        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Save order.
        SaveOrder()
    End Sub

    ''' <summary>
    ''' Only a form with an empty txtID can be saved; a filled ID means the order was already saved
    ''' or was recalled.
    ''' </summary>
    Private Sub SaveOrder()

        Try
            Dim strSQL As String

            ' Return if order has already been saved.
            If Not txtID.Text = "" Then
                MsgBox("You Cannot Save a New Order with an Order ID Assigned!" & vbCrLf & _
                    "Clear the Order ID Field and Try Again.", MsgBoxStyle.Exclamation + _
                    MsgBoxStyle.OkOnly, "Save Error - Aborted")
                Exit Sub
            End If

            ' The new ID is also kept in the shared lngCurrentOrderID.
            lngCurrentOrderID = GetNextID("Orders", "fldOrderID")

            ' Insert order.
            strSQL = "INSERT INTO Orders (fldOrderID, fldOrderedDate, " & _
                     "fldOrderCheckoutDate, fldOrderInstructions, " & _
                     "fldOrderOrderNote, fldCompanyID, fldOrderNo, " & _
                     "fldOrderHookCount, fldOrderCartonCount, " & _
                     "fldOperatorCode, fldOrderUploaded) VALUES(" & _
                     lngCurrentOrderID & ", " & _
                     "CONVERT(DATETIME, '" & Format(dtpDate.Value, "yyyy-MM-dd") & " 00:00:00', 102), " & _
                     "CONVERT(DATETIME, '" & Format(dtpCheckout.Value, "yyyy-MM-dd") & " 00:00:00', 102), '" & _
                     SqlEscapeString(txtInstructions.Text) & "', '" & _
                     SqlEscapeString(txtNote.Text) & "', " & _
                     CStr(cmbCustomer.SelectedValue) & ", '" & _
                     SqlEscapeString(txtOrderNo.Text) & "', " & _
                     "0, 0, " & _
                     intCurrentOperator & ", 0" & ")"

            ' Both dates are stored at midnight, converted from yyyy-MM-dd text with style 102.
            ' Hook and carton counts and the uploaded flag start at 0, and the operator comes from
            ' intCurrentOperator.
            SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)

            ' Showing the new ID and disabling Save stops a second insert, and the txtID check
            ' above would refuse one anyway.
            txtID.Text = lngCurrentOrderID.ToString
            btnProducts.Visible = True
            btnSave.Enabled = False

        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' The parameter shadows the shared lngCurrentOrderID. If no row matches, the form is left as
    ''' it was, with no message.
    ''' </summary>
    Private Sub RecallData(ByVal lngCurrentOrderID As Long)
        Try
            Dim MyData As DataSet
            Dim strSQL, strCompany As String
            Dim objCompanyID As Object

            strSQL = "SELECT * FROM Orders WHERE fldOrderID = " & lngCurrentOrderID
            MyData = SQLCEReturnDataSet(strSQL)
            strCompany = ""
            If MyData.Tables(0).Rows.Count > 0 Then

                dtpDate.Value = CType(MyData.Tables(0).Rows(0).Item("fldOrderedDate"), Date)
                dtpCheckout.Value = CType(MyData.Tables(0).Rows(0).Item("fldOrderCheckoutDate"), Date)
                txtInstructions.Text = MyData.Tables(0).Rows(0).Item("fldOrderInstructions").ToString()
                txtNote.Text = MyData.Tables(0).Rows(0).Item("fldOrderOrderNote").ToString()
                txtOrderNo.Text = MyData.Tables(0).Rows(0).Item("fldOrderNo").ToString()
                txtSearch.Text = ""
                objCompanyID = MyData.Tables(0).Rows(0).Item("fldCompanyID")
                ' The company name is looked up so the combo can show it even after rebinding.
                strCompany = GetCompanyName(CLng(objCompanyID))


                ' txtSearch was just cleared, so the pattern is '%%' and every company is loaded,
                ' which includes the order's company for selection.
                strSQL = "SELECT * FROM Company WHERE fldCompanyName LIKE '%" & Me.txtSearch.Text & "%'"
                MyData = SQLCEReturnDataSet(strSQL)

                cmbCustomer.DataSource = MyData.Tables(0)
                cmbCustomer.DisplayMember = "fldCompanyName"
                cmbCustomer.ValueMember = "fldCompanyID"
                ' The order's company is selected by value first, and its name is then forced into
                ' the combo's selection and text.
                cmbCustomer.SelectedValue = objCompanyID
                cmbCustomer.SelectedItem = strCompany
                cmbCustomer.Text = strCompany

                Me.txtID.Text = lngCurrentOrderID.ToString

                Application.DoEvents()

                Me.btnProducts.Visible = True
                ' A recalled order can't be saved again, but its products can be opened.
                Me.btnSave.Enabled = False

            End If

        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The buttons stay disabled while the order loads; Finally re-enables them even after an error
    ''' or a non-numeric ID.
    ''' </summary>
    Private Sub btnGetOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetOrder.Click
        'Get specific order.
        Try

            ' Disable form controls.
            btnGetOrder.Enabled = False
            btnProducts.Enabled = False
            btnClear.Enabled = False
            ' Get order.
            If (IsNumeric(txtID.Text)) Then
                RecallData(CLng(txtID.Text))
            Else
                MsgBox("Order ID Must Be Numeric")
            End If

        Catch ex As Exception
            If Not ex.Message = "" Then
                MessageBox.Show(ex.Message)
            End If
        Finally
            ' Re-enable form controls.
            btnGetOrder.Enabled = True
            btnProducts.Enabled = True
            btnClear.Enabled = True
        End Try

    End Sub



    ''' <summary>
    ''' Opens frmOrderDetails without blocking this form, only after VerifyData succeeds; the ID in
    ''' txtID is first copied into the shared lngCurrentOrderID.
    ''' </summary>
    Private Sub btnProducts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProducts.Click
        ' verify data completeness
        If VerifyData() = True Then

            ' store active order id
            lngCurrentOrderID = CLng(txtID.Text)

            Dim objTemp As New frmOrderDetails()

            objTemp.Show()
        Else
            ' puts up message box if data entry not complete
            MsgBox("Data Enry Error" & vbCrLf & "Data Is Missing or Invalid, Please Enter all data and try again.", _
                MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Data Entry Error")
            Exit Sub
        End If


    End Sub



    ''' <summary>
    ''' Closing raises the Closed handler, which resets the shared order ID.
    ''' </summary>
    Private Sub btnClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub
End Class
