Module mObj
    ' Stato degli oggetti della centrale e blocchi parametri

    Sub RefreshItem(ByVal it As ListViewItem, ByVal iml As ImageList, ByVal stato As List(Of Byte), ByVal pnl As Byte, ByVal cn As Data.OleDb.OleDbConnection)
        Throw New NotImplementedException("Live panel: state, object and radio commands, test commands, parameters, audio")
    End Sub
    Sub RefreshRadioBoxItem(ByVal it As ToolStripItem, ByVal iml As ImageList, ByVal stato As List(Of Byte), ByVal pnl As Byte, ByVal cn As Data.OleDb.OleDbConnection)
        Throw New NotImplementedException("Live panel: state, object and radio commands, test commands, parameters, audio")
    End Sub
    Function GetStatusItems(ByVal statoOld As Object, ByVal stato As List(Of Byte), ByVal pnl As Byte, ByVal cn As Data.OleDb.OleDbConnection) As List(Of String)
        Throw New NotImplementedException("Live panel: state, object and radio commands, test commands, parameters, audio")
    End Function
    Function GetBlockSingleParameter(ByVal cmdix As Object, ByVal ca As Object, ByVal ixp As Object, ByVal rd As Object, ByVal buf As List(Of Byte)) As List(Of Byte)
        Throw New NotImplementedException("Live panel: state, object and radio commands, test commands, parameters, audio")
    End Function
    Function GetAudioDir(ByVal sPrgFile As String) As String
        Throw New NotImplementedException("Live panel: state, object and radio commands, test commands, parameters, audio")
    End Function
End Module
