
' Finestra della memoria eventi aperta dall'archivio (fAnag abbina il .prg con lo stesso nome)
Public Class MemTests
    Inherits UITest

    ' centrale 41; allarme (10) e ripristino (11) della zona 3, accensione (1)
    Function Open(prg0 As Byte, mem0 As Byte, Optional ask As Boolean = False) As Form
        ' Both files begin as Anag's 1 KB block; the .prg then gets prg0 as first byte and the
        ' name "Ingresso" at offset 48, which the zone rows show.
        Dim f = Anag("a.prg", "a.mem"), p = File.ReadAllBytes(Pnl("a.prg"))
        p(0) = prg0 : System.Text.Encoding.ASCII.GetBytes("Ingresso").CopyTo(p, 48) : File.WriteAllBytes(Pnl("a.prg"), p)
        ' The .mem is rewritten whole with mem0 as its first byte, which decides whether the
        ' memory is accepted.
        File.WriteAllBytes(Pnl("a.mem"), {mem0, 10, 0, 3, 0, 5, 6, 24, 10, 20, 30, 11, 0, 3, 0, 5, 6, 24, 10, 21, 0, 1, 0, 0, 0, 5, 6, 24, 9, 0, 0})
        f.lsw.Items("a.mem").Selected = True
        If ask Then Reply(DialogResult.OK)
        f.btnEdit.PerformClick()
        ' fMem on success, the archive itself when the memory is refused, hence the Form result.
        Return Main.ActiveMdiChild
    End Function
    Function Rows(m As fMem) As String()
        Return m.lsw.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
    End Function

    <Fact>
    Public Sub OpensWithTheProgramsNames()
        Dim m As fMem = Open(41, 41)
        ' Rows keep file order, zone names come from the paired .prg and the power-on row has an
        ' empty zone column.
        Assert.Equal({New Date(2024, 6, 5, 10, 20, 30) & "|Allarme zona Ingresso|3", New Date(2024, 6, 5, 10, 21, 0) & "|Ripristino zona Ingresso|3",
                      New Date(2024, 6, 5, 9, 0, 0) & "|Accensione centrale|"}, Rows(m))
        Assert.Equal({ColorTranslator.FromHtml("#E5373F"), Color.White}, {m.lsw.Items(0).BackColor, m.lsw.Items(0).ForeColor})
        Assert.Equal(ColorTranslator.FromHtml("#ADD8E6"), m.lsw.Items(1).BackColor)
        Assert.Equal(GetTXT(9300, cnMain) & " (AX41, a.mem, a.prg)", m.Text)
    End Sub

    <Fact>
    Public Sub ProgramOfAnotherPanelIsDropped()
        ' A .prg of another panel: message 2096, the program is dropped and zone names are left
        ' out.
        Dim m As fMem = Open(99, 41, True)
        Said(2096)
        Assert.Equal("", m.myPrgFile)
        Assert.Equal("Allarme zona", Rows(m)(0).Split("|")(1))
    End Sub

    <Fact>
    Public Sub MemoryOfAnUnknownPanelIsRefused()
        ' A .mem of an unknown panel gives message 816 and no memory window opens.
        Dim m = Open(41, 99, True)
        Said(816)
        Assert.IsType(Of fAnag)(m)
    End Sub

    ' un nuovo scarico riscrive il file: la stessa finestra (OpenMem) mostra la nuova memoria
    <Fact>
    Public Sub ANewDownloadShowsInTheSameWindow()
        Dim m As fMem = Open(41, 41)
        File.WriteAllBytes(Pnl("a.mem"), {41, 2, 0, 0, 0, 1, 1, 25, 0, 0, 0})
        ' OpenMem returns the window already showing this file; its reload is seen only after
        ' messages are pumped.
        Assert.Same(m, OpenMem(Pnl("a.mem"), Pnl("a.prg"), Main))
        Pump(1000)
        Assert.Equal({New Date(2025, 1, 1).ToString & "|Programmazione modificata|"}, Rows(m))
    End Sub
End Class

' Scarico della memoria eventi dalla finestra del programma, con lo stand-in
Public Class MemDownloadTests
    Inherits LinkTest

    <Fact>
    Public Sub MemoryDownloadWritesTheMemBesideTheProgramAndOpensIt()
        Open() : Start()
        f.btnMem.PerformClick()
        Till(Function() Application.OpenForms.OfType(Of fMem).Any)
        Assert.True(Mon(760))
        Till(Function() Mon(GetLogIdText(eLogId.COMPLETED)))
        Assert.Equal(Pnl("a.mem"), Application.OpenForms.OfType(Of fMem).Single.myMemFile)
        Assert.Equal(41, File.ReadAllBytes(Pnl("a.mem"))(0))
    End Sub

    <Fact>
    Public Sub StopDuringTheMemoryDownload()
        Open(Nothing, "slow=300") : Start()
        ' Sixty events are sent first so the download lasts long enough to stop it while it runs.
        For i = 1 To 60 : Panel("e 3") : Next
        Till(Function() Out.Where(Function(l) l.Contains("event 3")).Count >= 60)
        f.btnMem.PerformClick()
        Till(Function() f.btnMemStop.Visible)
        ClickMain(f.btnMemStop)
        Till(Function() Mon(1934) And f.btnMem.Enabled)
        ' A stopped download leaves no .mem file behind.
        Assert.False(File.Exists(Pnl("a.mem")))
    End Sub
End Class
