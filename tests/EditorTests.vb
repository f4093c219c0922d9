
' Editor del programma (fPrg) sulla centrale 41: alberi, griglia, modifica dei valori, salvataggio
Public Class EditorTests
    Inherits PrgTest
    ' tasti e doppio clic come li passa il ciclo dei messaggi (PreProcessMessage, poi WndProc)
    Private Sub Send(ParamArray msgs() As Message)
        For Each msg In msgs
            ' Messages whose WParam is 0 are skipped, which drops the WM_CHAR of keys with no
            ' character such as F2; the rest go first to PreProcessMessage as in the message loop,
            ' and only if it does not consume them to the protected WndProc through reflection.
            If msg.WParam <> 0 AndAlso Not Grd.PreProcessMessage(msg) Then GetType(Control).GetMethod("WndProc", NP).Invoke(Grd, {msg})
        Next
        Pump(150)
    End Sub
    Private Sub Press(k As Keys, Optional ch As Integer = 0)
        Send(Message.Create(Grd.Handle, &H100, k, 0), Message.Create(Grd.Handle, &H102, ch, 0))
    End Sub
    Private Sub DblClick(c As Integer, r As Integer)
        ' The point packs y in the high word and x in the low word, 4 px inside the cell's
        ' top-left corner: a cell at x 100, y 20 gives (24 << 16) Or 104.
        Dim rc = Grd.GetCellDisplayRectangle(c, r, False), p = (rc.Y + 4) << 16 Or (rc.X + 4)
        ' Down, up, double-click, up is the sequence Windows sends for a double click; WParam 1
        ' flags the left button, so Send filters none of them out.
        Send({&H201, &H202, &H203, &H202}.Select(Function(w) Message.Create(Grd.Handle, w, 1, p)).ToArray)
    End Sub
    Private Function Editor() As fPrgEdit
        Return Application.OpenForms.OfType(Of fPrgEdit).Single
    End Function
    Private Sub OpenFile(fn As String)
        f = mMain.OpenPrg(fn, Main)
    End Sub
    Private Sub Ok(e As fPrgEdit)
        e.btnOK.PerformClick() : Pump(150)
    End Sub
    Private Function Txt(p As Integer, n As Integer) As String
        ' Reads n bytes of the in-memory program from offset p as ASCII.
        Return Text.Encoding.ASCII.GetString(Prg.ToArray, p, n)
    End Function

    <Fact>
    Public Sub OpenFromTheArchiveShowsTheTreesAndTheValuesOfTheBytes()
        ' The installation is renamed before the window opens, so that the title shows the new
        ' name.
        Open(Sub() Call New Data.OleDb.OleDbCommand("UPDATE impianti SET name='Rossi' WHERE id=0", cnMain).ExecuteNonQuery())
        Assert.Equal("Rossi - Programmazione (AX41, casa.prg)", f.Text)
        Assert.Equal("Centrale » Generale", f.lblPath.Text)
        ' Column 1 of the General grid holds one value per row, decoded from the program bytes.
        Assert.Equal({"AX41", "******", "8", "#00C000", "", "¤", "s", "1"}, Col(1))
    End Sub

    <Fact>
    Public Sub MovingThroughBothTreesMovesThePathAndTheGrid()
        Open()
        ' Sel picks nodes by index path: 0,1 in trw1 is the Zone node.
        Sel("trw1", 0, 1)
        Assert.Equal("Centrale » Zone", f.lblPath.Text)
        Assert.Equal({"Zona 1 - Porta", "Porta", "Ritardata", "NO", "-", "-", "90"}, Enumerable.Range(0, 7).Select(Function(c) Col(c)(0)))
        Assert.Equal(SystemColors.GrayText, Grd.Rows(2).DefaultCellStyle.ForeColor)
        Sel("trw1", 0, 2)
        Assert.Equal({"Area 1 - Casa", "Area 2 - Garage", "Area 3", "Area 4"}, Trw2.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Assert.Equal(SystemColors.GrayText, Trw2.Nodes(2).ForeColor)
        Assert.Equal({"Casa", "¤", "OR"}, Col(1))
        ' trw2 lists the areas; path 1,0 is Tempi under Area 2.
        Sel("trw2", 1, 0)
        Assert.Equal("Centrale » Aree » Area 2 - Garage » Tempi", f.lblPath.Text)
        Assert.Equal({"min", "3 min"}, Col(1))
        Sel("trw1", 0, 3)
        Assert.Equal({"5 s", "2 min"}, Col(3))
    End Sub

    <Fact>
    Public Sub EditorOpensByF2EnterDoubleClickAndMenuAndWritesTheBytes()
        Open()
        Grd.CurrentCell = Grd.Rows(0).Cells(1) : Press(Keys.F2)
        Dim e = Editor()
        Assert.Equal("Centrale » Generale » Nome centrale", e.Text)
        e.txt.Text = "Magazzino" : Ok(e)
        ' The name field is 16 bytes from offset 2, padded with spaces.
        Assert.Equal("Magazzino       ", Txt(2, 16))
        Grd.CurrentCell = Grd.Rows(1).Cells(1) : Press(Keys.Enter, 13)
        e = Editor() : e.txt.Text = "1234" : Ok(e)
        ' The grid masks the code, while bytes 18 to 23 hold it padded to 6.
        Assert.Equal("****", Grd.Rows(1).Cells(1).Value)
        Assert.Equal("1234  ", Txt(18, 6))
        ' A double click changes this row's value in place with no editor: 8 becomes 4 and byte 24
        ' becomes 0.
        DblClick(1, 2)
        Assert.Equal("4", Grd.Rows(2).Cells(1).Value)
        Assert.Equal(0, Prg(24))
        ' The colour dialog is answered before the menu opens it, by setting red on the form's
        ' dialog CD.
        TestEnv.AnswerDialog(Of Form)(Sub(d)
                                          f.CD.Color = Color.Red : d.DialogResult = DialogResult.OK
                                      End Sub, Function(d) d.Modal)
        Grd.CurrentCell = Grd.Rows(3).Cells(1) : f.cmnuGrdEdit.PerformClick() : Pump(150)
        Assert.Equal("#FF0000", Grd.Rows(3).Cells(1).Value)
        ' Red is stored as three bytes from offset 25: 255, 0, 0.
        Assert.Equal({255, 0, 0}, Prg.Skip(25).Take(3).Select(Function(b) CInt(b)))
        ' valore calcolato: 125 s in minuti e secondi
        Sel("trw1", 0, 1)
        Grd.CurrentCell = Grd.Rows(1).Cells(6) : Press(Keys.F2)
        e = Editor() : e.num.Value = 125 : Ok(e)
        ' 125 s splits into 2 min in byte 121 and 5 s in byte 129, since 125 = 2 × 60 + 5.
        Assert.Equal({2, 5}, {Prg(121), Prg(129)})
    End Sub

    ' il valore calcolato piu' grande che i campi tengono (255 min 59 s) e' quello che si salva e si riapre
    <Fact>
    Public Sub TheLargestCalculatedValueIsSavedAsShown()
        Open()
        Sel("trw1", 0, 1)
        Grd.CurrentCell = Grd.Rows(1).Cells(6) : Press(Keys.F2)
        ' The maximum is 255 min 59 s, shown as 255 × 60 + 59 = 15359 s.
        Dim e = Editor() : e.num.Value = e.num.Maximum : Ok(e)
        Assert.Equal("15359", Grd.Rows(1).Cells(6).Value)
        f.btnSave.PerformClick() : f.Close()
        ' Reopening from disk proves the two bytes give back the same total.
        OpenFile(Pnl("casa.prg")) : Sel("trw1", 0, 1)
        Assert.Equal("15359", Col(6)(1))
    End Sub

    <Fact>
    Public Sub EditOfSeveralCellsRulesAndRefreshTargets()
        ' Messaggio come type 5 della Polarita' (3 colonne a sinistra): l'unita' non lo rifa'
        Open(Sub() Sql41("UPDATE struct SET type=5, type2=3, idh=NULL, sb=514, nb=1, mb=255, offset=4 WHERE id=54"))
        Sel("trw1", 0, 1)
        ' 24h di tre zone dopo la domanda 728
        Grd.CurrentCell = Grd.Rows(0).Cells(4)
        ' A second selected cell in column 4 makes the edit apply to the selection; OK is queued
        ' before F2 raises the question.
        Grd.Rows(2).Cells(4).Selected = True
        Reply(DialogResult.OK) : Press(Keys.F2)
        Assert.Contains("celle selezionate", TestEnv.MessageText(Shown))
        ' Only bit 1 (value 2) is checked, so the other bits of bytes 104 to 106 may differ.
        Assert.Equal({2, 2, 2}, Prg.Skip(104).Take(3).Select(Function(b) b And 2))
        ' Tipo "Non usata": la regola spegne 24h, la riga diventa grigia (refresh:grd)
        Grd.CurrentCell = Grd.Rows(1).Cells(2) : Press(Keys.F2)
        Dim e = Editor()
        e.cmb.SelectedIndex = 0 : Ok(e)
        Assert.Equal({"Non usata", "-"}, {Grd.Rows(1).Cells(2).Value, Grd.Rows(1).Cells(4).Value})
        ' Both the type byte and the row's 24h byte at 105 are cleared.
        Assert.Equal({0, 0}, {Prg(97), Prg(105)})
        Assert.Equal(SystemColors.GrayText, Grd.Rows(1).DefaultCellStyle.ForeColor)
        ' nome e abilitazione dell'area rifanno il nodo (refresh:tw2); l'unita' rifa' i type 5
        Sel("trw1", 0, 2) : Sel("trw2", 2)
        Grd.CurrentCell = Grd.Rows(0).Cells(1) : Press(Keys.F2)
        e = Editor() : e.txt.Text = "Ufficio" : Ok(e)
        ' The double click on row 1 turns the area on, so its node is no longer grey.
        DblClick(1, 1)
        Assert.Equal("Area 3 - Ufficio", Trw2.Nodes(2).Text)
        Assert.Equal(SystemColors.ControlText, Trw2.Nodes(2).ForeColor)
        Sel("trw1", 0, 3)
        ' m is column 4 before the type change; it must stay the same while column 3 follows the
        ' new type.
        Dim m = Grd.Rows(0).Cells(4).Value
        Grd.CurrentCell = Grd.Rows(0).Cells(2) : Press(Keys.F2)
        e = Editor() : e.cmb.SelectedIndex = 1 : Ok(e)
        Assert.Equal({"5 min", m}, {Grd.Rows(0).Cells(3).Value, Grd.Rows(0).Cells(4).Value})
    End Sub

    <Fact>
    Public Sub CheckListItemsAndAllOfThemSetTheBits()
        Open()
        Sel("trw1", 0, 1)
        Grd.CurrentCell = Grd.Rows(1).Cells(2)
        ' Selecting a cell with a bit list opens the list in the second panel.
        Assert.False(f.sp2.Panel2Collapsed)
        Assert.Equal({"01 - Casa", "02 - Garage", "03", "04"}, f.lsw.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        f.lsw.Items(2).Checked = True
        f.lsw.Items(0).Checked = False
        ' Item k maps to bit k: 02 and 03 checked with 01 cleared give 2 + 4 = 6; all four checked
        ' give 15.
        Assert.Equal(6, Prg(113))
        f.chk.PerformClick()
        Assert.Equal(15, Prg(113))
        f.unchk.PerformClick()
        Assert.Equal(0, Prg(113))
    End Sub

    <Fact>
    Public Sub SaveFromToolbarAndMenuAndTheQuestionOnClosing()
        Open()
        Dim fn = Pnl("casa.prg")
        ' Each double click on row 5 flips byte 28, so the two saves write 0 and then 1.
        DblClick(1, 5) : f.btnSave.PerformClick()
        Assert.Equal(0, File.ReadAllBytes(fn)(28))
        DblClick(1, 5) : f.mnuSave.PerformClick()
        Assert.Equal(1, File.ReadAllBytes(fn)(28))
        DblClick(1, 5)
        Reply(DialogResult.Cancel) : f.Close()
        Assert.Equal("Salvare le modifiche?", TestEnv.MessageText(Shown))
        Assert.False(f.IsDisposed)
        ' No closes without saving, so the file keeps the 1 from the last save.
        Reply(DialogResult.No) : f.Close()
        Assert.True(f.IsDisposed)
        Assert.Equal(1, File.ReadAllBytes(fn)(28))
        OpenFile(fn) : DblClick(1, 5)
        ' Yes saves the flip made after reopening, back to 0.
        Reply(DialogResult.Yes) : f.Close()
        Assert.Equal(0, File.ReadAllBytes(fn)(28))
    End Sub

    <Fact>
    Public Sub CopyAndPasteARepeatedNodeThenResetItFromTheDefault()
        Open()
        Sel("trw1", 0, 2) : Sel("trw2", 1)
        f.cmnuTrw2Copy.PerformClick()
        Sel("trw2", 3) : f.cmnuTrw2Paste.PerformClick()
        ' Areas are 16 bytes apart: area 2 at 176 is pasted onto area 4 at 208.
        Assert.Equal(Prg.Skip(176).Take(16), Prg.Skip(208).Take(16))
        ' Bit 3 is set in byte 113 only.
        Assert.Equal({0, 8}, Prg.Skip(112).Take(2).Select(Function(b) b And 8))
        Assert.Equal("Area 4 - Garage", Trw2.Nodes(3).Text)
        f.cmnuTrw2Reset.PerformClick()
        ' Reset copies the default back, so the whole program equals casa.prg again.
        Assert.Equal(File.ReadAllBytes(CasaPrg), Prg.ToArray)
        Assert.Equal(SystemColors.GrayText, Trw2.Nodes(3).ForeColor)
    End Sub

    <Fact>
    Public Sub AnOlderShorterProgramOpensCompletedFromTheDefault()
        Boot()
        Dim b = File.ReadAllBytes(Path.Combine(myCfg.DirSys, "41.prg")), fn = Pnl("old.prg")
        ' Byte 2 set to 66 (ASCII B) changes the name's first letter, and the file is cut to 256
        ' bytes.
        b(2) = 66 : File.WriteAllBytes(fn, b.Take(256).ToArray)
        OpenFile(fn)
        Assert.Equal("BX41", Col(1)(0))
        Sel("trw1", 0, 3)
        Assert.Equal({"5 s", "2 min"}, Col(3))
        ' Opening extends the file to the default's 1024 bytes, and the timings past byte 256 come
        ' from the default.
        Assert.Equal(1024, File.ReadAllBytes(fn).Length)
    End Sub

    ' righe senza valori: la griglia ha solo la colonna delle etichette
    <Fact>
    Public Sub AGridWithOnlyTheLabelColumn()
        Open(Sub() Sql41("UPDATE struct SET del=1 WHERE idp=50"))
        Sel("trw1", 0, 3)
        Assert.Equal({1, 2}, {Grd.ColumnCount, Grd.RowCount})
    End Sub

    ' centrale 34: il programma piu' corto si allunga a sz e le programmazioni da 6051 vanno in R3;
    ' senza oggetti radio propri non ha la vista radio
    <Fact>
    Public Sub AShorterPanel34ProgramGetsItsProgrammingInR3()
        Boot()
        File.Copy(Path.Combine(myCfg.DirSys, "41.mdb"), Path.Combine(myCfg.DirSys, "34.mdb"))
        X("INSERT INTO pnl (id,txt,sz) VALUES (34,'AX34',7000)", cnMain)
        ' The object at 6500 is where the block read from 6051 must land.
        X("INSERT INTO pnl_obj (id,pnl,obj,sb_2) VALUES (3401,34,?,6500)", cnMain, GetObj(8))
        Dim b(6399) As Byte, fn = Pnl("old.prg")
        ' Byte 0 is the panel number; bytes 6051 to 6306 hold 0 to 255, so their move can be
        ' traced.
        b(0) = 34 : For i = 0 To 255 : b(6051 + i) = i : Next
        File.WriteAllBytes(fn, b)
        OpenFile(fn)
        ' The 6400-byte file grows to the 7000 set as sz.
        Assert.Equal(7000, File.ReadAllBytes(fn).Length)
        Assert.Equal(b.Skip(6051).Take(256), Prg.Skip(6500).Take(256))
        Assert.True(f.spRadio.Panel2Collapsed And Not f.mnuViewFD.Available)
    End Sub

    <Fact>
    Public Sub AdvancedRowsShowOnlyFromTheirLevelInTheirColour()
        Boot()
        File.Copy(Path.Combine(myCfg.DirSys, "41.prg"), Pnl("a.prg"))
        myCfgPrg.prg_adv = 1 : Set_CfgPrg(myCfg.DirSys, myCfgPrg)
        OpenFile(Pnl("a.prg"))
        Assert.Equal("Modo test", Grd.Rows(8).Cells(0).Value)
        Assert.Equal(AdvColor, Grd.Rows(8).Cells(0).Style.ForeColor)
        Sel("trw1", 0, 2) : Sel("trw2", 0, 0)
        Assert.Equal({"s", "180 s", "10 s"}, Col(1))
    End Sub
End Class
