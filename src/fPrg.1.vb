Partial Public Class fPrg

    Private Sub LoadData_AsList(ByVal idP As Long, ByVal ixP As Integer, ByVal cn As OleDb.OleDbConnection, ByVal buf As List(Of Byte), ByVal g As mClasses.cGRD)
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Sub
    Private Sub LoadData_Lsw()
        Throw New NotImplementedException("Program editor: panel 41's data, the trees, the grid, editing values, saving")
    End Sub
    Private Function LoadObjects(ByVal family As String, ByVal lsw As ListView) As Integer
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Function
    Private Sub DeleteObjects(ByVal family As String, ByVal lsw As ListView)
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Sub
End Class
