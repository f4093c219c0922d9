Module mClasses
    ' Griglia e albero del programma (fPrg)
    Public Class cGRD
        Inherits DataGridView
        ' Invio arriva a fPrg (grd_KeyPress: modifica della cella corrente) invece di scendere di una riga
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter Then Return False
            Return MyBase.ProcessDialogKey(keyData)
        End Function
        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            If e.KeyData = Keys.Enter Then Return False
            Return MyBase.ProcessDataGridViewKey(e)
        End Function
        ' Mono da' CellMouseDoubleClick ma non CellDoubleClick (che fPrg usa): lo solleva qui se manca
        Private bCellDbl As Boolean
        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            bCellDbl = False
            MyBase.OnDoubleClick(e)
        End Sub
        Protected Overrides Sub OnCellDoubleClick(ByVal e As DataGridViewCellEventArgs)
            bCellDbl = True
            MyBase.OnCellDoubleClick(e)
        End Sub
        Protected Overrides Sub OnCellMouseDoubleClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseDoubleClick(e)
            If Not bCellDbl Then OnCellDoubleClick(New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub
    End Class
    Public Class cTRW
        Inherits TreeView
    End Class
End Module
