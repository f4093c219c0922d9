Module mOledb

    ''' <summary>
    ''' A text that starts with a four-digit id becomes that id's text in the current language
    ''' (the rest of the text stays when the id has none). Walks controls, menus, toolbars, list
    ''' and grid columns; with tt also the controls' tooltips.
    ''' </summary>
    Sub GetAllTXT(ByVal ctl As Object, ByVal tt As ToolTip, ByVal cn As Data.OleDb.OleDbConnection)
        If IsNothing(ctl) Then Exit Sub
        If IsNothing(tt) Then
            ctl.Text = TranslateTXT(ctl.Text, cn)
        ElseIf TypeOf ctl Is Control Then
            tt.SetToolTip(ctl, TranslateTXT(tt.GetToolTip(ctl), cn))
        End If
        If TypeOf ctl Is ToolStripItem Then ctl.ToolTipText = TranslateTXT(ctl.ToolTipText, cn)
        If TypeOf ctl Is ToolStrip Then
            For Each it As ToolStripItem In ctl.Items : GetAllTXT(it, tt, cn) : Next
        ElseIf TypeOf ctl Is ToolStripDropDownItem Then
            For Each it As ToolStripItem In ctl.DropDownItems : GetAllTXT(it, tt, cn) : Next
        End If
        If TypeOf ctl Is ListView And IsNothing(tt) Then
            For Each ch As ColumnHeader In ctl.Columns : ch.Text = TranslateTXT(ch.Text, cn) : Next
            For Each g As ListViewGroup In ctl.Groups : g.Header = TranslateTXT(g.Header, cn) : Next
        ElseIf TypeOf ctl Is DataGridView And IsNothing(tt) Then
            For Each col As DataGridViewColumn In ctl.Columns : col.HeaderText = TranslateTXT(col.HeaderText, cn) : Next
        End If
        If TypeOf ctl Is Control Then
            For Each c As Control In ctl.Controls : GetAllTXT(c, tt, cn) : Next
            If Not IsNothing(ctl.ContextMenuStrip) Then GetAllTXT(ctl.ContextMenuStrip, tt, cn)
        End If
    End Sub
    Private Function TranslateTXT(ByVal s As String, ByVal cn As Data.OleDb.OleDbConnection) As String
        If s Like "####*" AndAlso (s.Length = 4 OrElse s(4) = " "c) Then
            Dim t As String = GetTXT(CLng(s.Substring(0, 4)), cn)
            If t = "" Then t = s.Substring(4).Trim
            Return t
        End If
        Return s
    End Function

    ''' <summary>
    ''' Fills txt with the texts of the configured language. bClear empties txt first; bSys reads
    ''' txtsys from cn itself, otherwise from the system template.
    ''' </summary>
    Sub LanguageImport(ByVal cfg As mEnvironment.tCfg, ByVal cn As Data.OleDb.OleDbConnection, ByVal bClear As Boolean, ByVal bSys As Boolean)
        Dim lng As String = cfg.SoftwareLanguage
        ' il nome colonna non puo' essere un parametro: solo lingue note
        If lng <> LingueSW.ITA And lng <> LingueSW.ENG Then lng = LingueSW.ENG
        Dim src As String = "txtsys"
        If Not bSys Then src = "[" + Path.Combine(cfg.DirSys, mMain.cDB_Sys) + "].txtsys"
        Dim cmd As New Data.OleDb.OleDbCommand("DELETE * FROM txt", cn)
        If bClear Or bSys Then cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO txt (id,txt) SELECT id," + lng + " FROM " + src : cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Panel name and code of a program file, from its first byte (the panel id).
    ''' </summary>
    Function GetPnlNameAndPnlCodeFromPrg(ByVal sPath As String, ByVal cn As Data.OleDb.OleDbConnection) As String
        Dim b(0) As Byte
        Using fs As New FileStream(sPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            If fs.Read(b, 0, 1) = 0 Then Return ""
        End Using
        Dim txt As String = GetFieldValue("SELECT txt FROM pnl WHERE id=?", "txt", cn, CInt(b(0)))
        If txt = "" Then Return ""
        Return txt & " (" & b(0).ToString & ")"
    End Function
End Module
