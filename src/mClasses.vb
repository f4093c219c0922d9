Module mClasses
    ' Griglia e albero del programma (fPrg)
    Public Class cGRD
        Inherits DataGridView
    End Class
    Public Class cTRW
        Inherits TreeView
    End Class
End Module
