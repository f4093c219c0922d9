
' Stato della centrale nelle liste e nei box radio, comandi, comandi di test, parametri, audio
Public Class LiveTests
    Inherits LinkTest
    Private Function Sts(i As Integer, k As String) As String
        ' Column 1 of the row with key k in lsw1 or lsw2 holds the state text.
        Return CType(M("lsw" & i), ListView).Items(k).SubItems(1).Text
    End Function
    Private Function Box(k As String, Optional c As String = "lbl_") As Object
        ' Each radio box in flp is keyed by k and holds inner controls named prefix & k, the label
        ' by default.
        Return f.flp.Controls(k).Controls(c & k)
    End Function
    ' comando k dei pulsanti fissati o (pre "cmnu") del menu della lista sull'elemento it
    Private Sub Cmd(i As Integer, it As String, k As String, Optional pre As String = "")
        CType(M("lsw" & i), ListView).Items(it).Selected = True
        ' The fixed command buttons and the list menu items are searched together by name; x?
        ' skips empty slots in the arrays.
        Go(CType(M("aCMD"), ToolStripItem()).Concat(M("aCMNU")).Single(Function(x) x?.Name = pre & k))
    End Sub
    Private Sub Go(c As ToolStripItem)
        ' A command is clicked only once it is enabled and mnuRec shows the link ready.
        Till(Function() c.Enabled And f.mnuRec.Enabled) : c.PerformClick()
    End Sub
    Private Sub Radio(k As String, btn As String, cmd As String)
        Go(Box(k, "tlb_").Items(btn).DropDownItems(cmd))
    End Sub
    Private Function Dialog() As fPrgCmd
        Go(f.btnTest)
        Return Application.OpenForms.OfType(Of fPrgCmd).Single
    End Function
    Private Function Cell(c As Integer) As DataGridViewCell
        Return Grd.Rows(0).Cells(c)
    End Function
    ' scrive s nel programma da p; vero quando la centrale (panel.prg) lo ha
    Private Function Got(p As Integer, s As String) As Boolean
        For i = 0 To s.Length - 1 : Comm.Prg(p + i) = AscW(s(i)) : Next
        ' Writes on every call, so the first call sets the bytes and later calls inside Till keep
        ' them while waiting for panel.prg to match.
        Return File.Exists("panel.prg") AndAlso Text.Encoding.ASCII.GetString(File.ReadAllBytes("panel.prg"), p, s.Length) = s
    End Function

    <Fact>
    Public Sub StatesThenOnlyTheChangesThenNotConnected()
        ' Panel states are set before Start, so the first status already carries them.
        Open() : Panel("s 3 1") : Panel("s 8 2") : Start()
        Dim z = f.lsw1.Items("ZO1"), l = Box("FAL|2")
        Assert.Equal({"Zona 1 - Porta: Allarme", "Allarme", "Disattiva"}, {z.Text, Sts(1, "ZO1"), Sts(1, "US1")})
        Assert.Equal({Color.Red, Color.White, Color.Yellow}, {z.BackColor, z.ForeColor, l.BackColor})
        ' Overwriting US1 shows that the next status rewrites only the changed items.
        f.lsw1.Items("US1").SubItems(1).Text = "x"
        Panel("s 4 2")
        Till(Function() Sts(1, "US2") = "Attiva")
        Assert.Equal("x", Sts(1, "US1"))
        f.btnStop.PerformClick()
        Till(AddressOf Idle)
        ' Stopping resets the row to Non connesso, with image 0 and the plain name.
        Assert.Equal({"Zona 1 - Porta", "Non connesso", "0"}, {z.Text, Sts(1, "ZO1"), z.ImageIndex.ToString})
        Assert.Equal(Color.White, l.BackColor)
    End Sub

    <Fact>
    Public Sub ObjectCommandsByBitByNumberForTheGroup()
        Open() : Panel("s 3 1") : Start()
        f.tbsMain.SelectedIndex = 1
        Cmd(1, "ZO2", "btnObj1|ZO|20")
        Till(Function() Sts(1, "ZO2") = "Escluso")
        Cmd(1, "US2", "btnObj1|US|9", "cmnu")
        Till(Function() Sts(1, "US2") = "Attiva")
        Cmd(2, "AR2", "btnObj2|AR|22", "cmnu")
        Till(Function() Sts(2, "AR2") = "Inserita")
        Cmd(1, "CE1", "btnObj1|CE|26")
        ' After the CE command, zone 1, US1 and AR1 all read their rest states.
        Till(Function() Sts(1, "ZO1") = "Riposo")
        Assert.Equal({"Disattiva", "Disinserita"}, {Sts(1, "US1"), Sts(2, "AR1")})
    End Sub

    ' un comando degli utenti (per bit): l'utente 9 nel secondo byte (il comando 24 della centrale li accende da US)
    <Fact>
    Public Sub AUserCommandSetsTheBitOfEachUser()
        ' The action runs inside Open and only changes the database; the program bytes passed in
        ' are left as they are.
        Open(Sub(b)
                 X("UPDATE pnl_obj SET maxi=9 WHERE pnl=41 AND obj='UT'", cnMain)
                 X("INSERT INTO obj_cmd VALUES (9,'UT',1,24,'Prova')", cnMain)
                 X("INSERT INTO pnl_cmd VALUES (9,41,'UT',9,1)", cnMain)
             End Sub)
        Start()
        f.tbsMain.SelectedIndex = 1
        ' UT9 is selected here and UT1 by Cmd, so the command goes out for both users.
        CType(M("lsw2"), ListView).Items("UT9").Selected = True
        Cmd(2, "UT1", "btnObj2|UT|24")
        Till(Function() Sts(2, "AR1") = "Inserita")
        Assert.Equal("Attiva", Sts(1, "US1"))
    End Sub

    <Fact>
    Public Sub RadioBoxCommands()
        Open() : Start()
        Radio("FAL|1", "AlCmd_1", "AlCmd_|1|140")
        Till(Function() Box("FAL|1").BackColor = Color.Yellow)
        Radio("FAC|1", "AcOut_1", "AcOut_|1|143")
        Till(Function() Box("FAC|1", "tlb_").Items("AcOut_1").Text = "Attiva")
        Radio("FAC|1", "AcCmd_1", "AcCmd_|1|146")
        Till(Function() Box("FAC|1").BackColor = Color.Yellow)
    End Sub

    <Fact>
    Public Sub TestCommands()
        Open() : Start()
        Dim c = Dialog()
        Assert.Equal({"15", "153"}, c.lsw.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)))
        c.lsw.Items(0).Selected = True : c.btnNext.PerformClick()
        ' The panel program prints the clock it was set to.
        c.DT.Value = New Date(2030, 1, 2, 3, 4, 0) : c.btnOK.PerformClick()
        Till(Function() Heard("clock 2030-01-02 03:04") And c.IsDisposed)
        c = Dialog()
        c.lsw.Items(1).Selected = True : c.btnNext.PerformClick()
        c.cmb.SelectedIndex = 1 : c.btnOK.PerformClick()
        Till(Function() Mon("Telecomando acquisito Anna"))
        ' doppio clic su un comando diretto (Walk test, di altre centrali): mandato una volta
        Comm.Prg(0) = 50 : c = Dialog() : Comm.Prg(0) = 41
        ' item_control is a private field of the ListView holding the control that receives mouse
        ' messages; the point is 4 px inside item 5.
        Dim lc As Control = GetType(ListView).GetField("item_control", NP).GetValue(c.lsw), p = c.lsw.Items(5).Bounds.Location + New Size(4, 4)
        For Each w In {&H201, &H202, &H203, &H202}
            Wnd(lc, w, 1, p.Y << 16 Or p.X)
        Next
        Till(Function() Heard("event 5 128") And c.IsDisposed) : Pump(1000)
        ' The double click carries two button-down messages, yet the command is sent once.
        Assert.Single(Out.Where(Function(l) l.Contains("event 5 128")))
        c = Dialog()
        ' Losing activation closes the dialog.
        GetType(Form).GetMethod("OnDeactivate", NP).Invoke(c, {EventArgs.Empty})
        Assert.True(c.IsDisposed)
        For Each t In {12, 50}
            ' A dialog over a new link whose program starts with 12 or 50 lists 1 or 7 commands.
            c = New fPrgCmd With {.myCaller = New cComm2("") With {.Prg = New List(Of Byte) From {t}}}
            c.Show()
            Assert.Equal(If(t = 12, 1, 7), c.lsw.Items.Count)
            c.Close()
        Next
    End Sub

    ' celle (Generale) e nodi dei due alberi (Generale dal menu di trw1, Area 2), nei due sensi; la versione fw chiesta dopo il primo stato va nel byte 1
    <Fact>
    Public Sub ParametersOfCellsAndTreeNodes()
        Open(Sub(b)
                 Text.Encoding.ASCII.GetBytes("Casa").CopyTo(b, 2) : b(176) = 66
             End Sub)
        Start()
        ' Byte 1 holds 23 once the first status has been handled.
        Assert.Equal(23, Comm.Prg(1))
        Grd.CurrentCell = Cell(1)
        Go(f.cmnuGrdRec)
        Till(Function() Cell(1).Value = "Casa")
        ' This first Got only writes Zeta; its result is ignored.
        Got(2, "Zeta") : Go(f.cmnuGrdSend)
        Till(Function() Got(2, "Zeta"))
        Dim cm As ContextMenuStrip = M("trw1").ContextMenuStrip
        Assert.Equal({"Ricevi blocco programmazione", "Invia blocco programmazione"}, Texts(cm.Items))
        Got(18, "777777") : Go(cm.Items("cmnuTrw1Send"))
        Till(Function() Got(18, "777777"))
        ' Xxxx is written locally, then receiving the block brings back the Zeta the panel now
        ' holds.
        Got(2, "Xxxx") : Go(cm.Items("cmnuTrw1Rec"))
        Till(Function() Cell(1).Value = "Zeta")
        Sel("trw1", 0, 2) : Sel("trw2", 1)
        Go(f.cmnuTrw2Rec)
        ' 66 at byte 176 was set only in the panel's copy of Area 2.
        Till(Function() Comm.Prg(176) = 66)
    End Sub

    ' un blocco ricevuto con righe e maschera (WriteBlockPrg): la riga r dal byte r dei dati, solo i bit della maschera
    <Fact>
    Public Sub AReceivedBlockWithRowsAndAMask()
        Open(Sub(b)
                 b(320) = &H12 : b(336) = &H34 : b(352) = &H56
             End Sub)
        Start()
        ' The local rows start at A0 and the panel's at 12, 34 and 56.
        For Each i In {320, 336, 352} : Comm.Prg(i) = &HA0 : Next
        Comm.SetCommand(43, New List(Of Byte) From {1, 1, 64, &HF, 16, 3, 0, 0, 0}, "")
        Till(Function() Comm.Prg(352) = &HA6)
        ' With mask F only the low nibble comes from the panel: A0 with 12 gives A2, with 34 A4,
        ' and with 56 A6.
        Assert.Equal({&HA2, &HA4, &HA6}, {Comm.Prg(320), Comm.Prg(336), Comm.Prg(352)}.Select(Function(x) CInt(x)))
    End Sub

    <Fact>
    Public Sub AudioSentMissingReceived()
        Open() : Start()
        Sel("trw1", 0, 3)
        Grd.CurrentCell = Cell(4)
        Go(f.cmnuGrdSend)
        ' The send reports that VM1.wav is missing from the audio folder.
        Till(Function() Mon("VM1.wav " & GetTXT(eTXT.NotExists, cnMain)))
        Dim d = GetAudioDir(Pnl("a.prg")), w(1500) As Byte
        ' 1501 random bytes are written as the audio file.
        Call New Random().NextBytes(w) : File.WriteAllBytes(Path.Combine(d, "VM1.wav"), w)
        Go(f.cmnuGrdSend)
        ' The panel program stores what it receives as audio-1-1.wav.
        Till(Function() File.Exists("audio-1-1.wav"))
        ' l'audio che non si scrive (al suo posto una cartella) e' detto nel monitor e non resta
        Dim r = Path.Combine(d, "VM1r.wav")
        Directory.CreateDirectory(r) : Go(f.cmnuGrdRec)
        Till(Function() Mon(r))
        Directory.Delete(r) : Go(f.cmnuGrdRec)
        Till(Function() File.Exists(r))
        ' The received audio matches the one sent.
        Assert.Equal(w, File.ReadAllBytes(r))
    End Sub

    ' uno stato vinto da un altro non cambia: l'esclusione sotto l'allarme non aggiorna la zona
    <Fact>
    Public Sub ChangedKeysOnlyWhenTheShownStateChanges()
        Boot()
        Dim a(63) As Byte, b(63) As Byte : b(3) = 1 : b(8) = 2
        ' Going from a blank status to b, with bytes 3 and 8 set, yields three changed keys.
        Assert.Equal({"FAL|2", "FAL2", "ZO1"}, GetStatusItems(a.ToList, b.ToList, 41, cnMain))
        a = b.Clone : a(2) = 1
        ' Adding byte 2 on top of b changes nothing shown, so no key is reported.
        Assert.Empty(GetStatusItems(b.ToList, a.ToList, 41, cnMain))
    End Sub
End Class
