' Stand-in for the alarm panel, a device this machine lacks. It speaks cComm2's protocol (frames of src/mConst.vb)
' on a pseudo-terminal linked as COM<n> in a folder (Mono's SerialPort opens "COM7" as that file; run the program
' with LD_PRELOAD=stubs/serial/bin/libttyshim.so) and on a TCP port of 127.0.0.1 for NetConnect.
' It keeps a program image (byte 0 panel type, byte 1 its firmware version), a state table, an event memory and a clock.
' Usage: mono panel.exe <file.prg> [com=7] [dir=.] [tcp=5007] [code=] [fw=23] [codes=<from>-<to>] [slow=200]
'   the program received is saved as <dir>/panel.prg, the firmware as <dir>/panel-fw.bin, audio as <dir>/audio-<i>-<n>.wav
'   codes: byte range that a program sent without codes (command 17) leaves as it was (default 18-23, panel 41's installer code)
'   slow: milliseconds the panel takes for each program, memory or firmware block
' Console lines: "e <code> [detail]" records an event, "s <byte> <value>" sets a state byte, "q" quits;
' for tests, "d <n>" leaves the next n frames unanswered and "z <n>" receives the next n frames damaged.
Option Strict Off

Module Panel
    Dim img As New List(Of Byte), model, fw As Byte
    Dim stato(63) As Byte, statoNew As Boolean
    Dim mem As New List(Of Byte()), live As New Queue(Of Byte())
    Dim audio As New Dictionary(Of String, Byte())
    Dim clockOfs As TimeSpan
    Dim bad As Integer, slow As Integer = 200, code As String = "", dir As String = ".", codesFrom As Integer = 18, codesTo As Integer = 23
    ReadOnly lk As New Object

    ' Collegamento (seriale o TCP): ultima risposta per le ripetizioni, sessione, trasferimenti in corso
    Class Link
        Public rx As New List(Of Byte), lastSeq As Integer = -1, lastCmd As Integer, lastReply() As Byte
        Public ok As Boolean, prg, fwb, aud As List(Of Byte)
        Public Out As Action(Of Byte()), t As Date
        Sub Feed(b() As Byte, n As Integer)
            If Now > t.AddMilliseconds(300) Then rx.Clear() ' resto di una trama guasta: il PC ripete dopo 1 s
            t = Now
            For i As Integer = 0 To n - 1
                rx.Add(b(i))
            Next
            If bad < 0 And rx.Count > 5 Then rx(5) = rx(5) Xor 1 : bad += 1 ' prova: trama guasta
            Do
                Dim err As Integer = 0
                Dim f() As Byte = TakeFrame(rx, err)
                If err <> 0 Then Out(MakeFrame(0, eFrm.NACK, {CByte(err)})) : Say("NACK " & err)
                If f Is Nothing Then Exit Do
                If bad > 0 Then bad -= 1 : Say("frame dropped") : Continue Do ' prova: nessuna risposta
                If f(0) <> lastSeq Or f(1) <> lastCmd Or f(1) = eFrm.IDENT Then
                    Dim r As List(Of Byte)
                    Select Case f(1) ' tempo di scrittura/lettura della memoria della centrale
                        Case eFrm.PRG_READ, eFrm.PRG_WRITE, eFrm.MEM_READ, eFrm.FW_DATA : Thread.Sleep(slow)
                    End Select
                    SyncLock lk
                        r = Handle(Me, f(1), New List(Of Byte)(f).GetRange(2, f.Length - 2))
                    End SyncLock
                    lastSeq = f(0) : lastCmd = f(1) : lastReply = MakeFrame(f(0), f(1) Or &H80, r)
                ElseIf f(1) <> eFrm.POLL Then
                    Say("repeat " & CType(f(1), eFrm).ToString)
                End If
                Out(lastReply)
            Loop
        End Sub
    End Class

    Function Handle(s As Link, cmd As eFrm, d As List(Of Byte)) As List(Of Byte)
        Dim r As New List(Of Byte) From {0}
        If cmd <> eFrm.POLL Then Say(cmd.ToString & " " & d.Count)
        ' senza codice operatore solo identificazione, firmware e saluto
        If Not s.ok And cmd >= eFrm.POLL And cmd <> eFrm.BYE And (cmd < eFrm.FW_BEGIN Or cmd > eFrm.FW_ABORT) Then r(0) = 1 : Return r
        Select Case cmd
            Case eFrm.IDENT
                s.ok = False
                r.AddRange({model, fw, CByte(img.Count And 255), CByte(img.Count >> 8)})
                r.AddRange(Text.Encoding.ASCII.GetBytes("PANEL " & model))
            Case eFrm.LOGIN
                s.ok = code = "" Or Text.Encoding.ASCII.GetString(d.ToArray) = code
                If s.ok Then Ev(4, 0) Else r(0) = 1
            Case eFrm.POLL
                If statoNew Then
                    statoNew = False : r.Add(1) : r.AddRange(stato)
                ElseIf live.Count > 0 Then
                    r.Add(2) : r.AddRange(live.Dequeue)
                End If
            Case eFrm.STATE
                Dim h As Integer = stato.Length \ 2
                r.Add(d(0))
                r.AddRange(If(d(0) = 1, stato.Take(h), stato.Skip(h)))
                statoNew = False
            Case eFrm.BYE
                s.ok = False
            Case eFrm.PRG_READ
                r.AddRange(img.Skip((d(0) + d(1) * 256) * 256).Take(256))
            Case eFrm.PRG_WRITE
                If s.prg Is Nothing Then s.prg = New List(Of Byte)
                Dim p As Integer = (d(0) + d(1) * 256) * 256
                For i As Integer = 2 To d.Count - 1
                    Do While s.prg.Count <= p + i - 2 : s.prg.Add(0) : Loop
                    s.prg(p + i - 2) = d(i)
                Next
            Case eFrm.PRG_END
                Dim n As Integer = d(1) + d(2) * 256
                If s.prg Is Nothing OrElse s.prg.Count <> n OrElse Crc16(s.prg, 0, n) <> d(3) + d(4) * 256 Then
                    r(0) = 1
                ElseIf s.prg(0) <> model Then
                    r(0) = 2
                Else
                    s.prg(1) = fw
                    If d(0) = 0 Then ' senza codici: restano quelli della centrale
                        For i As Integer = codesFrom To Math.Min(codesTo, Math.Min(n, img.Count) - 1)
                            If i >= 0 Then s.prg(i) = img(i)
                        Next
                    End If
                    img = s.prg : SavePrg() : Ev(2, 0)
                End If
                s.prg = Nothing
            Case eFrm.PRG_ABORT
                s.prg = Nothing
            Case eFrm.MEM_READ
                Dim a As Integer = d(0) + d(1) * 256
                r.AddRange({CByte(mem.Count And 255), CByte(mem.Count >> 8)})
                For i As Integer = a To Math.Min(mem.Count, a + d(2)) - 1
                    r.AddRange(mem(i))
                Next
            Case eFrm.PAR_WRITE, eFrm.PAR_READ
                ' blocco come fPrg.WriteBlockPrg: byte per riga, inizio (2, alto per primo), maschera, passo, righe, dati
                Dim nb As Integer = d(0), off As Integer = d(1) * 256 + d(2), mask As Integer = d(3), stride As Integer = d(4), rows As Integer = Math.Max(1, d(5))
                If nb = 0 Or off + nb + (rows - 1) * stride > img.Count Then r(0) = 1 : Return r
                If cmd = eFrm.PAR_READ Then
                    r.AddRange(d.Take(6)) : r.AddRange(New Byte(nb + rows - 2) {})
                ElseIf d.Count < 6 + nb + rows - 1 Then
                    r(0) = 1 : Return r
                End If
                For k As Integer = 0 To rows - 1
                    For j As Integer = 0 To nb - 1
                        Dim p As Integer = off + j + k * stride
                        If cmd = eFrm.PAR_READ Then
                            r(7 + j + k) = img(p) And mask
                        ElseIf p > 1 Then
                            img(p) = (img(p) And Not mask) Or (d(6 + j + k) And mask)
                        End If
                    Next
                Next
                If cmd = eFrm.PAR_WRITE Then SavePrg() : Ev(7, off)
            Case eFrm.AUDIO_PUT
                If d(3) + d(4) = 0 Then s.aud = New List(Of Byte)
                s.aud.AddRange(d.Skip(6))
                If d(5) <> 0 Then
                    Dim k As String = d(0) & "-" & (d(1) + d(2) * 256)
                    audio(k) = s.aud.ToArray
                    File.WriteAllBytes(Path.Combine(dir, "audio-" & k & ".wav"), audio(k))
                End If
            Case eFrm.AUDIO_GET
                Dim a() As Byte = Nothing, p As Integer = (d(3) + d(4) * 256) * 512
                If Not audio.TryGetValue(d(0) & "-" & (d(1) + d(2) * 256), a) Then r(0) = 1 : Return r
                r.Add(If(p + 512 >= a.Length, 1, 0)) : r.AddRange(a.Skip(p).Take(512))
            Case eFrm.FW_BEGIN
                If d(0) <> model Then r(0) = 2 : Say("firmware for panel " & d(0) & " refused") : Return r
                s.fwb = New List(Of Byte)
            Case eFrm.FW_DATA
                If s.fwb Is Nothing OrElse (d(0) + d(1) * 256) * 512 <> s.fwb.Count Then r(0) = 1 : Return r
                s.fwb.AddRange(d.Skip(2))
            Case eFrm.FW_END
                If s.fwb Is Nothing OrElse Crc16(s.fwb, 0, s.fwb.Count) <> d(0) + d(1) * 256 Then
                    r(0) = 1
                Else
                    File.WriteAllBytes(Path.Combine(dir, "panel-fw.bin"), s.fwb.ToArray) : Ev(6, 0)
                End If
                s.fwb = Nothing
            Case eFrm.FW_ABORT
                s.fwb = Nothing
            Case eFrm.EXEC
                r(0) = Exec(d(0) + d(1) * 256, d.Skip(2).ToList)
            Case Else
                r(0) = 1
        End Select
        Return r
    End Function

    ' Tabella di stato della centrale 41 (righe obj_map di system/obsys.sql), un bit per elemento: 0 centrale in allarme,
    ' 2 zone escluse, 3 zone in allarme, 4 uscite attive, 5 aree inserite, 6 aree in allarme, 8 rilevatori radio esclusi,
    ' 9 in allarme, 12 attuatori radio esclusi, 13 loro uscite attive.
    ' Effetto dei comandi sugli oggetti: byte di stato, 1 accende o 0 spegne i bit dati (dal dato n), 2 inverte l'elemento
    ' (dati 1, numero alto, basso); 26 tacita gli allarmi.
    ReadOnly eff As New Dictionary(Of Integer, Integer()) From {{20, {2, 1, 0}}, {21, {2, 0, 0}}, {22, {5, 1, 1}}, {23, {5, 0, 1}},
        {24, {4, 1, 0}}, {25, {4, 0, 0}}, {9, {4, 2, 0}}, {140, {8, 1, 0}}, {141, {8, 0, 0}}, {143, {13, 1, 0}}, {144, {13, 0, 0}},
        {145, {12, 0, 0}}, {146, {12, 1, 0}}}

    ' Comandi SetCommand passati alla centrale; 0 eseguito, 1 non disponibile
    Function Exec(c As Integer, d As List(Of Byte)) As Byte
        Dim e() As Integer = Nothing
        If eff.TryGetValue(c, e) Then
            If e(1) = 2 Then
                Dim n As Integer = d(1) * 256 + d(2) - 1
                stato(e(0) + n \ 8) = stato(e(0) + n \ 8) Xor CByte(1 << (n Mod 8))
            End If
            For i As Integer = e(2) To If(e(1) = 2, -1, d.Count - 1)
                stato(e(0) + i - e(2)) = If(e(1) = 1, stato(e(0) + i - e(2)) Or d(i), stato(e(0) + i - e(2)) And Not d(i))
            Next
            statoNew = True
        End If
        Select Case c
            Case 15 ' data e ora: giorno, mese, anno-2000, ore, minuti
                Try
                    clockOfs = New Date(2000 + d(2), d(1), d(0), d(3), d(4), 0) - Now
                Catch
                    Return 1
                End Try
                Ev(3, 0) : Say("clock " & (Now + clockOfs).ToString("yyyy-MM-dd HH:mm"))
            Case 26
                For Each b As Integer In {0, 3, 6, 9} : stato(b) = 0 : Next
                statoNew = True : Ev(5, c)
            Case 153 ' telecomando acquisito: il suo numero
                Ev(12, d(0))
            Case 0
                Return 1
            Case Else
                Ev(5, c)
        End Select
        Return 0
    End Function

    ' Registra un evento (codice = eol.id) in memoria e da riferire
    Sub Ev(c As Integer, detail As Integer)
        Dim t As Date = Now + clockOfs
        Dim e() As Byte = {CByte(c And 255), CByte(c >> 8), CByte(detail And 255), CByte(detail >> 8), t.Day, t.Month, t.Year Mod 100, t.Hour, t.Minute, t.Second}
        mem.Add(e) : If mem.Count > 1000 Then mem.RemoveAt(0)
        live.Enqueue(e) : If live.Count > 200 Then live.Dequeue()
        Say("event " & c & " " & detail)
    End Sub
    Sub SavePrg()
        File.WriteAllBytes(Path.Combine(dir, "panel.prg"), img.ToArray)
    End Sub
    Sub Say(s As String)
        Console.WriteLine(Now.ToString("HH:mm:ss ") & s)
    End Sub

#Region "Pseudo-terminale (libc)"
    <DllImport("libc", SetLastError:=True)> Function posix_openpt(flags As Integer) As Integer
    End Function
    <DllImport("libc")> Function grantpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Function unlockpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Function ptsname(fd As Integer) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Function open(path As String, flags As Integer) As Integer
    End Function
    <DllImport("libc", SetLastError:=True)> Function read(fd As Integer, buf() As Byte, n As IntPtr) As IntPtr
    End Function
    <DllImport("libc", SetLastError:=True)> Function write(fd As Integer, buf() As Byte, n As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Function symlink(target As String, link As String) As Integer
    End Function
    <DllImport("libc")> Function unlink(path As String) As Integer
    End Function
    <DllImport("libc")> Function tcgetattr(fd As Integer, t() As Byte) As Integer
    End Function
    <DllImport("libc")> Sub cfmakeraw(t() As Byte)
    End Sub
    <DllImport("libc")> Function tcsetattr(fd As Integer, act As Integer, t() As Byte) As Integer
    End Function
    Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100

    ' Apre il pty, lo collega come dir/COM<n> e ne serve il lato master
    Sub Serial(com As Integer)
        Dim m As Integer = posix_openpt(O_RDWR Or O_NOCTTY)
        If m < 0 OrElse grantpt(m) <> 0 OrElse unlockpt(m) <> 0 Then Say("pty error") : Exit Sub
        Dim slave As String = Marshal.PtrToStringAnsi(ptsname(m))
        Dim sl As Integer = open(slave, O_RDWR Or O_NOCTTY) ' resta aperto: il master non vede chiusure
        Dim t(255) As Byte
        For Each fd As Integer In {sl, m}
            tcgetattr(fd, t) : cfmakeraw(t) : tcsetattr(fd, 0, t)
        Next
        Dim lnk As String = Path.Combine(dir, "COM" & com)
        unlink(lnk)
        If symlink(slave, lnk) <> 0 Then Say("cannot link " & lnk) : Exit Sub
        Say(lnk & " -> " & slave)
        Dim l As New Link With {.Out = Sub(b) write(m, b, New IntPtr(b.Length))}
        Dim buf(4095) As Byte
        Do
            Dim n As Integer = read(m, buf, New IntPtr(buf.Length)).ToInt32
            If n > 0 Then l.Feed(buf, n) Else Thread.Sleep(100)
        Loop
    End Sub
#End Region

    Sub Tcp(port As Integer)
        Dim ls As New TcpListener(IPAddress.Loopback, port)
        ls.Start()
        Say("tcp 127.0.0.1:" & port)
        Do
            Dim c As TcpClient = ls.AcceptTcpClient
            Dim th As New Thread(Sub()
                                     Dim s As NetworkStream = c.GetStream, buf(4095) As Byte, n As Integer
                                     Dim l As New Link With {.Out = Sub(b) s.Write(b, 0, b.Length)}
                                     Try
                                         Do
                                             n = s.Read(buf, 0, buf.Length)
                                             If n > 0 Then l.Feed(buf, n)
                                         Loop While n > 0
                                     Catch
                                     End Try
                                     c.Close()
                                 End Sub) With {.IsBackground = True}
            th.Start()
        Loop
    End Sub

    Sub Main(args() As String)
        If args.Length = 0 Then Console.WriteLine("mono panel.exe <file.prg> [com=7] [dir=.] [tcp=5007] [code=] [fw=23] [codes=<from>-<to>] [slow=200]") : Exit Sub
        Dim com As Integer = 7, tcpPort As Integer = 5007
        fw = 23
        For Each a As String In args.Skip(1)
            Dim kv() As String = a.Split("="c)
            Select Case kv(0)
                Case "com" : com = Val(kv(1))
                Case "dir" : dir = kv(1)
                Case "tcp" : tcpPort = Val(kv(1))
                Case "code" : code = kv(1)
                Case "fw" : fw = Val(kv(1))
                Case "slow" : slow = Val(kv(1))
                Case "codes" : codesFrom = Val(kv(1).Split("-"c)(0)) : codesTo = Val(kv(1).Split("-"c)(1))
            End Select
        Next
        img.AddRange(File.ReadAllBytes(args(0)))
        model = img(0) : img(1) = fw
        Say("panel " & model & ", fw " & fw & ", program " & img.Count & " bytes")
        Ev(1, 0)
        If com > 0 Then Call New Thread(Sub() Serial(com)) With {.IsBackground = True}.Start()
        If tcpPort > 0 Then Call New Thread(Sub() Tcp(tcpPort)) With {.IsBackground = True}.Start()
        Do
            Dim s As String = Console.ReadLine
            If s Is Nothing Then Thread.Sleep(Timeout.Infinite)
            Dim w() As String = s.Trim.Split(" "c)
            SyncLock lk
                Select Case w(0)
                    Case "q" : Exit Do
                    Case "d" : bad = Val(w(1))
                    Case "z" : bad = -Val(w(1))
                    Case "e" : If w.Length > 1 Then Ev(Val(w(1)), If(w.Length > 2, Val(w(2)), 0))
                    Case "s" : If w.Length > 2 Then stato(Val(w(1)) And 63) = Val(w(2)) : statoNew = True : Say("state " & w(1) & " = " & w(2))
                End Select
            End SyncLock
        Loop
    End Sub
End Module
