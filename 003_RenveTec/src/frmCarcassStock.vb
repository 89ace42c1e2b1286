''' <summary>
''' Carcass Stock: the carcasses held in stock on the server, i.e. KILL rows whose kill number is
''' neither in DELIVERYITEMS (delivered) nor in BONINGENTRY (entered into boning; Carcass Entry
''' stores the kill number there as fldBoningEntryBodyNumber text). Read through clsSQLServer.
''' </summary>
Public Class frmCarcassStock

    Private Const strCarcassStockSQL As String = _
        "SELECT K.fldKillNumber, K.fldKillWeight FROM [KILL] K " & _
        "WHERE NOT EXISTS (SELECT 1 FROM DELIVERYITEMS D WHERE D.fldKillNumber = K.fldKillNumber) " & _
        "AND NOT EXISTS (SELECT 1 FROM BONINGENTRY B WHERE B.fldBoningEntryBodyNumber = CAST(K.fldKillNumber AS NVARCHAR(20))) " & _
        "ORDER BY K.fldKillNumber"

    Private Sub frmCarcassStock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshDataGrid()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshDataGrid()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub RefreshDataGrid()
        Try
            lblMsg.Text = "Reading Carcass Stock ..."
            Application.DoEvents()
            Dim ds As DataSet = clsSQLServer.GetDataSetIXRORIO_SQL(strCarcassStockSQL)
            If ds Is Nothing OrElse ds.Tables.Count = 0 Then
                dgData.Enabled = False
                lblMsg.Text = "No Data Found!"
                Exit Sub
            End If
            ds.Tables(0).TableName = "dsData"
            dgData.Enabled = ds.Tables(0).Rows.Count > 0
            Call DisplayDataGrid(ds)
            lblMsg.Text = ds.Tables(0).Rows.Count & " Carcasses"
        Catch ex As Exception
            lblMsg.Text = ""
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        ' The style is set before binding so that it also applies where the grid reads it only once.
        dgData.TableStyles(0).MappingName = "dsData"

        dgData.TableStyles(0).GridColumnStyles(0).MappingName = "fldKillNumber"
        dgData.TableStyles(0).GridColumnStyles(0).HeaderText = "Kill No"
        dgData.TableStyles(0).GridColumnStyles(0).Width = CInt(80 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(1).MappingName = "fldKillWeight"
        dgData.TableStyles(0).GridColumnStyles(1).HeaderText = "Weight"
        dgData.TableStyles(0).GridColumnStyles(1).Width = CInt(80 * sngScreenFactor)

        dgData.DataSource = ds.Tables("dsData")
    End Sub

End Class
