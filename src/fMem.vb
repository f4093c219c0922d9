Public Class fMem
    Inherits Form
    Public myPrgFile As String
    Public myMemFile As String
    Friend tlb As ToolStrip
    Friend mnu As MenuStrip
    Public Sub New()
        Throw New NotImplementedException("Event memory: download from the panel and the memory window (fMem)")
    End Sub
End Class
