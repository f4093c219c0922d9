Partial Public Class fPrg

    ''' <summary>
    ''' Una riga per ogni riga struct LST del nodo idP (maxi righe, ix 1..maxi, se maxi &gt; 0; una con
    ''' ix 0 altrimenti): etichetta nella colonna 0, valore nella colonna 1 con i tag di LoadData_AsGrid.
    ''' </summary>
    Private Sub LoadData_AsList(ByVal idP As Long, ByVal ixP As Integer, ByVal cn As OleDb.OleDbConnection, ByVal buf As List(Of Byte), ByVal g As mClasses.cGRD)
        Dim rd As OleDb.OleDbDataReader = Q("SELECT * FROM struct WHERE del=0 AND idp=? AND view2=? AND adv<=? ORDER BY ord", cn, idP, DataExchangeMode.LST, myCfgPrg.prg_adv)
        ' colonne aggiunte fuori da ColumnHeaderSelect, come in LoadData_AsGrid
        g.SelectionMode = DataGridViewSelectionMode.CellSelect
        If rd.HasRows Then g.Columns.Add("", "") : g.Columns.Add("", "")
        Do While rd.Read
            For i As Integer = If(rd("maxi") = 0, 0, 1) To rd("maxi")
                Dim r As Integer = g.Rows.Add
                Dim c0 As DataGridViewCell = g.Rows(r).Cells(0), c1 As DataGridViewCell = g.Rows(r).Cells(1)
                c0.Value = GetItemLabel(i, rd, buf)
                SetParameter(c0.Tag, "id:", rd("id").ToString)
                SetParameter(c0.Tag, "ix:", i.ToString)
                If rd("adv") > 0 Then c0.Style.ForeColor = AdvColor
                If Not IsDBNull(rd("tblcalc2")) Then
                    If rd("tblcalc2") > 1 AndAlso CheckCalcValue(i, rd("tblcalc2"), cn, buf) Then g.Rows(r).DefaultCellStyle.ForeColor = SystemColors.GrayText
                End If
                Dim v As String
                If rd("nb") = 0 And rd("mb") = 0 And Not IsDBNull(rd("tblcalc")) Then
                    v = Trim(Prg_GetValueCalc(i, rd("tblcalc"), cn, buf))
                Else
                    v = Trim(Prg_GetValue(i, ixP, rd, cn, buf))
                End If
                ' type 5: unita' dalla riga type2 (0: 1) sopra
                Dim tg As String = ""
                If rd("type") = 5 Then tg = g.Rows(r - Math.Max(1, CInt(rd("type2")))).Cells(1).Tag
                c1.Value = Prg_GetFormattedValue(v, tg, buf, rd, cn)
                If rd("type") = 1 And (rd("tbl") = 1 Or rd("tbl") = 3 Or rd("tbl") = 5) Then c1.Value = StrDup(v.Length, "*")
                SetParameter(c1.Tag, "id:", rd("id").ToString)
                SetParameter(c1.Tag, "ix:", i.ToString)
                SetParameter(c1.Tag, "ixp:", ixP.ToString)
                SetParameter(c1.Tag, "value:", v)
                SetParameter(c1.Tag, "type:", rd("type"))
                SetParameter(c1.Tag, "type2:", rd("type2"))
                SetParameter(c1.Tag, "tbl:", rd("tbl"))
                ' colori dell'intestazione: cella non modificabile (EditData)
                If rd("type") = 0 Or rd("locked") = 1 Then
                    c1.Style.BackColor = g.ColumnHeadersDefaultCellStyle.BackColor
                    c1.Style.ForeColor = g.ColumnHeadersDefaultCellStyle.ForeColor
                End If
            Next
        Loop
        rd.Close()
        If g.Columns.Count = 0 Then Exit Sub
        g.Columns(0).DefaultCellStyle = g.ColumnHeadersDefaultCellStyle
        g.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        g.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        g.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        g.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    ''' <summary>
    ''' Lista di spunta della cella corrente: la riga tbl della sua scelta (idp=tbl, map=valore) con maxi
    ''' voci, ciascuna un bit del nodo (o della riga) corrente; nascosta per le altre celle.
    ''' </summary>
    Private Sub LoadData_Lsw()
        sp2.Panel2Collapsed = True
        Dim c As DataGridViewCell = grd.CurrentCell
        If IsNothing(c) Then Exit Sub
        If c.ColumnIndex = 0 Then Exit Sub
        Dim rd As OleDb.OleDbDataReader = Q("SELECT * FROM tbl WHERE idp=? AND map=? AND maxi>0", myCN, Val(GetParameter(c.Tag, "tbl:")), Val(GetParameter(c.Tag, "value:")))
        If rd.Read Then
            ' stesso indice di lsw_ItemCheck
            Dim ix As Integer = Val(GetParameter(c.Tag, "ix:"))
            If trw2.Nodes.Count > 0 Then ix = Val(GetParameter(trw2.SelectedNode.Tag, "ix:"))
            LoadingData = True
            lsw.BeginUpdate()
            lsw.Items.Clear()
            ' voci misurate in grassetto: Mono taglia quelle spuntate (in grassetto) al carattere della lista
            lsw.Font = myCfgDrawing.FontBold
            For i As Integer = 1 To rd("maxi")
                Dim s As String = Prg_GetObjTxt2(rd("obj"), i, myComm.Prg, "obj")
                Dim it As ListViewItem = lsw.Items.Add(Format(i, "00") & If(s = "", "", " - " & s))
                it.Checked = Prg_GetValue(i, ix, rd, myCN, myComm.Prg) = Chr(164)
                it.Font = If(it.Checked, myCfgDrawing.FontBold, myCfgDrawing.Font)
            Next
            lsw.EndUpdate()
            lbl.Text = lbl.Tag & ": " & c.Value
            sp2.Panel2Collapsed = False
            LoadingData = False
        End If
        rd.Close()
    End Sub
    ''' <summary>
    ''' Gli elementi 1..maxi della famiglia nel suo gruppo di lsw (Tag "maxi|singolare"): Name famiglia
    ''' e indice (es. "ZO3"), testo "Zona 3 - Porta" col nome dal programma (pnl_obj), stato non
    ''' connesso (immagine 0). Con 'solo programmati' (cdir_all 0) salta quelli che la formula tblcalc2
    ''' della riga '[cdir famiglia txt]' da' non programmati. Restituisce quanti ne aggiunge.
    ''' </summary>
    Private Function LoadObjects(ByVal family As String, ByVal lsw As ListView) As Integer
        Dim g As ListViewGroup = lsw.Groups(family), t() As String = CStr(g.Tag).Split("|"c)
        Dim calc As Object = GetFieldValue("SELECT tblcalc2 FROM struct WHERE txt=?", "tblcalc2", myCN, "[cdir " & family & " txt]")
        lsw.BeginUpdate()
        For i As Integer = 1 To Val(t(0))
            If myCfgPrg.cdir_all = 0 And Val(calc) > 0 AndAlso CheckCalcValue(i, calc, myCN, myComm.Prg) Then Continue For
            Dim s As String = Prg_GetObjTxt2(family, i, myComm.Prg, "obj")
            Dim it As ListViewItem = lsw.Items.Add(family & i, t(1) & " " & i & If(s = "", "", " - " & s), 0)
            it.Group = g
            it.SubItems.Add(sNotConnected)
            LoadObjects += 1
        Next
        lsw.EndUpdate()
    End Function
    Private Sub DeleteObjects(ByVal family As String, ByVal lsw As ListView)
        For i As Integer = lsw.Items.Count - 1 To 0 Step -1
            If lsw.Items(i).Group Is lsw.Groups(family) Then lsw.Items.RemoveAt(i)
        Next
    End Sub
End Class
