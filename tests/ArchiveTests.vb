
''' <summary>
''' Drives the archive window through its buttons, keys and context menu over real files in the
''' panel folder. Each test builds the window over the named files with Anag, acts on the list view
''' lsw, then checks both the list and the files through Pnl paths. Dialog answers are queued with
''' Reply before the click that raises the modal box, and Said checks which message appeared. Pump
''' lets watcher and timer updates reach the list before the asserts.
''' </summary>
Public Class ArchiveTests
    Inherits UITest

    <Fact>
    Public Sub ListsGroupsPanelDateAndSize()
        Dim f = Anag("a.prg", "a.mem"), p = f.lsw.Items("a.prg")
        Assert.Equal({"gprg", "gmem"}, {p.Group.Name, f.lsw.Items("a.mem").Group.Name})
        ' Columns in order: base name, panel model with its number, last write time exactly as the
        ' file system reports it, and size in KB.
        Assert.Equal({"a", "AX41 (41)", File.GetLastWriteTime(Pnl("a.prg")).ToString, "1 KB"}, p.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text))
        ' The status bar count is the text with id 3042 followed by the number of listed files.
        Assert.Equal(GetTXT(3042, cnMain) & ": 2", f.sbCount.Text)
    End Sub

    ' la modifica del nome resta dopo l'avviso della copia (FileSystemWatcher)
    <Fact>
    Public Sub NewCopiesTheDefaultAndStartsRename()
        Dim f = Anag()
        f.btnNew.PerformClick()
        Pump(700)
        ' The new program is a byte-for-byte copy of the 41 default, named after the model.
        Assert.Equal(File.ReadAllBytes(Path.Combine(myCfg.DirSys, "41.prg")), File.ReadAllBytes(Pnl("AX41 Default it.prg")))
        Assert.True(f.lsw.LabelEdit)
        EndEdit(f, "nuovo")
        Assert.True(File.Exists(Pnl("nuovo.prg")))
    End Sub

    <Fact>
    Public Sub CopyTakesAFreeName()
        Dim f = Anag("a.prg")
        f.lsw.Items(0).Selected = True : f.btnCopy.PerformClick()
        Assert.True(File.Exists(Pnl("a - Copia.prg")))
    End Sub

    <Fact>
    Public Sub DeleteAsksAndCancelKeeps()
        Dim f = Anag("a.prg")
        f.lsw.Items(0).Selected = True
        Reply(DialogResult.Cancel) : f.btnDel.PerformClick()
        Said(725)
        Assert.True(File.Exists(Pnl("a.prg")))
        Reply(DialogResult.OK) : f.btnDel.PerformClick()
        Assert.True(f.lsw.Items.Count = 0 And Not File.Exists(Pnl("a.prg")))
    End Sub

    <Fact>
    Public Sub F2RenamesProgramAndMemory()
        Dim f = Anag("a.prg", "a.mem")
        f.lsw.Items("a.prg").Selected = True
        Key(f.lsw, Keys.F2)
        Assert.True(f.lsw.LabelEdit)
        EndEdit(f, "b")
        Assert.True(File.Exists(Pnl("b.prg")) And File.Exists(Pnl("b.mem")))
        ' il programma che non si rinomina (c.prg e' una cartella) tiene la sua memoria
        Directory.CreateDirectory(Pnl("c.prg"))
        Key(f.lsw, Keys.F2) : EndEdit(f, "c")
        Assert.True(File.Exists(Pnl("b.prg")) And File.Exists(Pnl("b.mem")))
    End Sub

    <Fact>
    Public Sub RenameRefusesAnExistingName()
        Dim f = Anag("a.prg", "b.mem")
        f.lsw.Items("a.prg").Selected = True
        f.cmnuRename.PerformClick()
        ' Only b.mem exists, yet the name is refused: a memory file with the target name blocks
        ' the rename too.
        Reply(DialogResult.OK) : EndEdit(f, "b")
        Said(3130)
        Assert.True(File.Exists(Pnl("a.prg")))
    End Sub

    ' un programma di una centrale non gestita: messaggio 816, nessuna finestra nuova
    <Fact>
    Public Sub OpenRefusesAnotherPanel()
        Dim f = Anag("a.prg")
        ' Byte 0 holds the panel number, which is checked before the editor opens.
        File.WriteAllBytes(Pnl("a.prg"), New Byte() {99})
        f.lsw.Items(0).Selected = True
        Reply(DialogResult.OK) : f.btnEdit.PerformClick()
        Said(816)
        Assert.Same(f, Main.MdiChildren.Single)
    End Sub

    <Fact>
    Public Sub FindThenFindNextWraps()
        Dim f = Anag("a1.prg", "a2.prg", "b.prg")
        ' Focus is on the last row, so the search for "A" wraps to the top and finds a1.prg first.
        f.lsw.Items(2).Focused = True
        Reply(DialogResult.OK, "A") : f.btnFind.PerformClick()
        Assert.Equal("a1.prg", f.lsw.SelectedItems(0).Name)
        f.cmnuFindNext.PerformClick()
        Assert.Equal("a2.prg", f.lsw.SelectedItems(0).Name)
        ' Two answers are queued for the dialogs a failed search raises; the selection must stay
        ' on a2.prg.
        Reply(DialogResult.OK, "zz") : Reply(DialogResult.OK, "zz") : f.btnFind.PerformClick()
        Said(730)
        Assert.True(f.lsw.Items(1).Selected)
    End Sub

    ' la casella del filtro (unita nella barra principale) tiene la sua larghezza; Invio filtra, vuota tutti
    <Fact>
    Public Sub FilterBoxTypedThenEnter()
        Dim f = Anag("casa rossi.prg", "casa bianchi.prg", "ufficio.prg")
        Assert.True(Main.tlb.Items.Contains(f.txtF1) And f.txtF1.Control.Width = 150)
        For Each w In {"casa", "", "garage"}
            f.txtF1.Text = w
            ' WM_CHAR with 13 (Enter) is sent straight to the text box control.
            Wnd(f.txtF1.Control, &H102, 13, 0)
            ' "casa" leaves 2 rows, the empty text shows all 3, and "garage" matches none.
            Assert.Equal(If(w = "casa", 2, If(w = "", 3, 0)), f.lsw.Items.Count)
        Next
        Assert.Equal(GetTXT(3042, cnMain) & ": 0/3", f.sbCount.Text)
    End Sub

    <Fact>
    Public Sub F5Reloads()
        Dim f = Anag()
        ' The F5 reload picks up a file written after the window opened.
        File.WriteAllBytes(Pnl("a.prg"), New Byte() {41})
        Key(f.lsw, Keys.F5)
        Assert.Single(f.lsw.Items)
    End Sub

    <Fact>
    Public Sub AFileCopiedByHandAppears()
        Dim f = Anag()
        File.Copy(Path.Combine(myCfg.DirSys, "41.prg"), Pnl("m.prg"))
        ' A second is left for the watcher to notice the copy.
        Pump(1000)
        Assert.Single(f.lsw.Items)
    End Sub
End Class
