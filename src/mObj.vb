Module mObj
    ' Stato degli oggetti della centrale e blocchi parametri

    ''' <summary>
    ''' Stato dell'elemento it di una lista oggetti (Name famiglia e indice), da Stato e obj_map. Senza stato della
    ''' centrale (nessun collegamento) e' non connesso: immagine 0, testo originale (dal Tag), colori
    ''' della lista, testo 1271 nella colonna dello stato.
    ''' </summary>
    Sub RefreshItem(ByVal it As ListViewItem, ByVal iml As ImageList, ByVal stato As List(Of Byte), ByVal pnl As Byte, ByVal cn As Data.OleDb.OleDbConnection)
        If IsNothing(stato) OrElse stato.Count = 0 Then
            it.ImageIndex = 0
            it.ForeColor = it.ListView.ForeColor : it.BackColor = it.ListView.BackColor
            If it.Tag & "" <> "" Then it.Text = it.Tag : it.Tag = ""
            it.SubItems(1).Text = GetTXT(1271, cn)
            Exit Sub
        End If
        ' collegato: immagine e testo dello stato (colonna dello stato e nome, che resta nel Tag), colori del livello
        Dim obj As String = it.Name.TrimEnd("0123456789".ToCharArray), lv As Integer, img As String = ""
        Dim t As String = StsText(obj, Sts(Maps(obj, pnl, cn), obj, Val(it.Name.Substring(obj.Length)), stato, lv), iml, cn, img)
        If it.Tag & "" = "" Then it.Tag = it.Text
        it.Text = it.Tag & ": " & t : it.SubItems(1).Text = t
        it.ImageIndex = iml.Images.IndexOfKey(img)
        it.BackColor = If(lv = 1, Color.Red, If(lv = 2, Color.Yellow, it.ListView.BackColor))
        it.ForeColor = If(lv = 1, Color.White, If(lv = 2, Color.DarkBlue, it.ListView.ForeColor))
    End Sub
    ''' <summary>
    ''' Pulsante it di un box radio (Name oggetto e indice, es. "Al_3"): abilitato; con righe obj_map
    ''' il testo dello stato e Tag 1 (rosso) o 2 (giallo) dal suo livello.
    ''' </summary>
    Sub RefreshRadioBoxItem(ByVal it As ToolStripItem, ByVal iml As ImageList, ByVal stato As List(Of Byte), ByVal pnl As Byte, ByVal cn As Data.OleDb.OleDbConnection)
        Dim obj As String = it.Name.TrimEnd("0123456789".ToCharArray), m As List(Of Object()) = Maps(obj, pnl, cn), lv As Integer
        it.Enabled = True : it.Tag = ""
        If m.Count = 0 Then Exit Sub
        it.Text = StsText(obj, Sts(m, obj, Val(it.Name.Substring(obj.Length)), stato, lv), Nothing, cn, "")
        it.ToolTipText = it.Text
        If lv > 0 Then it.Tag = lv.ToString
    End Sub
    ''' <summary>
    ''' Chiavi degli elementi il cui stato e' cambiato da statoOld a stato: famiglia e indice delle liste
    ''' ("ZO3"), per gli oggetti dei box radio (id famiglia*100+n) il nome del box ("FAL|2").
    ''' </summary>
    Function GetStatusItems(ByVal statoOld As Object, ByVal stato As List(Of Byte), ByVal pnl As Byte, ByVal cn As Data.OleDb.OleDbConnection) As List(Of String)
        GetStatusItems = New List(Of String)
        Dim m As List(Of Object()) = Maps("", pnl, cn), lvOld, lv As Integer
        For Each r In m
            For ix As Integer = 1 To r(4)
                If Sts(m, r(0), ix, statoOld, lvOld) = Sts(m, r(0), ix, stato, lv) And lvOld = lv Then Continue For
                Dim k As String = If(r(5) >= 100, GetObj(r(5) \ 100) & "|", r(0)) & ix
                If Not GetStatusItems.Contains(k) Then GetStatusItems.Add(k)
            Next
        Next
    End Function
    ' Righe obj_map (tutte con obj ""): ciascuna uno stato (obj_ord, vince il piu' alto con il bit acceso) di obj,
    ' txt "<centrale>:<byte> lv:<1|2>", un bit per elemento da quel byte di Stato; lv 1 allarme, 2 anomalia.
    ' Ogni riga: obj, obj_ord, byte, lv, maxi (pnl_obj), id dell'oggetto.
    Private Function Maps(ByVal obj As String, ByVal pnl As Byte, ByVal cn As Data.OleDb.OleDbConnection) As List(Of Object())
        Maps = New List(Of Object())
        Dim rd As Data.OleDb.OleDbDataReader = Q("SELECT obj_map.obj, obj_ord, obj_map.txt, maxi, obj.id FROM (obj_map LEFT JOIN pnl_obj ON (pnl_obj.obj=obj_map.obj AND pnl=?)) LEFT JOIN obj ON obj.obj=obj_map.obj WHERE ? IN (obj_map.obj, '') ORDER BY obj_map.obj, obj_ord DESC", cn, CInt(pnl), obj)
        Do While rd.Read
            Dim sb As String = GetParameter(rd("txt"), pnl & ":")
            If sb <> "" Then Maps.Add({rd("obj"), CInt(rd("obj_ord")), CInt(sb), Val(GetParameter(rd("txt"), "lv:")), Val(rd("maxi") & ""), Val(rd("id") & "")})
        Loop
        rd.Close()
    End Function
    Private Function Sts(ByVal m As List(Of Object()), ByVal obj As String, ByVal ix As Integer, ByVal stato As IList(Of Byte), ByRef lv As Integer) As Integer
        lv = 0
        For Each r In m
            Dim p As Integer = r(2) + (ix - 1) \ 8
            If r(0) = obj AndAlso p < stato.Count AndAlso (stato(p) >> ((ix - 1) Mod 8) And 1) = 1 Then lv = r(3) : Return r(1)
        Next
    End Function
    ' Testo (id txtsys in obj_sts.txt) dello stato s di obj; img l'immagine di obj_sty_sts, caricata in iml
    Private Function StsText(ByVal obj As String, ByVal s As Integer, ByVal iml As ImageList, ByVal cn As Data.OleDb.OleDbConnection, ByRef img As String) As String
        Dim rd As Data.OleDb.OleDbDataReader = Q("SELECT obj_sts.txt, img FROM obj_sts LEFT JOIN obj_sty_sts ON obj_sty_sts.sts=obj_sts.id WHERE obj=? AND obj_ord=?", cn, obj, s)
        StsText = "" : img = ""
        If rd.Read Then StsText = GetTXT(Val(rd("txt") & ""), cn) : img = rd("img") & ""
        rd.Close()
        If img <> "" And iml IsNot Nothing Then LoadIcoFileName(img, myCfg.DirImgSmall, iml, 0)
    End Function
    ''' <summary>
    ''' Blocco (fPrg.WriteBlockPrg) del campo struct rd all'indice ca del nodo ixp; Nothing senza byte.
    ''' </summary>
    Function GetBlockSingleParameter(ByVal cmdix As Object, ByVal ca As Object, ByVal ixp As Object, ByVal rd As Object, ByVal buf As List(Of Byte)) As List(Of Byte)
        If rd("nb") = 0 Then Return Nothing
        Dim mask As Integer = BitMask(Math.Max(ca, 1), rd)
        Return ParBlock(PrgPos(ca, ixp, rd), rd("nb"), If(mask = 0, 255, mask), buf)
    End Function
    ' Blocco di nb byte da p con la maschera: byte per riga, inizio (alto, basso), maschera, passo 0, righe 0, i byte
    Function ParBlock(ByVal p As Integer, ByVal nb As Integer, ByVal mask As Integer, ByVal buf As List(Of Byte)) As List(Of Byte)
        ParBlock = New List(Of Byte) From {nb, p >> 8, p And 255, mask And 255, 0, 0}
        ParBlock.AddRange(buf.GetRange(p, nb))
    End Function
    ''' <summary>
    ''' Cartella dei messaggi vocali del programma: "&lt;nome&gt;_audio" accanto al .prg (creata).
    ''' </summary>
    Function GetAudioDir(ByVal sPrgFile As String) As String
        GetAudioDir = IO.Path.Combine(IO.Path.GetDirectoryName(sPrgFile), IO.Path.GetFileNameWithoutExtension(sPrgFile) & "_audio")
        IO.Directory.CreateDirectory(GetAudioDir)
    End Function
End Module
