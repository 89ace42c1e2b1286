''' <summary>
''' Collects a goods-received note, order number and supplier and hands them back through the
''' strGoodsReceived variables, which hold their values after the form closes. Load blanks those
''' variables and the boxes, OK copies the boxes into them, and Cancel blanks them again. Each text
''' box enables InputPanel1 while it has focus.
''' </summary>
Public Class frmGoodsReceivedOrder

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmGoodsReceivedOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clearing here drops values left from an earlier use of the form.
        strGoodsReceivedNote = ""
        strGoodsReceivedOrderNo = ""
        strGoodsReceivedSupplier = ""
        txtNote.Text = strGoodsReceivedNote
        txtOrderNo.Text = strGoodsReceivedOrderNo
        txtSupplier.Text = strGoodsReceivedSupplier
    End Sub

   
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The values are stored before Me.Close so that they are set once the form is gone.
        strGoodsReceivedNote = txtNote.Text
        strGoodsReceivedOrderNo = txtOrderNo.Text
        strGoodsReceivedSupplier = txtSupplier.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' A caller reading these after a cancel sees empty strings.
        strGoodsReceivedNote = ""
        strGoodsReceivedOrderNo = ""
        strGoodsReceivedSupplier = ""
        Me.Close()
    End Sub

    Private Sub txtOrderNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderNo.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtSupplier_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupplier.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtNote_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNote.GotFocus
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Moving focus between two boxes raises LostFocus first and then GotFocus, so the panel ends
    ''' up enabled.
    ''' </summary>
    Private Sub txtOrderNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderNo.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtSupplier_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupplier.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtNote_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNote.LostFocus
        InputPanel1.Enabled = False
    End Sub
End Class
