
' Finestra principale e archivio come li usa chi avvia il programma
Public MustInherit Class UITest
    Implements IDisposable
    ''' <summary>
    ''' Last form answered by Reply; Said reads the message text from it, so Reply must be queued
    ''' before the action that shows the box.
    ''' </summary>
    Protected Shown As Form
    Protected Const NP = BindingFlags.NonPublic Or BindingFlags.Instance
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' Closes every main window left open so each test starts from a new one.
        For Each f In Application.OpenForms.OfType(Of fMain).ToList : f.Close() : Next
    End Sub
    Protected Function Main() As fMain
        ' Default instance from My.Forms: once the form is disposed this returns a new one, which
        ' is why ExitClosesTheChildren keeps its own reference.
        Return DrataRex.My.MyProject.Forms.fMain
    End Function
    Protected Sub Boot()
        TestEnv.Start() : Main.Show()
    End Sub
    ' primo avvio, file in archive/pnl (1 KB, centrale 41), archivio aperto dal menu
    Protected Function Anag(ParamArray files() As String) As fAnag
        Boot()
        Dim b(1023) As Byte : b(0) = 41
        For Each n In files : File.WriteAllBytes(Pnl(n), b) : Next
        Main.mnuAnag.PerformClick()
        Return Main.ActiveMdiChild
    End Function
    Protected Function Pnl(n As String) As String
        Return Path.Combine(myCfg.DirDataPanel, n)
    End Function
    Protected Sub Said(id As Integer)
        Assert.Equal(GetTXT(id, cnMain), TestEnv.MessageText(Shown))
    End Sub
    ' il messaggio m come lo passa il ciclo dei messaggi al WndProc di c
    Protected Sub Wnd(c As Control, m As Integer, w As Integer, l As Integer)
        ' Calls Control.WndProc through reflection with a built Message, so the control handles it
        ' at once instead of through the queue.
        GetType(Control).GetMethod("WndProc", NP).Invoke(c, {Message.Create(c.Handle, m, w, l)})
    End Sub
    ' un tasto e la fine della modifica del nome come li ricevono lista e ListView
    Protected Sub Key(c As Control, k As Keys)
        ' &H100 is WM_KEYDOWN: wParam carries the key code and lParam is 0.
        Wnd(c, &H100, k, 0)
    End Sub
    Protected Sub EndEdit(f As fAnag, s As String)
        ' Raises AfterLabelEdit for the first selected item with label s, so an item must be
        ' selected first.
        GetType(ListView).GetMethod("OnAfterLabelEdit", NP).Invoke(f.lsw, {New LabelEditEventArgs(f.lsw.SelectedItems(0).Index, s)})
    End Sub
    ' risposta alla prossima finestra modale (MsgBox, InputBox, dialogo)
    Protected Sub Reply(r As DialogResult, Optional txt As String = "")
        TestEnv.AnswerDialog(Of Form)(Sub(f)
            ' The modal form closes once its loop sees the DialogResult, and by then every TextBox
            ' holds txt, so an InputBox returns it.
            Shown = f : f.DialogResult = r
            For Each t In f.Controls.OfType(Of TextBox)() : t.Text = txt : Next
        End Sub, Function(f) f.Modal And f.DialogResult = 0)
    End Sub
    ' fino a c vera (al piu' s secondi), con il ciclo dei messaggi
    Protected Sub Till(c As Func(Of Boolean), Optional s As Integer = 20)
        Dim t = Now.AddSeconds(s)
        ' Messages are pumped while waiting so timers, AnswerDialog's included, keep firing; the
        ' condition is polled every 10 ms.
        While Not c() And Now < t : Application.DoEvents() : Threading.Thread.Sleep(10) : End While
        ' Checked again after the loop so a timeout fails the test.
        Assert.True(c())
    End Sub
    Protected Sub Pump(ms As Integer)
        Dim t = Now.AddMilliseconds(ms)
        While Now < t : Application.DoEvents() : End While
    End Sub
End Class

Public Class MainTests
    Inherits UITest

    <Fact>
    Public Sub ArchiveOpensOnce()
        Dim f = Anag()
        Main.btnAnag.PerformClick()
        Assert.True(Main.MdiChildren.Single Is f And Main.ActiveMdiChild Is f)
    End Sub

    ' l'unione delle barre si prova con l'archivio
    <Fact>
    Public Sub MergedToolbarsOffAndOn()
        Dim f = Anag()
        ' Merged, the child's buttons and menus sit in the main window and its own toolbar is
        ' hidden; mnuMDI switches back and forth.
        Assert.True(Main.tlb.Items.Contains(f.btnNew) And Not f.tlb.Visible)
        Assert.True(Main.mnu.Items.Contains(f.ModificaToolStripMenuItem))
        Main.mnuMDI.PerformClick()
        Assert.True(f.tlb.Items.Contains(f.btnNew) And f.tlb.Visible And Not Main.tlb.Visible)
        Main.mnuMDI.PerformClick()
        Assert.True(Main.tlb.Items.Contains(f.btnNew) And Not f.tlb.Visible)
    End Sub

    <Fact>
    Public Sub IconSizeGoesToTheShownToolbarAndIsKept()
        Dim f = Anag()
        Main.mnuIcon48.PerformClick()
        ' The size goes to the toolbar in view: the main one while merged, the child's after
        ' mnuMDI.
        Assert.Equal(48, Main.tlb.ImageScalingSize.Width)
        Main.mnuMDI.PerformClick()
        Main.mnuIcon16.PerformClick()
        Assert.Equal(16, f.tlb.ImageScalingSize.Width)
        ' Reloading the configuration from disk shows both choices were written: size 16 and mdi
        ' 0.
        Get_CfgGeneral(myCfg.DirSys, myCfgGeneral, "")
        Assert.Equal({16, 0}, {myCfgGeneral.icon_size, myCfgGeneral.mdi})
    End Sub

    <Fact>
    Public Sub CloseTakesTheActiveWindowAndItsButtons()
        Dim f = Anag()
        Main.mnuCloseMdiChild.PerformClick()
        ' Closing the child also removes its merged buttons, leaving 4 items.
        Assert.True(f.IsDisposed And Main.tlb.Items.Count = 4)
    End Sub

    <Fact>
    Public Sub ExitClosesTheChildren()
        Dim f = Anag(), m = Main()
        m.mnuExit.PerformClick()
        Assert.True(f.IsDisposed And m.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutIsCentredAndClosesOnFocusLoss()
        Boot()
        Main.btnAbout.PerformClick()
        Dim a = Application.OpenForms.OfType(Of fAbout).Single, s = Screen.PrimaryScreen.Bounds
        Assert.InRange(a.Left - (s.Width - a.Width) / 2, -1, 1)
        Assert.InRange(a.Top - (s.Height - a.Height) / 2, -1, 1)
        Assert.Equal(myCfg.SoftwareName, a.lblName.Text)
        Assert.Equal(GetTXT(3025, cnMain) & " " & GetSoftwareRelease(myCpy, ""), a.lblVersion.Text)
        Assert.Equal(DrataRex.My.Resources.TALTAVIO_ADDRESS, a.lblTaltavio.Text)
        ' Xvfb senza window manager non cambia la finestra attiva
        GetType(Form).GetMethod("OnDeactivate", NP).Invoke(a, {EventArgs.Empty})
        Assert.True(a.IsDisposed)
    End Sub
End Class
