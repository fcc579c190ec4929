''' <summary>
''' Shows the shared dataset's "VORGABE" table in a read-only grid whose only user setting is column
''' width. The grid is bound when the form is shown, and the table is disposed when the form closes.
''' </summary>
Public Class frmRelationenEigen
    Private Sub FrmRelationenEigen_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This acts on the table object held in mdlGlobal, the same object the grid was bound to,
        ' not a copy.
        Call mdlGlobal.RelationenEigenDataset.Tables("VORGABE").Dispose()
    End Sub


    Private Sub FrmRelationenEigen_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        DGVRelationen.DataSource = mdlGlobal.RelationenEigenDataset.Tables("VORGABE")
        DGVRelationen.AllowSorting = False
        DGVRelationen.AllowBanding = False
        DGVRelationen.AllowCellMerge = False
        DGVRelationen.AllowDeleting = False
        DGVRelationen.AllowFixedColumnChange = False
        ' Editing, deleting and sorting are all off, so the grid is display-only.
        DGVRelationen.AllowEditing = False
        DGVRelationen.ShowFilterRow = False
        DGVRelationen.ShowFxRow = False
        DGVRelationen.ShowFxText = False
        DGVRelationen.ShowInsertRow = False
        DGVRelationen.ShowStatusRow = False
        DGVRelationen.ShowTotalRow = False
        DGVRelationen.AllowAutomaticColumnResizing = True
        DGVRelationen.AllowColumnWidthChange = True
        DGVRelationen.AllowRowHeightChange = False
        DGVRelationen.DataBind()

        Call Me.BringToFront()
    End Sub
End Class
