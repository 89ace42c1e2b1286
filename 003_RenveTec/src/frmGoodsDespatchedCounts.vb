Option Explicit On 

Imports RenveTec.mdlGeneralIXRORIO
Imports RenveTec.mdlRenveTec
Imports RenveTec.mdlGeneralSQLCE

Public Class frmGoodsDespatchedCounts

    Public Sub New()
        MyBase.New()
        'This call is Required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Adds the typed carton count to the count GetSMSCartonCount returns for the selected order,
    ''' then writes the total and the hook count to the order through the web service. For example,
    ''' typing 3 when 5 are already recorded stores OrderCartonCount 8 and a note of "CARTONS: 8
    ''' HOOKS: " followed by the hook count.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Starts True, so if an exception is thrown before the update call, blnPrompt still ends
        ' up True.
        Dim blnResult As Boolean = True


        Try

            Dim myIXRORIO As IXRORIO.IXRORIOWebServices
            Dim sCommandString As String
            Dim sCountStr As String
            Dim lngSMSCartonCount As Integer


            Try

                myIXRORIO = New IXRORIO.IXRORIOWebServices
                myIXRORIO.Url = strIXRORIOWebServicesURL

                lngSMSCartonCount = GetSMSCartonCount(lngSelectedOrderID)
                ' Because + binds tighter than &, the two counts are summed before they are joined
                ' into the text. Text that is not a number makes CType throw, and the Catch below
                ' handles it.
                sCountStr = "CARTONS: " & CType(txtCartonCount.Text, Integer) + lngSMSCartonCount & " HOOKS: " & GetOrderHookCount()

                sCommandString = "UPDATE Orders SET OrderNote = '" & SqlEscapeString(sCountStr) & "', OrderCartonCount = " & CType(txtCartonCount.Text, Integer) + lngSMSCartonCount & "WHERE (OrderID = " & lngSelectedOrderID & ")"

                lblPrompt.Text = "Please Wait Updating Counts on Orders ..."
                ' Lets the prompt repaint before the web call blocks the form.
                Application.DoEvents()

                blnResult = myIXRORIO.ExecuteSQLStatementSMS(sCommandString)
                If Not blnResult Then
                    MessageBox.Show("Unable to update counts on order.")
                End If

            Catch ex As Exception
                ' Only messages that are not empty are shown.
                If ex.Message <> "" Then
                    MessageBox.Show(ex.Message)
                End If

            End Try

        Finally

            ' The Finally block runs on every path, so the caller always gets blnPrompt and the
            ' form always closes.
            blnPrompt = blnResult

            InputPanel1.Enabled = False
            Me.Close()

        End Try

    End Sub

    
    Private Sub frmGoodsDespatchedCounts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Resets the flag so that closing the form without pressing OK reports False.
        blnPrompt = False

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        blnPrompt = False

        InputPanel1.Enabled = False
        Me.Close()
    End Sub

    Private Sub txtCartonCount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCartonCount.GotFocus
        ' The on-screen input panel is enabled only while the carton box has focus.
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtCartonCount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCartonCount.LostFocus
        InputPanel1.Enabled = False
    End Sub
End Class
