''' <summary>
''' Shows the "Relationen" table of the shared FBDataset in a grid when the form appears, and
''' disposes that table when the form closes.
''' </summary>
Public Class frmRelationenFB

    Private Sub frmRelationenFB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, including when the grid was never bound.
        FBDataset.Tables("Relationen").Dispose()

    End Sub

    Private Sub frmRelationenFB_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        DGVRelationen.DataSource = FBDataset.Tables("Relationen")

        ' These switch off sorting, deleting and the insert, filter, formula, status and total
        ' rows; only automatic column resizing is switched on.
        DGVRelationen.AllowSorting = False
        DGVRelationen.AllowBanding = False
        DGVRelationen.AllowCellMerge = False
        DGVRelationen.AllowDeleting = False
        DGVRelationen.AllowFixedColumnChange = False
        DGVRelationen.ShowFilterRow = False
        DGVRelationen.ShowFxRow = False
        DGVRelationen.ShowFxText = False
        DGVRelationen.ShowInsertRow = False
        DGVRelationen.ShowStatusRow = False
        DGVRelationen.ShowTotalRow = False
        DGVRelationen.AllowAutomaticColumnResizing = True


        ' Binding happens after the data source and all options are set.
        DGVRelationen.DataBind()

        Me.BringToFront()


    End Sub

End Class
