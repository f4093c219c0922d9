' Loads a stored panel program and shows its structure in two linked tree views, then saves it
' back when the form closes. On load, the program bytes are read into myComm.Prg, trimmed or
' padded to the panel's declared size, and the matching database is used to fill trw1 through the
' recursive LoadNodes. Selecting a node in trw1 refills trw2, either from a generated menu
' database or from the node's children in struct, or else loads the grid. The selected object
' families of the four side panels are read from the impianti row for this plant by LoadCdirPanels
' and written back to it by SaveCdirPanels.
Imports System.IO.Ports
Imports System.IO


Partial Public Class fPrg
    Inherits Form

    ''' <summary>
    ''' Rebuilds a node's text and colour from its struct row, using the id and index stored in its
    ''' Tag. The colour is set in a fixed order: first by the calc check, then the parent's colour
    ''' overrides it, then AdvColor overrides both. At the end the colour is copied to the direct
    ''' children, except those already marked with AdvColor.
    ''' </summary>
    Private Sub RefreshNode2(ByRef n As TreeNode, ByVal cn As OleDb.OleDbConnection, ByVal buf As List(Of Byte))

        Dim idx, ix As Long
        Dim sql As String
        Dim c As OleDb.OleDbCommand

        ' The Tag holds "id:" and "ix:" parameters written by LoadNodes; Val gives 0 if one is
        ' absent.
        idx = Val(GetParameter(n.Tag, "id:"))
        ix = Val(GetParameter(n.Tag, "ix:"))

        'SQL
        sql = "SELECT * FROM struct WHERE id=" & idx.ToString
        c = New OleDb.OleDbCommand(sql, cn)
        Dim dr As OleDb.OleDbDataReader = c.ExecuteReader

        If dr.HasRows Then

            dr.Read()
            n.Text = GetItemLabel(ix, dr, buf)

            If Not IsDBNull(dr("tblcalc2")) Then
                If dr("tblcalc2") > 1 Then
                    If CheckCalcValue(ix, dr("tblcalc2"), cn, buf) Then
                        n.ForeColor = SystemColors.GrayText
                    Else
                        n.ForeColor = SystemColors.ControlText
                    End If
                End If
            End If

            If Not IsNothing(n.Parent) Then
                n.ForeColor = n.Parent.ForeColor
            End If

            If dr("adv") > 0 Then
                n.ForeColor = AdvColor
            End If

        End If

        dr.Close()
        c.Dispose()

        ' Only direct children are recoloured; grandchildren keep their colour.
        For i As Integer = 0 To n.Nodes.Count - 1
            If n.Nodes(i).ForeColor <> AdvColor Then
                n.Nodes(i).ForeColor = n.ForeColor
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Adds the struct rows whose parent is nP's id under nP, then recurses into each added node.
    ''' Rows with maxi &gt; 0 met at index 0 expand into maxi sibling nodes, one per index, and that
    ''' index is handed down to their subtree.
    ''' </summary>
    Private Sub LoadNodes(ByVal nP As TreeNode, ByRef trw As TreeView, ByVal cn As OleDb.OleDbConnection, ByVal buf As List(Of Byte))

        Dim node As TreeNode
        Dim nodes As New List(Of TreeNode)
        Dim sVal As String
        Dim idx, ix As Long
        Dim sql As String

        sVal = ""
        idx = 0
        ' A Nothing parent means the root level, so idx and ix stay 0 and the query selects rows
        ' with idp=0.
        If nP IsNot Nothing Then
            idx = Val(GetParameter(nP.Tag, "id:"))
        End If

        ix = 0
        If nP IsNot Nothing Then
            ix = Val(GetParameter(nP.Tag, "ix:"))
        End If

        'SQL
        sql = "SELECT * FROM struct WHERE del=0 And idp=" & idx.ToString
        ' Rows whose adv is above the configured prg_adv level are left out; trw1 shows view2=0
        ' rows and any other tree shows view2=1 rows.
        sql = sql & " And adv<=" & myCfgPrg.prg_adv.ToString

        If trw.Name.ToLower = "trw1" Then
            sql = sql & " And view2=0 ORDER BY ord"
        Else
            'trw2
            sql = sql & " And view2=1 ORDER BY ord"
        End If

        Dim c As New OleDb.OleDbCommand(sql, cn)

        ' When the target tree is empty, the new nodes become its roots even if nP was given; idx
        ' and ix have already been read from nP. This lets trw2 show the children of a trw1 node
        ' at its top level.
        If trw.Nodes.Count = 0 Then nP = Nothing
        Dim dr As OleDb.OleDbDataReader = c.ExecuteReader

        Do While dr.Read
            ' A single node is made when the row has no multiplicity or an index is already set by
            ' an ancestor; otherwise the Else branch makes one node per index.
            If dr("maxi") = 0 Or (dr("maxi") > 0 And ix > 0) Then

                'nodo principale
                sVal = GetItemLabel(0, dr, buf)

                If nP Is Nothing Then
                    node = trw.Nodes.Add(dr("id").ToString, sVal)
                Else
                    node = nP.Nodes.Add(dr("id").ToString, sVal)
                End If

                ' Builds the Tag from scratch, for example "id:" 40 and "ix:" 0 for a root row
                ' with id 40.
                sVal = ""
                SetParameter(sVal, "id:", dr("id").ToString)
                SetParameter(sVal, "ix:", ix.ToString)
                node.Tag = sVal

                If Not IsDBNull(dr("img")) Then
                    If dr("img") <> "" Then
                        LoadIcoFileName(dr("img"), myCfg.DirImgSmall, iml16, 0)
                        node.ImageKey = dr("img")
                        node.SelectedImageKey = node.ImageKey
                    End If
                End If

                If Not IsDBNull(dr("tblcalc2")) Then
                    If dr("tblcalc2") > 1 Then
                        If CheckCalcValue(ix, dr("tblcalc2"), cn, buf) Then node.ForeColor = SystemColors.GrayText
                    End If
                End If

                If Not IsNothing(nP) Then
                    node.ForeColor = nP.ForeColor
                    ' Image index 1 marks an adv node, and it is passed down to the children of
                    ' such a node.
                    If nP.ImageIndex = 1 Then
                        node.ImageIndex = nP.ImageIndex
                        node.SelectedImageIndex = nP.SelectedImageIndex
                    End If
                End If

                ' adv overrides the inherited colour and image set above.
                If dr("adv") > 0 Then
                    node.ForeColor = AdvColor
                    node.ImageIndex = 1
                    node.SelectedImageIndex = 1
                End If

                'add node
                nodes.Add(node)

            Else
                'nodi multipli (es. CH)

                For i As Object = 1 To dr("maxi")
                    ' Example: a row with id 50 and maxi 3 at ix 0 gives nodes keyed 51, 52 and
                    ' 53, each with "id:" 50 and "ix:" 1, 2 or 3.
                    sVal = GetItemLabel(i, dr, buf)

                    If nP Is Nothing Then
                        node = trw.Nodes.Add((dr("id") + i).ToString, sVal)
                    Else
                        node = nP.Nodes.Add((dr("id") + i).ToString, sVal)
                    End If

                    sVal = ""
                    SetParameter(sVal, "id:", dr("id").ToString)
                    SetParameter(sVal, "ix:", i.ToString)
                    ' An idh value starting with "<xml" is kept in the Tag under "xml:".
                    If Not IsDBNull(dr("idh")) Then
                        If dr("idh").ToString.ToLower.StartsWith("<xml") Then
                            SetParameter(sVal, "xml:", dr("idh"))
                        End If
                    End If
                    node.Tag = sVal

                    If Not IsDBNull(dr("img")) Then
                        If dr("img") <> "" Then
                            LoadIcoFileName(dr("img"), myCfg.DirImgSmall, iml16, 0)
                            node.ImageKey = dr("img")
                            node.SelectedImageKey = node.ImageKey
                        End If
                    End If

                    If Not IsDBNull(dr("tblcalc2")) Then
                        If dr("tblcalc2") > 1 Then
                            If CheckCalcValue(i, dr("tblcalc2"), cn, buf) Then node.ForeColor = SystemColors.GrayText
                        End If
                    End If

                    If Not IsNothing(nP) Then
                        node.ForeColor = nP.ForeColor
                    End If

                    If dr("adv") > 0 Then
                        node.ForeColor = AdvColor
                    End If

                    'add nodes
                    nodes.Add(node)

                Next i

            End If

        Loop

        ' The reader is closed before recursing, so only one reader is open on cn at any time.
        dr.Close()
        c.Dispose()

        For i As Integer = 0 To nodes.Count - 1
            LoadNodes(nodes(i), trw, cn, buf)
        Next i

        'clean memory
        nodes.Clear()
        nodes = Nothing

    End Sub

    ''' <summary>
    ''' If communication is running, asks for confirmation unless the form's Tag is "FORCECLOSING",
    ''' stops it and waits for the background worker to end. Then it offers to save the program and
    ''' the panel choices, and finally releases both database connections.
    ''' </summary>
    Private Sub fPrg_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim res As Integer

        'close com
        If myComm.IsRunning Then
            If Me.Tag <> "FORCECLOSING" Then
                res = MsgBox(GetTXT(718, cnMain), vbOKCancel + vbInformation, myCfg.SoftwareName)
                If res = vbCancel Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            If myComm.IsRunning Then myComm.StopComm(0, "", "")
            Me.Cursor = Cursors.WaitCursor
            ' DoEvents keeps the UI pumping while the worker finishes, so any work it hands to the
            ' UI thread can complete.
            Do While BGW.IsBusy
                Application.DoEvents()
            Loop
            Me.Cursor = Cursors.Default
        End If

        'save
        If SomethingToSave Then
            ' A forced close offers only Yes/No, so it cannot be cancelled at this point.
            If Me.Tag = "FORCECLOSING" Then
                res = MsgBox(GetTXT(723, cnMain), vbYesNo + vbQuestion, myCfg.SoftwareName)
            Else
                ' Yes/No/Cancel, and the third button, Cancel, is the default. Only Yes saves. No
                ' closes without saving.
                res = MsgBox(GetTXT(723, cnMain), vbYesNoCancel + vbQuestion + vbDefaultButton3, myCfg.SoftwareName)
            End If

            Select Case res
                Case vbCancel
                    e.Cancel = True
                    Exit Sub

                Case vbYes
                    ' Yes writes the in-memory program bytes over the file and stores the checked
                    ' families of each panel.
                    File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
                    SaveCdirPanels()

            End Select
        End If

        'global connection
        EraseConnection(cnMenu, False)
        EraseConnection(myCN, False)

    End Sub

    ''' <summary>
    ''' The order matters: myComm.Prg has to be loaded and resized before the database named after
    ''' its first byte is opened and the trees are filled.
    ''' </summary>
    Private Sub fPrg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Get_CfgPrg(myCfg.DirSys, myCfgPrg, myCpy)
        Control.CheckForIllegalCrossThreadCalls = False
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, myCfgGeneral.mdi)
        Set_Menu_MDI(mnu, myCfgGeneral.mdi)

        'TXT
        GetAllTXT(Me, Nothing, cnMain)
        GetAllTXT(cmnuGRD, Nothing, cnMain)
        GetAllTXT(cmnuTRW1, Nothing, cnMain)
        GetAllTXT(cmnuTRW2, Nothing, cnMain)
        lbl.Tag = lbl.Text

        sNotConnected = GetTXT(1271, cnMain)

        btnObj1.Text = "1. " & btnObj1.Text
        btnObj2.Text = "2. " & btnObj2.Text
        btnObj3.Text = "3. " & btnObj3.Text
        btnObj4.Text = "4. " & btnObj4.Text

        mnuViewCdir1.Text = mnuViewCdir1.Text & " " & "1"
        mnuViewCdir2.Text = mnuViewCdir2.Text & " " & "2"
        mnuViewCdir3.Text = mnuViewCdir3.Text & " " & "3"
        mnuViewCdir4.Text = mnuViewCdir4.Text & " " & "4"
        mnuViewCdir1.Checked = myCfgPrg.cdir_p1
        mnuViewCdir2.Checked = myCfgPrg.cdir_p2
        mnuViewCdir3.Checked = myCfgPrg.cdir_p3
        mnuViewCdir4.Checked = myCfgPrg.cdir_p4
        mnuViewFD.Checked = myCfgPrg.cdir_fd

        ' The outer splitter hides a side only when both of its inner panels are switched off.
        spCDIR.Panel1Collapsed = (myCfgPrg.cdir_p1 = 0 And myCfgPrg.cdir_p2 = 0)
        spcLeft.Panel1Collapsed = myCfgPrg.cdir_p1 = 0
        spcLeft.Panel2Collapsed = myCfgPrg.cdir_p2 = 0

        spCDIR.Panel2Collapsed = (myCfgPrg.cdir_p3 = 0 And myCfgPrg.cdir_p4 = 0)
        spcRight.Panel1Collapsed = myCfgPrg.cdir_p3 = 0
        spcRight.Panel2Collapsed = myCfgPrg.cdir_p4 = 0

        mnuViewOnlyProgrammedItems.Checked = myCfgPrg.cdir_all = 0

        CreateObjects()
        SetFormLayout(Me, fMain, myCfgDrawing, 2)

        pGrd.BackColor = Color.White
        pGrd.BackgroundImage = My.Resources.axeta_400
        pGrd.BackgroundImageLayout = ImageLayout.Center
        grd.ColumnHeadersDefaultCellStyle.BackColor = SystemColors.ControlLight
        grd.ColumnHeadersDefaultCellStyle.ForeColor = SystemColors.ControlText
        flp.Font = myCfgDrawing.Font
        spRadio.Panel2.BackColor = Color.White
        lsw.Dock = DockStyle.Fill
        pRTB.Dock = DockStyle.Fill
        RTB.Dock = DockStyle.Fill

        'colors
        LoadColorsControls()

        'receiver
        myEvents = New cEvents(cnMain.ConnectionString)
        myLogs = New cLogs(cnMain.ConnectionString)
        myComm = New cComm2(cnMain.ConnectionString)
        myComm.Events = myEvents
        myComm.Logs = myLogs
        ' The plant id is the name of the folder holding the program file; for example, a file
        ' inside a folder named 12 gives ID 12.
        myComm.ID = Val(Directory.GetParent(myPrgFile).Name)

        'copia prg nella prg
        myComm.Prg = New List(Of Byte)
        Dim buf() As Byte = File.ReadAllBytes(myPrgFile)
        myComm.Prg.AddRange(buf)

        myComm.HalfDuplex = True
        myComm.TestMode = myCfg.TestMode

        'wireless
        mnuViewFD.Tag = GetFieldValue("SELECT count(id) as tot FROM pnl_obj WHERE ((obj='" & GetObj(6501) & "') OR (obj='" & GetObj(6601) & "')) AND (pnl=" & myComm.Prg(0).ToString & ")", "tot", cnMain)
        ' The Tag keeps the count of pnl_obj rows for the two objects; the FD menu and the radio
        ' panel appear only when it is above zero.
        mnuViewFD.Visible = Val(mnuViewFD.Tag) > 0
        spRadio.Panel2Collapsed = (myCfgPrg.cdir_fd = 0 Or Val(mnuViewFD.Tag) = 0)

        'controllo se il prg contiene 256 b (formato corto, per i pnl più vecchi)
        Dim sz, lg As Long
        Dim est As Integer
        Dim s, p As String
        'panel len
        sz = Val(GetFieldValue("SELECT sz FROM pnl WHERE id=" & myComm.Prg(0).ToString, "sz", cnMain))
        'file len
        lg = myComm.Prg.Count

        est = &HFF
        ' Both branches cut off any bytes beyond sz, so lg > sz only truncates; they differ only
        ' in how a short file is filled.
        If (myComm.Prg(0) = 34) Then
            'solo index (0x22)

            If (lg <> sz) Then
                'programmazioni nel prg
                'rimuovo le programmazioni se il file ha più comandi aggiunti
                If (lg > sz) Then myComm.Prg.RemoveRange(sz, myComm.Prg.Count - sz)

                'copio le programmazioni se il file ne ha meno
                If (lg < sz) Then
                    ' the file is first grown to sz with zero bytes
                    myComm.Prg.AddRange(New Byte(CInt(sz - lg) - 1) {})
                    ' A short file is padded with zeros to sz, then 256 bytes (indexes 0 to est)
                    ' are copied from offset 6051 to the start address read from sb_2.
                    Dim c As Integer = 6051
                    'inizio address programmazioni in R3
                    Dim startR3 As Long = Val(GetFieldValue("SELECT sb_2 FROM pnl_obj WHERE pnl=" & myComm.Prg(0).ToString & " AND obj='" & GetObj(8) & "'", "sb_2", cnMain))

                    ' For example, with startR3 = 2000, Prg(2000) through Prg(2255) receive
                    ' Prg(6051) through Prg(6306).
                    For i As Integer = 0 To est
                        myComm.Prg(startR3 + i) = myComm.Prg(c + i)
                    Next i
                End If

                ' The resized program is written back at once, so the next load finds lg = sz and
                ' skips this step.
                File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
            End If

        Else
            '<FF

            If (lg <> sz) Then
                'rimuovo le programmazioni se il file ha più comandi aggiunti
                If (lg > sz) Then myComm.Prg.RemoveRange(sz, myComm.Prg.Count - sz)

                'completo dal programma predefinito il file più corto (pnl più vecchi)
                If (lg < sz) Then
                    ' A short file is completed from the default program for the same panel, whose
                    ' bytes from lg to sz-1 are appended; for example, lg 1000 and sz 1200 append
                    ' default bytes 1000 to 1199.
                    p = Path.Combine(myCfg.DirSys, myComm.Prg(0).ToString & ".prg")
                    buf = File.ReadAllBytes(p)

                    For i As Long = lg To (sz - 1)
                        myComm.Prg.Add(buf(i))
                    Next i
                End If

                File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
            End If


        End If

        'store
        s = Path.Combine(myCfg.DirSys, myComm.Prg(0) & ".mdb")

        'open db
        If File.Exists(s) Then
            ' Without the panel's .mdb file, the connection stays closed and trw1 stays empty.
            OpenConnection(s, myCN)

            'load cdir pnl
            trw1.Nodes.Clear()
            LoadNodes(Nothing, trw1, myCN, myComm.Prg)
            ' Selects the first child of the first root, which raises trw1_AfterSelect and fills
            ' trw2 or the grid.
            trw1.SelectedNode = trw1.Nodes.Item(0).FirstNode

        End If

        'title
        s = GetFieldValue("SELECT name FROM impianti WHERE id=" & myComm.ID.ToString, "name", cnMain)
        If s <> "" Then Me.Text = Trim(s & " - " & Me.Text)

        'tipo pnl
        Me.Text = Me.Text & " (" & GetFieldValue("SELECT txt FROM pnl WHERE id=" & myComm.Prg(0), "txt", cnMain) & ", " & Path.GetFileName(myPrgFile) & ")"

        'cdir panels
        LoadCdirPanels()

        'radio panels
        ShowRadioDevices()

        'update menu
        CmdMenuHandler()

        'gestione sim gprs
        Dim iMW As Integer
        iMW = Val(GetFieldValue("SELECT mw FROM pnl WHERE id=" & myComm.Prg(0).ToString, "mw", cnMain))

    End Sub

    ''' <summary>
    ''' For each of the four panels, resets its list, family menu, context menu and toolbar,
    ''' rebuilds the family menu, then rechecks the families stored in column pN of impianti. Each
    ''' rechecked family is run through aMNUClick.
    ''' </summary>
    Private Sub LoadCdirPanels()

        Dim s As String = ""
        Dim families() As String
        Dim mnu As ToolStripMenuItem
        Dim btn As ToolStripDropDownButton
        Dim lsw As ListView
        Dim tlb As ToolStrip
        Dim cmnu As ContextMenuStrip


        ' Panel 1 uses btnObj1, lsw1, tlb1 and cmnuLsw1, and likewise for panels 2 to 4.
        For iPan As Integer = 1 To 4
            'init
            Select Case iPan
                Case 1
                    btn = btnObj1
                    lsw = lsw1
                    tlb = tlb1
                    cmnu = cmnuLsw1
                Case 2
                    btn = btnObj2
                    lsw = lsw2
                    tlb = tlb2
                    cmnu = cmnuLsw2
                Case 3
                    btn = btnObj3
                    lsw = lsw3
                    tlb = tlb3
                    cmnu = cmnuLsw3
                Case 4
                    btn = btnObj4
                    lsw = lsw4
                    tlb = tlb4
                    cmnu = cmnuLsw4
            End Select
            lsw.Items.Clear()
            ' Elimina tutto e il separatore del designer restano: si tolgono solo le famiglie
            Do While btn.DropDownItems.Count > 2 : btn.DropDownItems.RemoveAt(2) : Loop
            cmnu.Items.Clear()

            'delete buttons
            For i As Integer = tlb.Items.Count - 1 To 0 Step -1
                If tlb.Items.Item(i).Tag <> "DONOTDELETE" Then
                    tlb.Items.RemoveAt(i)
                End If
            Next i

            'menu 
            LoadObjectFamily(btn, lsw)

            'deselect all menu
            For i As Integer = 0 To btn.DropDownItems.Count - 1
                ' the designer's separator is no menu item
                mnu = TryCast(btn.DropDownItems(i), ToolStripMenuItem)
                If Not IsNothing(mnu) Then mnu.Checked = False
            Next i

            'selct btn
            s = GetFieldValue("SELECT p" & iPan.ToString & " FROM impianti WHERE id=" & myComm.ID.ToString, "p" & iPan.ToString, cnMain)
            families = Nothing
            ' An empty stored value falls back to fixed families for panels 1 and 2; panels 3 and
            ' 4 then get none.
            If s.Length > 0 Then
                GetKeyWords(s, families, "")
            Else
                'default 
                Select Case iPan
                    Case 1
                        ReDim families(2)
                        families(0) = GetObj(16)
                        families(1) = GetObj(1)
                        families(2) = GetObj(2)
                    Case 2
                        ReDim families(1)
                        families(0) = GetObj(15)
                        families(1) = GetObj(3)
                End Select
            End If

            If btn.DropDownItems.Count > 0 And Not IsNothing(families) Then
                For i As Integer = 0 To families.Count - 1
                    ' Menu items are found by the name button name + "|" + family, the same
                    ' pattern SaveCdirPanels takes apart.
                    If btn.DropDownItems.Find(btn.Name & "|" & families(i), True).Count > 0 Then
                        mnu = btn.DropDownItems.Find(btn.Name & "|" & families(i), True)(0)
                        mnu.Checked = True
                        aMNUClick(mnu)
                    End If
                Next i
            End If
            families = Nothing

        Next iPan

    End Sub

    ''' <summary>
    ''' Writes the checked families of each panel's menu into column pN of the impianti row for this
    ''' plant, the value LoadCdirPanels reads back.
    ''' </summary>
    Private Sub SaveCdirPanels()

        Dim s As String = ""
        Dim btn As ToolStripDropDownButton
        Dim cmd As New OleDb.OleDbCommand("", cnMain)

        For iPan As Integer = 1 To 4
            'init
            s = ""
            Select Case iPan
                Case 1
                    btn = btnObj1
                Case 2
                    btn = btnObj2
                Case 3
                    btn = btnObj3
                Case 4
                    btn = btnObj4
            End Select

            'selct btn
            For i As Integer = 0 To btn.DropDownItems.Count - 1
                ' Late binding is used because dropdown items can be separators without a Checked
                ' property; for those the exception is ignored.
                Dim o As Object = btn.DropDownItems(i)

                Try
                    If o.checked Then
                        ' Keeps the part of the name after the button name, for example "|A" from
                        ' "btnObj1|A".
                        s = s & Mid(o.name, btn.Name.Length + 1)
                    End If
                Catch ex As Exception
                    'do nothing
                End Try

            Next

            'update db
            If s.StartsWith("|") Then s = Mid(s, 2)
            cmd.CommandText = "UPDATE impianti SET p" & iPan.ToString & "=? WHERE id=" & myComm.ID.ToString
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("p", s)
            cmd.ExecuteNonQuery()

        Next iPan

        cmd.Dispose()

    End Sub

    ''' <summary>
    ''' Copies a node's check state to its whole subtree. Each change to a child's state raises
    ''' AfterCheck again, which re-enters this method for that child.
    ''' </summary>
    Private Sub CheckNodeChildren(ByVal nP As TreeNode)
        Dim o As Object

        For Each o In nP.Nodes
            o.checked = nP.Checked
            CheckNodeChildren(o)
        Next
    End Sub

    Private Sub trw1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trw1.AfterCheck
        CheckNodeChildren(e.Node)
    End Sub

    Private Sub trw1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trw1.BeforeSelect
        ' Removes the highlight from the node that was selected before, so only one node is shaded
        ' at a time.
        If Not IsNothing(nodeTrw1) Then nodeTrw1.BackColor = trw1.BackColor
    End Sub

    ''' <summary>
    ''' Highlights and expands the chosen node, then fills trw2 either from the menu database or
    ''' from the node's children via LoadNodes. If trw2 stays empty, it hides the right panels and
    ''' loads the node's data into the grid instead.
    ''' </summary>
    Private Sub trw1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trw1.AfterSelect

        Me.Cursor = Cursors.WaitCursor

        trw1.SuspendLayout()
        trw2.SuspendLayout()

        'espando il nodo selezionato
        If Not e.Node.IsExpanded And e.Node.Nodes.Count > 0 Then
            e.Node.Expand()
        End If

        'path
        lblPath.Text = e.Node.FullPath
        e.Node.BackColor = SystemColors.ControlLight
        nodeTrw1 = e.Node

        ' Lets the tree repaint the new highlight before the slower loading starts.
        Application.DoEvents()

        ' Clearing trw2 first is what makes LoadNodes put the node's children at trw2's top level.
        trw2.Nodes.Clear()

        ' IsMenuTree's result is kept in trw2.Tag; a non-empty value selects the menu path.
        trw2.Tag = IsMenuTree(e.Node, myCN)

        If trw2.Tag <> "" Then

            OpenConnection(Menu_CreateDB(myComm.ID, myCfg), cnMenu)

            DB_LoadAllMenu(myComm.Prg, myCN, cnMenu)

            TRW_LoadAll(trw2, cnMenu)

        Else
            LoadNodes(e.Node, trw2, myCN, myComm.Prg)
        End If

        If trw2.Nodes.Count > 0 Then
            spPRG.SplitterDistance = Me.Width \ 3
            sp1.Panel2Collapsed = False
            trw2.SelectedNode = trw2.Nodes.Item(0)
        Else
            sp1.Panel2Collapsed = True
            sp2.Panel2Collapsed = True

            ' The grid is loaded for the node's id with index 0.
            LoadData(GetParameter(e.Node.Tag, "id:"), 0, myCN, grd, myComm.Prg)
        End If

        TRW2_SetMenu()

        trw2.ResumeLayout()
        trw1.ResumeLayout()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub trw2_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trw2.BeforeSelect
        ' Removes the highlight from the previous trw2 selection, just as trw1_BeforeSelect does
        ' for trw1.
        If Not IsNothing(nodeTrw2) Then nodeTrw2.BackColor = trw2.BackColor
    End Sub

End Class
