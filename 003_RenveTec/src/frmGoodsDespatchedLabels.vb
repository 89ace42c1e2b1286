Option Explicit On 

Imports RenveTec.mdlGeneralIXRORIO
Imports RenveTec.mdlRenveTec
Imports RenveTec.mdlGeneralSQLCE

Public Class frmGoodsDespatchedLabels

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Sends the typed carton count to the web service so it prints the selected order's details,
    ''' then shows a prompt, waits and closes the form.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click


        Try

            ' Input that is not numeric skips printing without any message, and the form still
            ' closes through Finally.
            If IsNumeric(txtCartonCount.Text) Then

                Dim myIXRORIO As IXRORIO.IXRORIOWebServices

                myIXRORIO = New IXRORIO.IXRORIOWebServices
                myIXRORIO.Url = strIXRORIOWebServicesURL

                myIXRORIO.SMSPrintCustomerOrderDetails(lngSelectedOrderID, CType(txtCartonCount.Text, Integer))

                lblPrompt.Text = "Printing Labels Now ..."
                ' Repaints the prompt so it stays visible during the delay before the form closes.
                System.Windows.Forms.Application.DoEvents()

                DelaymSeconds(1000)

            End If


        Catch ex As Exception
            If ex.Message <> "" Then
                MessageBox.Show(ex.Message)
            End If

        Finally

            ' Set True on every path, even when nothing was printed or an error was shown.
            blnPrompt = True

            InputPanel1.Enabled = False
            Me.Close()

        End Try

    End Sub


    ''' <summary>
    ''' Puts focus on the carton box and enables the input panel as soon as the form loads, so the
    ''' count can be typed at once.
    ''' </summary>
    Private Sub frmGoodsDespatchedCounts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        blnPrompt = False
        txtCartonCount.Focus()
        InputPanel1.Enabled = True
        txtCartonCount.Focus()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel reports False and hides the input panel before closing.
        blnPrompt = False

        InputPanel1.Enabled = False
        Me.Close()
    End Sub

    Private Sub txtCartonCount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCartonCount.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtCartonCount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCartonCount.LostFocus
        InputPanel1.Enabled = False
    End Sub
End Class
