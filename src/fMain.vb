Public Class fMain
    Inherits Form
    Friend tlb As ToolStrip
    Friend mnu As MenuStrip
    Friend mnuSep As ToolStripSeparator
    Friend mnuCloseMdiChild As ToolStripMenuItem
    Public Sub New()
        Throw New NotImplementedException("Main window, archive of program files, and About")
    End Sub
End Class
