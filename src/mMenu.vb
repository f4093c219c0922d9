Module mMenu
    ' Alberi menu: un nodo di trw1 e' un albero menu se la sua riga struct ha in idh il tag "menu:N"
    ' (uno per centrale). La riga N descrive le voci nel programma: maxi voci, il byte del padre di
    ' ogni voce a sb + (ix-1)*offset (0: voce libera), record di offset byte; le voci 1-4 sono le
    ' radici fisse, senza griglia. Le righe figlie di N sono la griglia di ogni voce (ixp = voce);
    ' quella con "refresh:tw2" e' il nome mostrato nel nodo. Il database del menu (tabella menu: id
    ' voce, idp padre, pos byte del padre, txt) e' copiato per il sistema dal modello DirSys\menu.mdb
    ' e riempito dal programma. Nodi di trw2: Name = voce, Tag "id:N ix:voce".

    Public cnMenu As Data.OleDb.OleDbConnection

    ' riga N delle voci del menu, gia' letta
    Private Function MenuRow(ByVal cn As Data.OleDb.OleDbConnection) As Data.OleDb.OleDbDataReader
        Dim n As String = GetParameter(GetFieldValue("SELECT idh FROM struct WHERE idh LIKE '%menu:%'", "idh", cn), "menu:")
        MenuRow = Q("SELECT * FROM struct WHERE id=?", cn, Val(n))
        MenuRow.Read()
    End Function
    Private Function AddTreeNode(ByVal nodes As TreeNodeCollection, ByVal ix As Integer, ByVal txt As String, ByVal idGrid As Object) As TreeNode
        AddTreeNode = nodes.Add(ix.ToString, txt)
        Dim t As Object = ""
        SetParameter(t, "id:", idGrid) : SetParameter(t, "ix:", ix)
        AddTreeNode.Tag = t
    End Function

    ''' <summary>
    ''' L'id struct della griglia delle voci (tag "menu:N" della riga del nodo); "" se il nodo non e'
    ''' un albero menu.
    ''' </summary>
    Function IsMenuTree(ByVal node As TreeNode, ByVal cn As Data.OleDb.OleDbConnection) As String
        Return GetParameter(GetFieldValue("SELECT idh FROM struct WHERE id=?", "idh", cn, Val(GetParameter(node.Tag, "id:"))), "menu:")
    End Function
    ''' <summary>
    ''' Il database del menu del sistema id (archivio\menu&lt;id&gt;.mdb), copiato dal modello se manca.
    ''' </summary>
    Function Menu_CreateDB(ByVal id As Object, ByVal cfg As mEnvironment.tCfg) As String
        Menu_CreateDB = Path.Combine(cfg.DirData, "menu" & id & ".mdb")
        If Not File.Exists(Menu_CreateDB) Then File.Copy(Path.Combine(cfg.DirSys, "menu.mdb"), Menu_CreateDB)
    End Function
    ''' <summary>
    ''' Riscrive la tabella menu con le voci in uso del programma: le radici e le voci con un padre.
    ''' </summary>
    Sub DB_LoadAllMenu(ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal cnM As Data.OleDb.OleDbConnection)
        Dim rd = MenuRow(cn), n As Integer = rd("maxi"), sb As Integer = rd("sb"), ofs As Integer = rd("offset")
        rd.Close()
        X("DELETE * FROM menu", cnM)
        For i As Integer = 1 To n
            Dim pos As Integer = sb + (i - 1) * ofs
            If i < 5 Or buf(pos) > 0 Then X("INSERT INTO menu (id, idp, pos, txt) VALUES (?, ?, ?, ?)", cnM, i, buf(pos), pos, TRW_GetNodeText(i, buf, cn, 0, 0))
        Next
    End Sub
    ''' <summary>
    ''' I nodi del menu dalla tabella menu, sotto ogni voce i suoi figli in ordine di voce.
    ''' </summary>
    Sub TRW_LoadAll(ByVal trw As TreeView, ByVal cnM As Data.OleDb.OleDbConnection)
        trw.Nodes.Clear()
        LoadChildren(trw.Nodes, 0, trw.Tag, cnM)
        trw.ExpandAll()
    End Sub
    Private Sub LoadChildren(ByVal nodes As TreeNodeCollection, ByVal idp As Integer, ByVal idGrid As Object, ByVal cnM As Data.OleDb.OleDbConnection)
        Dim l As New List(Of TreeNode)
        Dim rd = Q("SELECT * FROM menu WHERE idp=? ORDER BY id", cnM, idp)
        Do While rd.Read : l.Add(AddTreeNode(nodes, rd("id"), rd("txt") & "", idGrid)) : Loop
        rd.Close()
        For Each n In l : LoadChildren(n.Nodes, Val(n.Name), idGrid, cnM) : Next
    End Sub
    ''' <summary>
    ''' Nuova voce figlia di node nella prima voce libera dalla 5 (record azzerato): nel programma,
    ''' nella tabella e nell'albero. Nothing se il menu e' pieno.
    ''' </summary>
    Function TRW_AddNode(ByVal node As TreeNode, ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal cnM As Data.OleDb.OleDbConnection) As TreeNode
        Dim rd = MenuRow(cn), n As Integer = rd("maxi"), sb As Integer = rd("sb"), ofs As Integer = rd("offset")
        rd.Close()
        For i As Integer = 5 To n
            Dim pos As Integer = sb + (i - 1) * ofs
            If buf(pos) = 0 Then
                For j As Integer = 1 To ofs - 1 : buf(pos + j) = 0 : Next
                buf(pos) = Val(node.Name)
                Dim s As String = TRW_GetNodeText(i, buf, cn, 0, 0)
                X("INSERT INTO menu (id, idp, pos, txt) VALUES (?, ?, ?, ?)", cnM, i, buf(pos), pos, s)
                Return AddTreeNode(node.Nodes, i, s, node.TreeView.Tag)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Libera la voce e le sue figlie (padre 0) e toglie il nodo; le radici restano.
    ''' </summary>
    Sub TRW_DelNode(ByVal node As TreeNode, ByVal buf As List(Of Byte), ByVal cnM As Data.OleDb.OleDbConnection)
        If Val(node.Name) < 5 Then Exit Sub
        FreeNode(node, buf, cnM)
        node.Remove()
    End Sub
    Private Sub FreeNode(ByVal node As TreeNode, ByVal buf As List(Of Byte), ByVal cnM As Data.OleDb.OleDbConnection)
        For Each c As TreeNode In node.Nodes : FreeNode(c, buf, cnM) : Next
        buf(Val(GetFieldValue("SELECT pos FROM menu WHERE id=?", "pos", cnM, Val(node.Name)))) = 0
        X("DELETE * FROM menu WHERE id=?", cnM, Val(node.Name))
    End Sub
    ''' <summary>
    ''' Incolla sulla voce node i dati della voce sTag (il record tranne il padre) e ne rimostra nome
    ''' e griglia.
    ''' </summary>
    Sub TRW_CopyNode(ByVal sTag As String, ByVal node As TreeNode, ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal cnM As Data.OleDb.OleDbConnection)
        Dim rd = MenuRow(cn), ofs As Integer = rd("offset")
        rd.Close()
        Dim s As Integer = Val(GetFieldValue("SELECT pos FROM menu WHERE id=?", "pos", cnM, Val(sTag)))
        Dim d As Integer = Val(GetFieldValue("SELECT pos FROM menu WHERE id=?", "pos", cnM, Val(node.Name)))
        For j As Integer = 1 To ofs - 1 : buf(d + j) = buf(s + j) : Next
        node.Text = TRW_GetNodeText(Val(node.Name), buf, cn, 0, 0)
        X("UPDATE menu SET txt=? WHERE id=?", cnM, node.Text, Val(node.Name))
        ' la griglia si ricarica riselezionando il nodo
        node.TreeView.SelectedNode = Nothing : node.TreeView.SelectedNode = node
    End Sub
    ''' <summary>
    ''' Nome della voce id nel programma; senza nome il testo della riga N e la voce (es. "Voce 9").
    ''' </summary>
    Function TRW_GetNodeText(ByVal id As Long, ByVal buf As List(Of Byte), ByVal cn As Data.OleDb.OleDbConnection, ByVal ix As Integer, ByVal ixp As Integer) As String
        Dim rd = MenuRow(cn), g As Long = rd("id"), t As String = rd("txt") & " " & id
        rd.Close()
        rd = Q("SELECT * FROM struct WHERE idp=? AND idh LIKE '%refresh:tw2%'", cn, g)
        rd.Read()
        Dim s As String = Prg_GetValue(0, id, rd, cn, buf)
        rd.Close()
        Return If(s = "", t, s)
    End Function
End Module
