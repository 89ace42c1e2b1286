''' <summary>
''' Batch Bone, View: lists the local Batch rows scanned so far (GetBatchRecords).
''' </summary>
Public Class frmBatchBoneAddView

    Private Sub frmBatchBoneAddView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshDataGrid()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub RefreshDataGrid()
        Try
            Dim dsBatch As DataSet = GetBatchRecords()
            ' GetBatchRecords returns Nothing when the database file is missing or on an error.
            If dsBatch Is Nothing Then
                dgData.Enabled = False
                lblMsg.Text = "No Data Found!"
                Exit Sub
            End If
            dgData.Enabled = dsBatch.Tables("dsData").Rows.Count > 0
            Call DisplayDataGrid(dsBatch)
            lblMsg.Text = dsBatch.Tables("dsData").Rows.Count & " Carcasses"
        Catch ex As Exception
            If ex.Message <> "" Then MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub DisplayDataGrid(ByVal ds As DataSet)
        ' The style is set before binding so that it also applies where the grid reads it only once.
        dgData.TableStyles(0).MappingName = "dsData"

        dgData.TableStyles(0).GridColumnStyles(0).MappingName = "fldBatchID"
        dgData.TableStyles(0).GridColumnStyles(0).HeaderText = "ID"
        dgData.TableStyles(0).GridColumnStyles(0).Width = CInt(25 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(1).MappingName = "fldKillNumber"
        dgData.TableStyles(0).GridColumnStyles(1).HeaderText = "Kill No"
        dgData.TableStyles(0).GridColumnStyles(1).Width = CInt(55 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(2).MappingName = "fldBatchWeight"
        dgData.TableStyles(0).GridColumnStyles(2).HeaderText = "Weight"
        dgData.TableStyles(0).GridColumnStyles(2).Width = CInt(50 * sngScreenFactor)

        dgData.TableStyles(0).GridColumnStyles(3).MappingName = "fldSizeDescription"
        dgData.TableStyles(0).GridColumnStyles(3).HeaderText = "Size"
        dgData.TableStyles(0).GridColumnStyles(3).Width = CInt(70 * sngScreenFactor)

        dgData.DataSource = ds.Tables("dsData")
    End Sub

End Class
