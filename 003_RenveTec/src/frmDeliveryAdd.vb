''' <summary>
''' Records delivery lines on a handheld form. A header (delivery ID, date, truck registration,
''' note, customer) is chosen or loaded once. Each carcass is then added by scanning or typing a
''' kill number, picking a size and side, and getting a weight. A scan flows through
''' ProcessBarcodeRead into txtKillNo and cmbSide, and in fast mode straight into SaveData, which
''' validates with CheckDataEntry, checks for a repeated kill number and calls AddDelivery to insert
''' one row. The shared lngDeliveryID and intDeliveryCount tie rows together, and after an insert
''' DisableDeliveryData locks the header until New or Clear unlocks it.
''' </summary>
Public Class frmDeliveryAdd

    ''' <summary>
    ''' Created in Load and disposed in Closing. Declaring it WithEvents is what lets
    ''' m_sdScanner_ScanData receive reads while the form is open.
    ''' </summary>
    Private WithEvents m_sdScanner As ScannerDevice

#Region "Private Sub Handling Scanner Reads"

    Private Sub frmDeliveryAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Takes a fresh delivery ID into the shared lngDeliveryID before the scanner is
            ' enabled, so the first add has an ID to insert under.
            lngDeliveryID = GetNextDeliveryID()
            txtID.Text = lngDeliveryID
            cmbSize.Text = "FULL BODY"
            cmbSide.Text = ""
            intDeliveryCount = 0

            ' Enabling the scanner turns on ScanData events. Any exception in Load is shown as a
            ' message and does not close the form.
            m_sdScanner = New ScannerDevice(Me)
            m_sdScanner.Enabled = True

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub frmDeliveryAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' The Nothing check lets Closing run even when Load failed before creating the scanner.
        ' Clearing the WithEvents field also detaches the ScanData handler.
        If Not (m_sdScanner Is Nothing) Then
            m_sdScanner.Dispose()
            m_sdScanner = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each scanner read is passed unchanged to ProcessBarcodeRead.
    ''' </summary>
    Private Sub m_sdScanner_ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs) Handles m_sdScanner.ScanData
        'Do scan data read here.
        Call ProcessBarcodeRead(e.Barcode)
    End Sub


    ''' <summary>
    ''' Reads a scanned code as a kill number with an optional side letter: each L or R is stripped
    ''' for txtKillNo, and for sizes other than FULL BODY the letter picks the side. Example: with
    ''' HIND QUARTER selected, 1234L gives kill number 1234 and side LEFT, while 1234 alone gives
    ''' 1234 and a blank side. An empty read changes nothing.
    ''' </summary>
    Private Sub ProcessBarcodeRead(ByVal strData As String)

        Try
            If strData <> "" Then

                Dim intLength As Integer = strData.Length

                If InStr(strData, "R") = 0 And InStr(strData, "L") = 0 Then
                    txtKillNo.Text = strData

                End If

                If InStr(strData, "L") > 0 Then
                    txtKillNo.Text = Replace(strData, "L", "")
                End If

                If InStr(strData, "R") > 0 Then
                    txtKillNo.Text = Replace(strData, "R", "")
                End If

                If cmbSize.Text <> "FULL BODY" Then
                    If InStr(strData, "L") > 0 Then
                        cmbSide.Text = "LEFT"
                    ElseIf InStr(strData, "R") > 0 Then
                        cmbSide.Text = "RIGHT"
                    Else
                        cmbSide.Text = ""
                    End If
                End If

                ' In fast mode a scan saves the row at once, and SaveData fetches the weight
                ' first.
                If strDeliveryFastMode = "TRUE" Then
                    Call SaveData()
                End If


            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message, "ProcessBarcodeRead")
        End Try

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Try
            Call ClearForm()
            Call EnableDeliveryData()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            Call SaveData()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message, "btnAdd_Click")
        End Try
    End Sub


    ''' <summary>
    ''' Common save path for the Add button and fast-mode scans. The weight is fetched before
    ''' validation so CheckDataEntry sees it. Validation runs before the duplicate lookup, so
    ''' incomplete input aborts with a message and no insert, and no duplicate prompt is shown.
    ''' </summary>
    Private Sub SaveData()
        Try
            Dim strCheckMsg As String

            If strDeliveryFastMode = "TRUE" Then
                Call GetCarcassWeight()
            End If

            strCheckMsg = CheckDataEntry()
            If strCheckMsg <> "" Then
                MsgBox(strCheckMsg, MsgBoxStyle.Exclamation, "Data Entry Error")
                Exit Sub
            End If

            ' A kill number not yet recorded is added directly, while a repeat needs a Yes from
            ' the user. Both paths reset size and side afterwards for the next carcass.
            If CheckCarcassDeliveryScanned(txtKillNo.Text) = False Then
                Call AddDelivery()
                cmbSize.Text = "FULL BODY"
                cmbSide.Text = ""

            Else
                ' The prompt deactivates the form, and Activated resets size and side.
                Dim strSize As String = cmbSize.Text
                Dim strSide As String = cmbSide.Text
                If MsgBox("Kill No Already Scanned, Are you Sure You Want To Add?", MsgBoxStyle.YesNo, "Data Entry Verification") = MsgBoxResult.Yes Then
                    cmbSize.Text = strSize
                    cmbSide.Text = strSide
                    Call AddDelivery()
                    cmbSize.Text = "FULL BODY"
                    cmbSide.Text = ""

                End If
            End If



        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message, "SaveData")
        End Try

    End Sub


    ''' <summary>
    ''' Fills txtWeight from GetCarcasWeight for the current kill number and side, halving it for
    ''' HIND QUARTER and FORE QUARTER. For the paired sizes RFQR+LFQR and RHQR+LHQR the weight is
    ''' left as typed.
    ''' </summary>
    Private Sub GetCarcassWeight()
        Try

        lblPrompt.Text = "Please wait retreive weight ..."
        lblPrompt.Visible = True
        System.Windows.Forms.Application.DoEvents()

        ' With true weight on, the looked-up value is used as returned, halved for single
        ' quarters.
        If strCarcassDeliveryTrueWeight = "TRUE" Then
            If cmbSize.Text = "RFQR+LFQR" Or cmbSize.Text = "RHQR+LHQR" Then

            Else
                If cmbSize.Text = "HIND QUARTER" Or cmbSize.Text = "FORE QUARTER" Then
                    txtWeight.Text = GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text) / 2
                Else
                    txtWeight.Text = GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text)
                End If
            End If

        Else
            ' Otherwise 98% of the value is used, rounded to one decimal by scaling to tenths and
            ' applying CLng. Example: 250.3 for HIND QUARTER gives 250.3*0.98/2 = 122.647, times
            ' 10 is 1226.47, CLng gives 1226, so 122.6. For FULL BODY, 245.294 becomes 245.3.
            If cmbSize.Text = "RFQR+LFQR" Or cmbSize.Text = "RHQR+LHQR" Then

            Else
                If cmbSize.Text = "HIND QUARTER" Or cmbSize.Text = "FORE QUARTER" Then
                    txtWeight.Text = CLng(GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text) * 0.98 / 2 * 10) / 10
                Else
                    txtWeight.Text = CLng(GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text) * 0.98 * 10) / 10
                End If
            End If

        End If

        Catch ex As Exception
            ' A failed lookup leaves the weight blank so validation reports it.
            txtWeight.Text = ""
        Finally
            ' Finally hides the wait prompt whether or not the lookup worked.
            System.Windows.Forms.Application.DoEvents()
            lblPrompt.Text = ""
            lblPrompt.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one Delivery row from the header and add section under the shared lngDeliveryID. It
    ''' then raises the on-screen count, clears the per-carcass fields and locks the header, so the
    ''' next carcass joins the same delivery. Close is disabled while this runs and re-enabled in
    ''' Finally.
    ''' </summary>
    Private Sub AddDelivery()

        Dim intProductID As Integer
        Dim strSQL As String
        Dim strCustomer() As String
        Dim DeliveryQtyArray() As String
        Dim DeliveryQty As Long = 0


        Try
            btnClose.Enabled = False

            ' Maps the size text to product IDs 1 to 6. Any other text leaves intProductID at its
            ' default of 0.
            Select Case cmbSize.Text
                Case "FULL BODY"
                    intProductID = 1
                Case "HALF BODY"
                    intProductID = 2
                Case "FORE QUARTER"
                    intProductID = 3
                Case "HIND QUARTER"
                    intProductID = 4
                Case "RFQR+LFQR"
                    intProductID = 5
                Case "RHQR+LHQR"
                    intProductID = 6
            End Select

            ' cmbCustomer holds name,ID as built by the search and by GetDliveryDetails. Example:
            ' SMITH,42 gives 42. SMITH,42 EXTRA gives 42 from the text before the first space. A
            ' non-numeric part without a space gives 1. Text with no comma makes strCustomer(1)
            ' throw, which is reported, and nothing is inserted.
            strCustomer = Split(cmbCustomer.Text, ",")

            If InStr(strCustomer(1), " ") > 0 Then
                DeliveryQtyArray = Split(strCustomer(1), " ")
                DeliveryQty = Replace(DeliveryQtyArray(0), " ", "")
            Else
                If IsNumeric(strCustomer(1)) Then
                    DeliveryQty = strCustomer(1)
                Else
                    DeliveryQty = 1
                End If
            End If

            ' The number parsed above goes into fldCustomerID and the name into fldCustomerName.
            ' The date is formatted as yyyy-MM-dd so it does not depend on regional settings. Text
            ' fields pass through SqlEscapeString, fldTransactionID is NULL and
            ' fldDeliveryUploaded starts at 0.
            strSQL = "INSERT INTO Delivery " & _
              "(fldDeliveryID, fldDeliveryDespatchDate, fldDeliveryTruckRegNo, fldOperatorCode, fldCustomerID, fldCustomerName, fldDeliveryNote, fldKillNumber, fldTransactionID, fldProductDeliveryQty, fldDeliveryWeight, fldSide, fldDeliveryUploaded) VALUES(" & _
              lngDeliveryID & " , CONVERT(DATETIME, '" & Format(dtpDate.Value, "yyyy-MM-dd") & "', 102), '" & SqlEscapeString(txtRego.Text) & "', " & _
              intCurrentOperator & ", " & DeliveryQty & ", '" & _
              SqlEscapeString(strCustomer(0)) & "', '" & SqlEscapeString(txtNote.Text) & "', " & _
              txtKillNo.Text & ", NULL, " & intProductID & ", " & txtWeight.Text & ", '" & SqlEscapeString(cmbSide.Text) & "',0)"
            SQLCEExecuteSQLStatement(strSQL, strConnectionStringCE)

            ' Counts rows for the current delivery. Load and New set it to 0, and
            ' GetDliveryDetails sets it to the rows already stored.
            intDeliveryCount = intDeliveryCount + 1
            lblDeliveryCount.Text = intDeliveryCount & vbNewLine & "Records"


            Call ClearAddSection()

            ' Locking the header after an insert keeps later rows on the same date, truck and
            ' customer.
            Call DisableDeliveryData()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message, "AddDelivery")
        Finally
            btnClose.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Resets both sections of the form and sets the date to today. btnClear pairs this with
    ''' EnableDeliveryData so the blank header can be filled again.
    ''' </summary>
    Private Sub ClearForm()
        Try

            ' Clear blanks txtID and takes the next delivery ID, so later adds start a new delivery.
            lngDeliveryID = GetNextDeliveryID()
            dtpDate.Value = Date.Today
            txtID.Text = ""
            txtNote.Text = ""
            txtRego.Text = ""
            txtSearch.Text = ""
            cmbCustomer.Text = ""
            Call ClearAddSection()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Resets only the per-carcass fields and leaves the header in place for the next add.
    ''' </summary>
    Private Sub ClearAddSection()

        Try
            txtWeight.Text = ""
            txtKillNo.Text = ""
            cmbSize.Text = "FULL BODY"
            cmbSide.Text = ""


        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills cmbCustomer from GetCustomerSearchResults, whose text holds one customer per line.
    ''' Lines are split on LF, any CR is stripped and blank lines are skipped. Example: A,1 CR LF
    ''' B,2 CR LF yields the items A,1 and B,2. The items keep the name,ID form that AddDelivery
    ''' splits.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim strCustomer As String
        Dim intCount As Integer
        Dim strResults() As String

        Try

            lblPrompt.Text = "Please wait searching ..."
            lblPrompt.Visible = True
            System.Windows.Forms.Application.DoEvents()

            ' Old results are cleared first, so only the current search is listed.
            cmbCustomer.Items.Clear()

            strResults = Split(GetCustomerSearchResults(txtSearch.Text), Chr(10))
            intCount = strResults.Length
            For intCount = 0 To strResults.Length - 1
                If strResults(intCount) <> "" Then
                    strCustomer = Replace(strResults(intCount), Chr(10), "")
                    strCustomer = Replace(strCustomer, Chr(13), "")

                    cmbCustomer.Items.Add(strCustomer)
                End If

            Next
            System.Windows.Forms.Application.DoEvents()
            lblPrompt.Text = ""
            lblPrompt.Visible = False

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Manual weight lookup with the same size and true-weight rules as GetCarcassWeight, except
    ''' that each result here is rounded to one decimal and a failure is shown as a message. Example
    ''' with true weight: 250.37 for a quarter gives 125.185, times 10 rounds to 1252, so 125.2.
    ''' </summary>
    Private Sub btnGetWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetWeight.Click
        Try
            lblPrompt.Text = "Please wait retreive weight ..."
            lblPrompt.Visible = True
            System.Windows.Forms.Application.DoEvents()

            If cmbSize.Text = "RFQR+LFQR" Or cmbSize.Text = "RHQR+LHQR" Then
            ElseIf cmbSize.Text = "HIND QUARTER" Or cmbSize.Text = "FORE QUARTER" Then
                If strCarcassDeliveryTrueWeight = "TRUE" Then
                    txtWeight.Text = CLng(GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text) / 2 * 10) / 10
                Else
                    txtWeight.Text = CLng(GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text) * 0.98 / 2 * 10) / 10
                End If

            Else
                If strCarcassDeliveryTrueWeight = "TRUE" Then
                    txtWeight.Text = CLng(GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text) * 10) / 10
                Else
                    txtWeight.Text = CLng(GetCarcasWeight(CLng(txtKillNo.Text), cmbSide.Text) * 0.98 * 10) / 10
                End If

            End If
            System.Windows.Forms.Application.DoEvents()
            lblPrompt.Text = ""
            lblPrompt.Visible = False

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Try
            Call EnableDeliveryData()

            ' Unlocks the header and starts a new delivery ID. The running count is reset.
            lngDeliveryID = GetNextDeliveryID()
            txtID.Text = lngDeliveryID
            intDeliveryCount = 0
            ' The label is refreshed so it no longer shows the previous delivery's count.
            lblDeliveryCount.Text = intDeliveryCount & vbNewLine & "Records"

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Sizes that take no side clear it. HALF BODY and the single quarters keep the chosen side,
    ''' which CheckDataEntry then requires.
    ''' </summary>
    Private Sub cmbSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSize.SelectedIndexChanged
        Try
            If cmbSize.Text = "FULL BODY" Then
                cmbSide.Text = ""
            End If

            If cmbSize.Text = "RFQR+LFQR" Then
                cmbSide.Text = ""
            End If

            If cmbSize.Text = "RHQR+LHQR" Then
                cmbSide.Text = ""
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rule as SelectedIndexChanged when the box is clicked.
    ''' </summary>
    Private Sub cmbSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSize.Click
        Try
            If cmbSize.Text = "FULL BODY" Then
                cmbSide.Text = ""
            End If

            If cmbSize.Text = "RFQR+LFQR" Then
                cmbSide.Text = ""
            End If

            If cmbSize.Text = "RHQR+LHQR" Then
                cmbSide.Text = ""
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlocks the header fields and the load button. It undoes DisableDeliveryData, which
    ''' AddDelivery and GetDliveryDetails call.
    ''' </summary>
    Private Sub EnableDeliveryData()
        Try
            txtID.Enabled = True
            txtNote.Enabled = True
            txtRego.Enabled = True
            txtSearch.Enabled = True
            cmbCustomer.Enabled = True
            dtpDate.Enabled = True
            btnGetDelivery.Enabled = True

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub DisableDeliveryData()

        Try
            txtID.Enabled = False
            txtNote.Enabled = False
            txtRego.Enabled = False
            txtSearch.Enabled = False
            cmbCustomer.Enabled = False
            dtpDate.Enabled = False
            btnGetDelivery.Enabled = False

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns an empty string when input is valid, or the joined reasons otherwise. Example: a
    ''' blank kill number and the weight abc return both the kill number and the weight messages. A
    ''' side is required only for sizes other than FULL BODY, RFQR+LFQR and RHQR+LHQR.
    ''' </summary>
    Private Function CheckDataEntry() As String

        Dim strResult As String = ""

        Try
            If txtKillNo.Text = "" Or IsNumeric(txtKillNo.Text) = False Then
                strResult = strResult & " Kill Number Empty Or Not Numeric."
            End If

            If txtWeight.Text = "" Or IsNumeric(txtWeight.Text) = False Then
                strResult = strResult & " Weight Empty Or Not Numeric. "
            End If

            If cmbSize.Text <> "FULL BODY" And cmbSize.Text <> "RFQR+LFQR" And cmbSize.Text <> "RHQR+LHQR" Then
                If cmbSide.Text = "" Then
                    strResult = strResult & " Side Not Selected. "
                End If
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try

        Return strResult
    End Function

    Private Sub btnGetDelivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetDelivery.Click
        Try
            Call GetDliveryDetails()

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads an existing delivery by the ID typed in txtID. Header fields come from the first
    ''' returned row and the count from the number of rows. lngDeliveryID switches to that ID so
    ''' further adds append to it. No rows leaves the form unchanged, and a blank or non-numeric ID
    ''' shows a message.
    ''' </summary>
    Private Sub GetDliveryDetails()
        Try
            If txtID.Text <> "" And IsNumeric(txtID.Text) Then
                Dim dsCheck As DataSet = GetDeliveryIDRecords(CInt(txtID.Text))

                If dsCheck.Tables(0).Rows.Count > 0 Then
                    dtpDate.Value = dsCheck.Tables(0).Rows(0).Item("fldDeliveryDespatchDate")
                    txtRego.Text = dsCheck.Tables(0).Rows(0).Item("fldDeliveryTruckRegNo")
                    txtNote.Text = dsCheck.Tables(0).Rows(0).Item("fldDeliveryNote")
                    cmbCustomer.Items.Clear()
                    ' The item and text are rebuilt as name,ID so AddDelivery can split them like
                    ' a search result.
                    cmbCustomer.Items.Add(dsCheck.Tables(0).Rows(0).Item("fldCustomerName") & "," & dsCheck.Tables(0).Rows(0).Item("fldCustomerID"))
                    cmbCustomer.Text = dsCheck.Tables(0).Rows(0).Item("fldCustomerName") & "," & dsCheck.Tables(0).Rows(0).Item("fldCustomerID")

                    intDeliveryCount = dsCheck.Tables(0).Rows.Count
                    Call DisableDeliveryData()
                    txtKillNo.Focus()
                    lngDeliveryID = txtID.Text
                End If
            Else
                Call MsgBox("Delivery ID Is empty or Not numeric.", MsgBoxStyle.Exclamation, "Delivery ID Error")
            End If

        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message, "GetDliveryDetails")
        End Try
    End Sub


    ''' <summary>
    ''' Each activation sets the size to FULL BODY and clears the side, so any dialog shown during a
    ''' save changes these fields when the form returns.
    ''' </summary>
    Private Sub frmDeliveryAdd_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try

            cmbSize.Text = "FULL BODY"
            cmbSide.Text = ""


        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the size box also resets it, so a size must be picked after focusing the box.
    ''' </summary>
    Private Sub cmbSize_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSize.GotFocus
        Try
            cmbSize.Text = "FULL BODY"
            cmbSide.Text = ""
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Close()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores fast mode as the string TRUE or FALSE, the values that ProcessBarcodeRead and
    ''' SaveData compare against.
    ''' </summary>
    Private Sub chkFastScan_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFastScan.CheckStateChanged
        If chkFastScan.Checked Then
            strDeliveryFastMode = "TRUE"

        Else
            strDeliveryFastMode = "FALSE"
        End If
    End Sub

#End Region

#Region "Input Panel Related Code"

    ''' <summary>
    ''' The on-screen input panel is shown for free-text fields. It is hidden for the customer list
    ''' and the kill number, which are filled by search and by the scanner.
    ''' </summary>
    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtRego_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRego.GotFocus
        InputPanel1.Enabled = True

    End Sub

    Private Sub txtNote_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNote.GotFocus
        InputPanel1.Enabled = True

    End Sub

    Private Sub cmbCustomer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCustomer.GotFocus
        InputPanel1.Enabled = False

    End Sub

    Private Sub txtKillNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKillNo.GotFocus
        InputPanel1.Enabled = False

    End Sub

#End Region


End Class
