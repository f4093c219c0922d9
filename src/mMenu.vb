Module mMenu
    ' Alberi menu: database del menu e nodi nel programma

    Public cnMenu As Data.OleDb.OleDbConnection

    Function IsMenuTree(ByVal node As TreeNode, ByVal cn As Data.OleDb.OleDbConnection) As Long
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Function
    Function Menu_CreateDB(ByVal id As Object, ByVal cfg As mEnvironment.tCfg) As String
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Function
    Sub DB_LoadAllMenu(ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal cnM As Data.OleDb.OleDbConnection)
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Sub
    Sub TRW_LoadAll(ByVal trw As TreeView, ByVal cnM As Data.OleDb.OleDbConnection)
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Sub
    Function TRW_AddNode(ByVal node As TreeNode, ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal cnM As Data.OleDb.OleDbConnection) As TreeNode
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Function
    Sub TRW_DelNode(ByVal node As TreeNode, ByVal buf() As Byte, ByVal cnM As Data.OleDb.OleDbConnection)
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Sub
    Sub TRW_CopyNode(ByVal sTag As String, ByVal node As TreeNode, ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal cnM As Data.OleDb.OleDbConnection)
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Sub
    Function TRW_GetNodeText(ByVal id As Long, ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal ix As Integer, ByVal ixp As Integer) As String
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Function
End Module
