
' Ripristino di emergenza (fFW) dal menu, con lo stand-in della centrale su COM91 in app/<TESTROOT>/fw
Public Class FwTests
    Inherits UITest
    ''' <summary>
    ''' Dir is the folder the panel program runs in; Bin is the firmware sent, and Got the file the
    ''' panel program writes on receiving it.
    ''' </summary>
    ReadOnly Dir As String = Path.Combine(TestEnv.Root, "fw"), Bin As String = Path.Combine(Dir, "fw.bin"), Got As String = Path.Combine(Dir, "panel-fw.bin")

    ' job nella finestra modale aperta dal menu; le sue eccezioni arrivano al test
    Private Sub InFW(job As Action(Of fFW))
        Dim err As Exception = Nothing
        TestEnv.AnswerDialog(Of fFW)(Sub(f)
            ' Exceptions are caught inside the dialog handler and kept, since thrown there they
            ' would not reach the test; Close ends the modal loop, so PerformClick returns.
            Try : job(f) : Catch ex As Exception : err = ex : End Try
            f.Close()
        End Sub)
        Main.mnuFW.PerformClick()
        ' Rethrown once the menu click returns, so asserts inside job fail the test.
        If err IsNot Nothing Then Throw err
    End Sub
    ' stand-in (slow: ms per blocco) nella cartella corrente, dove Mono apre COM91; firmware di 5 KB
    Private Sub WithPanel(slow As Integer, job As Action)
        Boot()
        Dim cwd = Environment.CurrentDirectory, b(4999) As Byte
        Directory.CreateDirectory(Dir) : Environment.CurrentDirectory = Dir
        ' Got is deleted first, so its later presence can only come from this run; 5000 random
        ' bytes make the firmware distinct.
        File.Delete(Got) : Call New Random().NextBytes(b) : File.WriteAllBytes(Bin, b)
        Dim exe = Path.Combine(TestEnv.Root, "..", "..", "stubs", "panel", "bin", "panel.exe")
        Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", $"""{exe}"" ""{myCfg.DirSys}/41.prg"" com=91 dir=. tcp=0 slow={slow}") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Try
            ' Blocks until the panel program prints its "->" prompt, meaning it is listening.
            Do Until p.StandardOutput.ReadLine.Contains("->") : Loop
            job()
        Finally
            ' In Finally, so the process is killed and the directory restored even when job fails.
            p.Kill() : Environment.CurrentDirectory = cwd
        End Try
    End Sub
    Private Sub Fw(slow As Integer, job As Action(Of fFW))
        WithPanel(slow, Sub() InFW(job))
    End Sub
    Private Sub Go(f As fFW, Optional com As Integer = 91)
        f.txtFile.Text = Bin : f.txtCOM.Text = com : f.btnStart.PerformClick()
    End Sub
    Private Function Shows(f As fFW, id As Integer, Optional s As String = "") As Boolean
        Return f.txtMon.Text.Contains(GetTXT(id, cnMain) & s)
    End Function
    ' fine del lavoro: ingressi di nuovo attivi
    Private Sub Done(f As fFW)
        Till(Function() Not f.BGW.IsBusy)
        Assert.True(f.btnStart.Enabled And f.txtFile.Enabled And f.txtCOM.Enabled And f.cmb.Enabled And f.btnBrowse.Enabled And Not f.btnStop.Enabled)
    End Sub

    <Fact>
    Public Sub ListsModelsAndStartNeedsPortAndFile()
        Boot()
        InFW(Sub(f)
            Assert.Equal({"AX41"}, f.cmb.Items.Cast(Of String))
            f.txtCOM.Text = "7" : f.txtFile.Text = Path.Combine(myCfg.DirSys, "no.bin")
            ' A missing file shows lblFile and keeps Start disabled even with a port set.
            Assert.True(f.lblFile.Visible And Not f.btnStart.Enabled)
            f.txtFile.Text = Path.Combine(myCfg.DirSys, "41.prg")
            Assert.True(f.btnStart.Enabled And Not f.lblFile.Visible)
            f.txtCOM.Text = "0"
            ' Port 0 disables Start again.
            Assert.False(f.btnStart.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub BrowsePicksABinFile()
        Dim typ = ""
        Fw(0, Sub(f)
            TestEnv.AnswerDialog(Of Form)(Sub(d)
                ' The open dialog's first combo box is the type filter and the second the file
                ' name; fFW is excluded because it is modal too.
                Dim c = d.Controls.OfType(Of ComboBox).ToList
                typ = c(0).Text : c(1).Text = Bin
                d.Controls.OfType(Of Button).Single(Function(b) b.Text = "Open").PerformClick()
            End Sub, Function(d) d.Modal And Not TypeOf d Is fFW)
            f.btnBrowse.PerformClick()
            Assert.Equal(Bin, f.txtFile.Text)
        End Sub)
        Assert.Equal("Bin files (*.bin)", typ)
    End Sub

    <Fact>
    Public Sub StartSendsTheFileAndLocksTheInputsMeanwhile()
        Fw(50, Sub(f)
            Go(f)
            ' Waits until the worker has locked the inputs.
            Till(Function() Not f.txtFile.Enabled)
            Assert.True(f.btnStop.Enabled And Not (f.btnStart.Enabled Or f.txtCOM.Enabled Or f.cmb.Enabled Or f.btnBrowse.Enabled))
            Done(f)
            ' The progress text with id 2389 must reach 100%, and text 2387 must be shown.
            Assert.True(Shows(f, 2389, " 100%") And Shows(f, 2387))
        End Sub)
        Assert.Equal(File.ReadAllBytes(Bin), File.ReadAllBytes(Got))
    End Sub

    ' Stop ferma l'invio; chiudere durante l'invio lo ferma prima di chiudere
    <Fact>
    Public Sub StopOrCloseInterruptsTheTransfer()
        For Each close In {False, True}
            Fw(300, Sub(f)
                Go(f)
                ' slow 300 keeps the transfer running long enough to interrupt it after the first
                ' progress text.
                Till(Function() Shows(f, 2389))
                If close Then f.Close() Else f.btnStop.PerformClick() : Done(f)
                ' 2388 must be shown and 2387 not, whichever way the transfer ended.
                Assert.True(Shows(f, 2388) And Not Shows(f, 2387) And Not f.BGW.IsBusy)
            End Sub)
            ' An interrupted transfer leaves no received file.
            Assert.False(File.Exists(Got))
        Next
    End Sub

    <Fact>
    Public Sub NoPanelOnThePortIsReportedAndUnlocks()
        Fw(0, Sub(f)
            ' Port 92 has no panel program behind it.
            Go(f, 92)
            Done(f)
            Assert.True(Shows(f, 739))
        End Sub)
    End Sub
End Class
