Imports System.Data.SqlServerCe

''' <summary>
''' Product search dialog opened with ShowDialog by the scanning screens. It finds local Products
''' whose description contains the typed text and returns the chosen row through the shared
''' strSelectProductCode and strSelectProductDescription. X leaves both empty.
''' </summary>
Public Class frmProductSearch

    Private Sub frmProductSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        strSelectProductCode = ""
        strSelectProductDescription = ""
        btnSelect.Enabled = False
        txtSearch.Focus()
    End Sub

    Private Sub frmProductSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim dsList As New DataSet("dsData")
        Try
            ' The program has no helper that lists products by part of the description, so the
            ' search is read here; the typed text is passed as a parameter.
            Using cn As New SqlCeConnection(strConnectionStringCE)
                cn.Open()
                Using cmd As New SqlCeCommand("SELECT ProductCode, ProductDescription FROM Products WHERE ProductDescription LIKE @ProductDescription ORDER BY ProductDescription", cn)
                    cmd.Parameters.AddWithValue("@ProductDescription", "%" & txtSearch.Text.Trim & "%")
                    Using da As New SqlCeDataAdapter(cmd)
                        da.Fill(dsList, "dsData")
                    End Using
                End Using
            End Using
            Call DisplayDataGrid(dsList)
            btnSelect.Enabled = dsList.Tables("dsData").Rows.Count > 0
            dgData.Enabled = btnSelect.Enabled
            lblMsg.Text = dsList.Tables("dsData").Rows.Count & " found"
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click, dgData.DoubleClick
        Try
            If dgData.CurrentRowIndex < 0 Then Exit Sub
            strSelectProductCode = CStr(dgData.Item(dgData.CurrentRowIndex, 0))
            strSelectProductDescription = CStr(dgData.Item(dgData.CurrentRowIndex, 1))
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        strSelectProductCode = ""
        strSelectProductDescription = ""
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        ' The style is set before binding so that it also applies where the grid reads it only once.
        dgData.TableStyles(0).MappingName = "dsData"

        dgData.TableStyles(0).GridColumnStyles(0).MappingName = "ProductCode"
        dgData.TableStyles(0).GridColumnStyles(0).HeaderText = "Code"
        dgData.TableStyles(0).GridColumnStyles(0).Width = CInt(45 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(1).MappingName = "ProductDescription"
        dgData.TableStyles(0).GridColumnStyles(1).HeaderText = "Description"
        dgData.TableStyles(0).GridColumnStyles(1).Width = CInt(160 * sngScreenFactor)

        dgData.DataSource = ds.Tables("dsData")
    End Sub

End Class
