
' fPrg con lo stand-in della centrale su COM81 in app/<TESTROOT>/link
Public Class LinkTest
    Inherits PrgTest
    ''' <summary>
    ''' Out is filled from the output reader's thread, hence a concurrent queue; Heard scans it.
    ''' </summary>
    Protected P As Diagnostics.Process, Out As New Collections.Concurrent.ConcurrentQueue(Of String)
    ''' <summary>
    ''' Captured at construction, before Open changes the current directory.
    ''' </summary>
    ReadOnly Cwd As String = Environment.CurrentDirectory
    Public Overrides Sub Dispose()
        Try
            ' If the window is still open, the link is stopped and the worker awaited before the
            ' base disposal.
            If Not f?.IsDisposed Then Comm.StopComm(0, "", "") : Till(Function() Not f.BGW.IsBusy)
            MyBase.Dispose()
        Finally
            ' In Finally, so the panel process is killed and the directory restored even if
            ' disposal throws.
            If Not P?.HasExited Then P.Kill()
            Environment.CurrentDirectory = Cwd
        End Try
    End Sub
    Protected Function Comm() As cComm2
        Return M("myComm")
    End Function
    ' a.prg (tests/casa.prg) aperto; lo stand-in ha lo stesso programma cambiato da edit
    Protected Shadows Sub Open(Optional edit As Action(Of Byte()) = Nothing, Optional args As String = "")
        Boot()
        Dim d = Path.Combine(TestEnv.Root, "link"), b = File.ReadAllBytes(CasaPrg)
        Directory.CreateDirectory(d) : Environment.CurrentDirectory = d
        ' a.prg gets casa.prg unchanged, while edit changes only the copy given to the panel as
        ' in.prg; panel.prg is deleted, so a later one can only come from this test.
        File.WriteAllBytes(Pnl("a.prg"), b) : File.Delete("panel.prg")
        edit?.Invoke(b) : File.WriteAllBytes("in.prg", b)
        P = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", $"{TestEnv.Root}/../../stubs/panel/bin/panel.exe in.prg com=81 dir=. tcp=0 {args}") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        ' Appending "" turns the Nothing sent at the end of the stream into an empty line.
        AddHandler P.OutputDataReceived, Sub(s, e) Out.Enqueue(e.Data & "")
        P.BeginOutputReadLine()
        ' The panel program is ready once it prints "->".
        Till(Function() Heard("->"))
        f = mMain.OpenPrg(Pnl("a.prg"), Main)
    End Sub
    Protected Function Heard(s As String) As Boolean
        Return Out.Any(Function(l) l.Contains(s))
    End Function
    Protected Sub Panel(cmd As String)
        P.StandardInput.WriteLine(cmd)
    End Sub
    ' Start con la porta com, fino al collegamento pronto (versione fw letta, menu attivi) o finito
    Protected Sub Start(Optional com As Integer = 81)
        f.btnStart.PerformClick()
        Dim s = Application.OpenForms.OfType(Of fPrgStart).Single
        s.txtCOM.Text = com : s.btnComStart.PerformClick()
        ' And binds tighter than Or: the wait ends when the ready text is shown with mnuRec
        ' enabled, or when neither the link nor the worker is running, so a refused start does not
        ' hang.
        Till(Function() Mon(GetLogIdText(eLogId.Shift) & " " & GetTXT(652, cnMain)) And f.mnuRec.Enabled Or Not (Comm.IsRunning Or f.BGW.IsBusy))
    End Sub
    ' il monitor contiene x (testo, o id del testo)
    Protected Function Mon(x As Object) As Boolean
        Return f.RTB.Text.Contains(If(TypeOf x Is Integer, GetTXT(x, cnMain), x))
    End Function
    ' clic sul pulsante unito nella barra principale, dove Mono lo ha disposto
    Protected Sub ClickMain(b As ToolStripItem)
        Dim r = b.Bounds
        ' The item found at the button's centre on the main toolbar must be this very button.
        Assert.Same(b, Main.tlb.GetItemAt(r.X + r.Width \ 2, r.Y + r.Height \ 2))
        b.PerformClick()
    End Sub
    Protected Function Idle() As Boolean
        Return Not f.BGW.IsBusy And f.btnStart.Enabled And Not f.btnStop.Enabled
    End Function
End Class

Public Class LinkTests
    Inherits LinkTest

    <Fact>
    Public Sub StartChecksTheModelAndKeepsThePortThenStop()
        Open() : Start()
        Assert.True(Mon(732) And Mon(733) And Mon(2386) And Mon(742) And Mon("Centrale 41, fw 2.3"))
        Assert.True(f.btnStop.Enabled And f.btnTest.Enabled And Not (f.mnuStart.Enabled Or f.btnStart.Enabled))
        ' The port used is saved in the comm configuration.
        Dim c As tCfgComm : Get_CfgComm(myCfg.DirSys, c) : Assert.Equal(81, c.COM)
        ClickMain(f.btnStop)
        Till(AddressOf Idle)
        Assert.True(Mon(740) And Not f.mnuRec.Enabled)
    End Sub

    <Fact>
    Public Sub AProgramForAnotherPanelIsRefused()
        ' The panel's copy claims panel 42, so the model check refuses it and text 742 never
        ' appears.
        Open(Sub(b) b(0) = 42) : Start()
        Till(AddressOf Idle)
        Assert.True(Mon(2395) And Mon("Centrale 42") And Not Mon(742))
    End Sub

    <Fact>
    Public Sub ClosingWhileConnectedAsksAndStops()
        Open() : Start()
        Reply(DialogResult.Cancel) : f.Close()
        ' Cancel keeps the link up and the window open.
        Assert.True(Comm.IsConnected And Not f.IsDisposed)
        Reply(DialogResult.OK) : f.Close()
        Said(718)
        Assert.True(f.IsDisposed And Not Comm.IsRunning)
    End Sub

    <Fact>
    Public Sub ReceiveTheProgram()
        Open(Sub(b) Text.Encoding.ASCII.GetBytes("Magazzino").CopyTo(b, 2)) : Start()
        f.btnDownload.PerformClick()
        Till(Function() Mon(763) And Grd.Rows(0).Cells(1).Value = "Magazzino")
        Assert.True(Mon(GetTXT(757, cnMain) & " 4/4"))
        ' Bytes 0 and 1 are left out of the comparison; from byte 2 on, the saved file matches the
        ' panel's.
        Assert.Equal(File.ReadAllBytes("in.prg").Skip(2), File.ReadAllBytes(Pnl("a.prg")).Skip(2))
    End Sub

    <Fact>
    Public Sub SendAfterTheQuestion()
        Open() : Start()
        Dim t = "Ufficio"
        ' The name is written straight into the link's program bytes from offset 2.
        For i = 0 To t.Length - 1 : Comm.Prg(i + 2) = AscW(t(i)) : Next
        Reply(DialogResult.OK) : f.btnUpload.PerformClick()
        Said(1782)
        ' The panel program writes panel.prg once it has received the program.
        Till(Function() File.Exists("panel.prg"))
        Assert.Equal(t, Text.Encoding.ASCII.GetString(File.ReadAllBytes("panel.prg"), 2, t.Length))
    End Sub

    <Fact>
    Public Sub StopATransfer()
        Open(Sub(b) b(2) = 77, "slow=300") : Start()
        f.btnDownload.PerformClick()
        Till(Function() f.btnDownloadStop.Visible)
        f.btnDownloadStop.PerformClick()
        Till(Function() Mon(1934) And f.btnDownload.Enabled)
        ' Byte 2 is 77 only in the panel's copy, so a stopped download never brings it over.
        Assert.NotEqual(77, Comm.Prg(2))
    End Sub

    <Fact>
    Public Sub EventsThenClearAndHideTheMonitor()
        Open() : Start()
        Panel("e 10 1")
        Till(Function() Mon("Allarme zona Porta"))
        f.btnMonitorClear.PerformClick()
        Assert.Equal("", f.RTB.Text)
        f.btnMonitorClose.PerformClick()
        Assert.True(f.spLog.Panel2Collapsed And Not f.mnuLog.Checked)
    End Sub

    <Fact>
    Public Sub ALostFrameIsRepeatedASilentPanelEndsTheLink()
        Open() : Start()
        ' Per the test's name, "d 1" makes the panel lose one frame, which must be repeated.
        Panel("d 1") : f.btnDownload.PerformClick()
        Till(Function() Mon(763) And Mon(2966) And Mon(734))
        ' Per the test's name, "d 50" keeps the panel silent until the link ends.
        Panel("d 50")
        Till(AddressOf Idle, 30)
        Assert.True(Mon(740))
    End Sub
End Class
