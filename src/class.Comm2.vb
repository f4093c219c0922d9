Option Strict Off
Option Explicit On

' Collegamento con la centrale. Un thread possiede la porta (COM<n>, o host:port su TCP con SSL se chiesto) e fa da
' master: manda una trama (mConst.MakeFrame) e aspetta la risposta, che vale da conferma; su timeout, trama guasta o
' NACK la ripete fino a 4 volte (la centrale riconosce la ripetizione dal SEQ e rimanda la stessa risposta).
' A riposo interroga la centrale (POLL) per stato ed eventi; i comandi dei chiamanti (SetCommand) passano uno alla volta.
Public Class cComm2
    ''' <summary>
    ''' Byte 0 must equal Model before a session starts (see Identify). SendPrg sends the whole
    ''' list, and RecvPrg replaces it in place through SetList.
    ''' </summary>
    Public Prg As New List(Of Byte)     ' programmazione (byte 0 tipo di centrale, byte 1 versione fw della centrale)
    Public Stato As New List(Of Byte)   ' tabella di stato della centrale
    Public Memory As New List(Of Byte)  ' memoria eventi: tipo di centrale, poi eventi di EVLEN byte (file .mem)
    Public Audio As New List(Of Byte)   ' audio ricevuto: indice, numero (2), lunghezza (4), 4 riservati, poi il file
    ''' <summary>
    ''' Each successful PAR_READ adds its reply here without the leading status byte.
    ''' </summary>
    Public Blocks As New ConcurrentQueue(Of List(Of Byte)) ' blocchi di parametri ricevuti (43), uno per log eLogId.Shift
    Public ID As Long                   ' impianto
    Public HalfDuplex As Boolean        ' True: un comando chiesto durante un altro aspetta in coda; False: e' rifiutato
    Public TestMode As Boolean          ' True: traccia delle trame nel monitor
    Public Events As cEvents
    Public Logs As cLogs
    ''' <summary>
    ''' Set from bytes 1 and 2 of the IDENT reply.
    ''' </summary>
    Public Model As Byte, FwVersion As Byte ' dalla risposta IDENT

    Private Structure tCmd
        Dim Code As Integer
        Dim Data As List(Of Byte)
        Dim Text As String
    End Structure
    ''' <summary>
    ''' PRGBLK, FWBLK and AUDBLK are data bytes per block. MEMBLK is the number of events asked for
    ''' in each MEM_READ.
    ''' </summary>
    Const PRGBLK As Integer = 256, FWBLK As Integer = 512, AUDBLK As Integer = 512, MEMBLK As Integer = 50
    ''' <summary>
    ''' SetCommand fills qCmd on caller threads. Only the worker thread empties it, in Session, and
    ''' Start drains it before a new run.
    ''' </summary>
    Dim qCmd As New ConcurrentQueue(Of tCmd)
    Dim th As Threading.Thread
    Dim sp As SerialPort, tcp As TcpClient, st As Stream
    Dim sEP As String = "", sHost, sCode, sFile As String
    Dim iPort, iPanel, prgLen As Integer, bSsl As Boolean
    ''' <summary>
    ''' rx collects raw bytes from Receive until a frame can be taken from it. seq wraps from 255 to
    ''' 0.
    ''' </summary>
    Dim rx As New List(Of Byte), rbuf(2047) As Byte, seq As Byte
    ''' <summary>
    ''' These flags are shared between the worker and the callers. bStop ends the session loop,
    ''' while bAbort only cancels the transfer in progress.
    ''' </summary>
    Dim bRunning, bConnected, bExec, bMem, bRec, bSend, bStop, bAbort As Boolean

    Public ReadOnly Property IsRunning As Boolean
        Get
            Return bRunning
        End Get
    End Property
    Public ReadOnly Property IsConnected As Boolean
        Get
            Return bConnected
        End Get
    End Property
    Public ReadOnly Property ExecutingCommand As Boolean
        Get
            Return bExec
        End Get
    End Property
    Public ReadOnly Property DownloadingMemory As Boolean
        Get
            Return bMem
        End Get
    End Property
    Public ReadOnly Property DownloadingPrg As Boolean
        Get
            Return bRec
        End Get
    End Property
    Public ReadOnly Property SendingPrg As Boolean
        Get
            Return bSend
        End Get
    End Property

    Public Sub New(sConnectionString As String)
    End Sub

#Region "Chiamanti"
    ' Porta COM<port>; con fwFile manda il firmware per la centrale panelId, altrimenti apre la sessione (code: codice operatore)
    Public Sub COMConnect(port As Integer, panelId As Integer, code As String, fwFile As String)
        Start("COM" & port.ToString, Nothing, 0, False, panelId, code, fwFile)
    End Sub
    Public Sub NetConnect(host As String, port As Integer, ssl As Boolean, panelId As Integer, code As String, fwFile As String)
        Start(host & ":" & port.ToString, host, port, ssl, panelId, code, fwFile)
    End Sub
    Private Sub Start(ep As String, host As String, port As Integer, ssl As Boolean, panelId As Integer, code As String, fwFile As String)
        ' A second call while running is ignored, and its parameters are discarded.
        If bRunning Then Exit Sub
        sEP = ep : sHost = host : iPort = port : bSsl = ssl : iPanel = panelId
        ' An empty sFile makes Work open a session instead of sending firmware.
        sCode = If(code, "") : sFile = If(fwFile, "")
        bStop = False : bAbort = False
        Dim c As tCmd
        ' Drops commands left over from an earlier run.
        Do While qCmd.TryDequeue(c) : Loop
        bRunning = True ' subito, perche' i chiamanti lo leggono appena tornati
        th = New Threading.Thread(AddressOf Work) With {.IsBackground = True}
        th.Start()
    End Sub
    ' Ferma il collegamento (e il trasferimento in corso)
    Public Sub StopComm(code As Integer, note As String, fn As String)
        ' bAbort stops a transfer at its next block. bStop ends Session after the current command
        ' and prevents retries in Xfer.
        bAbort = True : bStop = True
    End Sub
    ' Comandi: 10 ricevi prg, 11/17 invia prg con/senza codici, 16 memoria eventi, 35/36/37 fermano invio/ricezione/memoria,
    ' 42/43 invia/chiedi un blocco di parametri, 124/126 invia/chiedi un file audio, 132 ferma il firmware, gli altri alla centrale.
    Public Sub SetCommand(code As Integer, data As List(Of Byte), text As String)
        If Not bRunning Then Exit Sub
        If text Is Nothing Then text = ""
        Select Case code
            ' Stop codes are never queued. They act at once through bAbort, which each transfer
            ' loop checks before every block.
            Case 35, 36, 37, 132
                Log(35, " " & text) : bAbort = True : Exit Sub
        End Select
        ' bConnected is set only after LOGIN and the first ReadState, so commands before that are
        ' refused.
        If Not bConnected Then Log(-39, text) : Exit Sub
        ' The link counts as busy while a command runs or while any command is still queued.
        If bExec Or Not qCmd.IsEmpty Then
            If Not HalfDuplex Then Log(-39, text) : Exit Sub
            LogId(eLogId.Wait, text)
        End If
        Dim c As tCmd
        c.Code = code : c.Text = text
        c.Data = If(data Is Nothing, New List(Of Byte), New List(Of Byte)(data)) ' copia: i chiamanti riusano la lista
        qCmd.Enqueue(c)
    End Sub
#End Region

#Region "Thread"
    Private Sub Work()
        Try
            Log(10) : Log(12, sEP)
            If OpenLink() Then
                Log(13, sEP)
                Try
                    If Identify() Then
                        If sFile.Length > 0 Then SendFw() Else Session()
                    End If
                    ' BYE gets a single try so that closing is not delayed by retries. If it
                    ' fails, the IOException is caught just below.
                    Xfer(eFrm.BYE, Nothing, 1)
                Catch ex As IOException ' centrale persa, gia' registrato
                End Try
                ' Cleared before closing so that SetCommand refuses new commands.
                bConnected = False
                CloseLink()
                Log(11, sEP)
            End If
        Catch ex As Exception
            ' Other errors, such as a reply too short for the indexes used, end the run here.
            Log(-100, ex.Message)
            CloseLink()
        End Try
        ' bRunning is cleared last, because Start accepts a new run as soon as it is False.
        bConnected = False : bExec = False : bMem = False : bRec = False : bSend = False
        bRunning = False
    End Sub
    Private Function Identify() As Boolean
        Log(40)
        Dim r As List(Of Byte) = Xfer(eFrm.IDENT, Nothing)
        ' IDENT reply bytes 3 and 4 give the program length, low byte first. For example, 16 and 2
        ' give 528, so RecvPrg will ask for 3 blocks.
        Model = r(1) : FwVersion = r(2) : prgLen = r(3) + r(4) * 256
        Log(41)
        Log(-100, "Centrale " & Model.ToString & ", fw " & FwText(FwVersion))
        ' A session needs Prg to hold a program for the same model. Firmware sending skips this
        ' check.
        If sFile.Length = 0 AndAlso (Prg.Count = 0 OrElse Prg(0) <> Model) Then
            Log(42, If(Prg.Count = 0, "", Prg(0).ToString))
            Log(-100, "Programma per la centrale " & If(Prg.Count = 0, "?", Prg(0).ToString))
            Return False
        End If
        Return True
    End Function
    Private Sub Session()
        Log(44)
        ' The operator code goes out as ASCII. A non-zero first reply byte means refused; the
        ' session ends and Work still sends BYE.
        If Xfer(eFrm.LOGIN, Text.Encoding.ASCII.GetBytes(sCode))(0) <> 0 Then Log(46) : Exit Sub
        Log(45)
        ReadState()
        bConnected = True
        Dim c As tCmd, t As Integer
        ' Queued commands come first. t counts idle milliseconds in steps of 20 and restarts after
        ' each command, so a poll follows about 250 ms without commands.
        Do Until bStop
            If qCmd.TryDequeue(c) Then
                ' bAbort is reset before each command, so a stop asked for earlier does not cancel
                ' this one.
                bExec = True : bAbort = False
                Try
                    Run(c)
                Finally
                    ' Flags are cleared even when Xfer throws. The IOException then reaches Work
                    ' and ends the session.
                    bExec = False : bMem = False : bRec = False : bSend = False
                End Try
                t = 0
            ElseIf t >= 250 Then ' ogni 250 ms chiede alla centrale stato ed eventi
                Poll() : t = 0
            Else
                Threading.Thread.Sleep(20) : t += 20
            End If
        Loop
    End Sub
    Private Sub Run(c As tCmd)
        Dim r As List(Of Byte)
        LogId(eLogId.Waited, c.Text)
        Log(35, " " & c.Text)
        Select Case c.Code
            Case 10 : RecvPrg()
            Case 11, 17 : SendPrg(c.Code = 11)
            Case 16 : RecvMem()
            Case 42
                r = Xfer(eFrm.PAR_WRITE, c.Data)
                If r(0) = 0 Then LogId(eLogId.CB_SetPar, c.Text) Else Log(-39, c.Text)
            Case 43
                r = Xfer(eFrm.PAR_READ, c.Data)
                If r(0) = 0 AndAlso r.Count > 1 Then Blocks.Enqueue(r.GetRange(1, r.Count - 1)) : LogId(eLogId.Shift, c.Text) Else Log(30, c.Text)
            Case 124 : SendAudio(c.Data)
            Case 126 : RecvAudio(c.Data)
            Case Else
                ' Other codes are prefixed with the code, low byte first: 300 gives 44, 1.
                c.Data.InsertRange(0, {CByte(c.Code And 255), CByte(c.Code >> 8)})
                r = Xfer(eFrm.EXEC, c.Data)
                If r(0) = 0 Then LogId(eLogId.COMMTEST, c.Text) Else Log(-39, c.Text)
        End Select
    End Sub
#End Region

#Region "Stato, eventi, programmazione, memoria, parametri, audio, firmware"
    Private Sub ReadState()
        Dim b As New List(Of Byte)
        ' The first two bytes of each reply are dropped, and part 1 comes before part 2 in the
        ' table.
        For p As Integer = 1 To 2 ' in due parti
            Dim r As List(Of Byte) = Xfer(eFrm.STATE, {CByte(p)})
            b.AddRange(r.GetRange(2, r.Count - 2))
            Log(48 + p)
        Next
        SetList(Stato, b)
        Log(48) : LogId(eLogId.StatoChanged)
    End Sub
    Private Sub Poll()
        Dim r As List(Of Byte) = Xfer(eFrm.POLL, Nothing)
        ' A reply carrying only the status byte means there is nothing new.
        If r.Count < 2 Then Exit Sub
        ' Byte 1 selects the content: 1 is the full state table and 2 is one event. Both start at
        ' byte 2, and other values are ignored.
        Select Case r(1)
            Case 1
                SetList(Stato, r.GetRange(2, r.Count - 2))
                Log(47) : LogId(eLogId.StatoChanged)
            Case 2
                Log(51)
                If Events IsNot Nothing And r.Count >= 2 + EVLEN Then Events.Add(r, 2)
        End Select
    End Sub
    Private Sub RecvPrg()
        bRec = True
        ' Ceiling division: 528 bytes give (528+255)\256 = 3 blocks. A prgLen of 0 gives no block
        ' and leaves Prg empty.
        Dim b As New List(Of Byte), n As Integer = (prgLen + PRGBLK - 1) \ PRGBLK
        For i As Integer = 0 To n - 1
            ' On abort Prg is left untouched, because b is applied only at the end.
            If bAbort Then Log(63) : Exit Sub
            Dim r As List(Of Byte) = Xfer(eFrm.PRG_READ, {CByte(i And 255), CByte(i >> 8)})
            b.AddRange(r.GetRange(1, r.Count - 1))
            Log(60, (i + 1).ToString & "/" & n.ToString)
        Next
        SetList(Prg, b)
        Log(56) : LogId(eLogId.SAVEPRG)
    End Sub
    Private Sub SendPrg(withCodes As Boolean)
        bSend = True
        ' An array copy, so the blocks and the CRC come from one snapshot of Prg.
        Dim b() As Byte = Prg.ToArray, n As Integer = (b.Length + PRGBLK - 1) \ PRGBLK
        For i As Integer = 0 To n - 1
            If bAbort Then Xfer(eFrm.PRG_ABORT, Nothing) : Log(71) : Exit Sub
            ' The last block may be short: 600 bytes go out as 256, 256 and 88.
            Xfer(eFrm.PRG_WRITE, Chunk({CByte(i And 255), CByte(i >> 8)}, b, i * PRGBLK, PRGBLK))
            Log(66, (i + 1).ToString & "/" & n.ToString)
        Next
        Dim c As Integer = Crc16(b, 0, b.Length)
        ' PRG_END carries the codes flag (1 for command 11), the length and the CRC16 of the whole
        ' program, each low byte first. Reply 2 logs 42, and any other failure logs 30.
        Dim r As List(Of Byte) = Xfer(eFrm.PRG_END, {CByte(If(withCodes, 1, 0)), CByte(b.Length And 255), CByte(b.Length >> 8), CByte(c And 255), CByte(c >> 8)})
        If r(0) = 0 Then
            Log(76) : LogId(eLogId.LOADPRG)
        Else
            Log(If(r(0) = 2, 42, 30)) : Log(71)
        End If
    End Sub
    Private Sub RecvMem()
        bMem = True
        ' Byte 0 is the model, matching the .mem layout that cEvents.Decode and fMem read from
        ' byte 1.
        Dim m As New List(Of Byte) From {Model}, got, tot As Integer
        Do
            If bAbort Then Log(6) : Exit Sub
            ' The request holds the index of the first event wanted, low byte first, and MEMBLK as
            ' the count.
            Dim r As List(Of Byte) = Xfer(eFrm.MEM_READ, {CByte(got And 255), CByte(got >> 8), CByte(MEMBLK)})
            tot = r(1) + r(2) * 256
            If got = 0 Then LogId(eLogId.LOADMEM, tot.ToString)
            ' Only whole events are kept. With the 10-byte event described in cEvents, 3+105 reply
            ' bytes keep 10 events and drop 5 bytes.
            Dim k As Integer = (r.Count - 3) \ EVLEN
            m.AddRange(r.GetRange(3, k * EVLEN)) : got += k
            Log(59, got.ToString & "/" & tot.ToString)
            ' Ends when the panel sends no whole event or the total is reached. Memory is replaced
            ' only after this loop.
            If k = 0 Or got >= tot Then Exit Do
        Loop
        SetList(Memory, m)
        Log(55) : LogId(eLogId.COMPLETED)
    End Sub
    ' d: indice, numero (2), poi il file .wav
    Private Sub SendAudio(d As List(Of Byte))
        If d.Count < 3 Then Log(72) : Exit Sub
        ' 1200 file bytes give (1200+511)\512 = 3 blocks. A file of zero bytes still sends one
        ' block, marked as last.
        Dim n As Integer = Math.Max(1, (d.Count - 3 + AUDBLK - 1) \ AUDBLK)
        For i As Integer = 0 To n - 1
            If bAbort Then Log(72) : Exit Sub
            Dim p As List(Of Byte) = d.GetRange(0, 3)
            ' Each block carries the 3 bytes of index and number, the block index (low byte first)
            ' and a last-block flag of 1 on the final block.
            p.AddRange({CByte(i And 255), CByte(i >> 8), CByte(If(i = n - 1, 1, 0))})
            p.AddRange(d.GetRange(3 + i * AUDBLK, Math.Min(AUDBLK, d.Count - 3 - i * AUDBLK)))
            If Xfer(eFrm.AUDIO_PUT, p)(0) <> 0 Then Log(72) : Exit Sub
            Log(67, (i + 1).ToString & "/" & n.ToString)
        Next
        Log(77)
    End Sub
    ' d: indice, numero (2); il file arriva in Audio dopo 11 byte di testata
    Private Sub RecvAudio(d As List(Of Byte))
        If d.Count < 3 Then Log(64) : Exit Sub
        Dim a As New List(Of Byte), i As Integer
        Do
            If bAbort Then Log(64) : Exit Sub
            Dim p As List(Of Byte) = d.GetRange(0, 3)
            p.AddRange({CByte(i And 255), CByte(i >> 8)})
            Dim r As List(Of Byte) = Xfer(eFrm.AUDIO_GET, p)
            If r(0) <> 0 Then Log(64) : Exit Sub
            ' Reply layout is status, then a flag that is non-zero on the last block, then data.
            a.AddRange(r.GetRange(2, r.Count - 2)) : i += 1
            Log(61, a.Count.ToString)
            If r(1) <> 0 Then Exit Do
        Loop
        a.InsertRange(0, d.GetRange(0, 3))
        ' At this point a.Count - 3 is the file length. It is stored as 4 bytes in the machine's
        ' byte order; 4 zeros follow, making the 11-byte header.
        a.InsertRange(3, BitConverter.GetBytes(a.Count - 3))
        a.InsertRange(7, {0, 0, 0, 0})
        SetList(Audio, a)
        Log(57) : LogId(eLogId.DOWNLOADAUDIO)
    End Sub
    Private Sub SendFw()
        bSend = True
        ' pc starts at -10 so the first block always logs. After that, progress is logged every 10
        ' points: with 50 blocks it shows 2%, then 12%, and so on.
        Dim b() As Byte = File.ReadAllBytes(sFile), n As Integer = (b.Length + FWBLK - 1) \ FWBLK, pc As Integer = -10
        ' FW_BEGIN carries the low byte of the panel id, then the file length in 4 bytes in the
        ' machine's byte order.
        Dim hdr As New List(Of Byte) From {CByte(iPanel And 255)}
        hdr.AddRange(BitConverter.GetBytes(b.Length))
        If Xfer(eFrm.FW_BEGIN, hdr)(0) <> 0 Then Log(43) : Log(74) : Exit Sub
        For i As Integer = 0 To n - 1
            If bAbort Then Xfer(eFrm.FW_ABORT, Nothing) : Log(74) : Exit Sub
            Xfer(eFrm.FW_DATA, Chunk({CByte(i And 255), CByte(i >> 8)}, b, i * FWBLK, FWBLK))
            Dim q As Integer = (i + 1) * 100 \ n
            If q >= pc + 10 Or i = n - 1 Then Log(69, q.ToString & "%") : pc = q
        Next
        Dim c As Integer = Crc16(b, 0, b.Length)
        If Xfer(eFrm.FW_END, {CByte(c And 255), CByte(c >> 8)})(0) = 0 Then Log(79) Else Log(74)
    End Sub
#End Region

#Region "Trame e porta"
    ' Manda una richiesta e rende la risposta (esito, dati), ripetendola fino a tries volte; IOException se la centrale tace
    Private Function Xfer(cmd As eFrm, data As IList(Of Byte), Optional tries As Integer = 5) As List(Of Byte)
        ' seq advances once per request and stays the same for every retry, so the panel can
        ' recognize a repetition.
        seq = CByte((seq + 1) And 255)
        Dim f() As Byte = MakeFrame(seq, cmd, data), err As Integer
        If cmd <> eFrm.POLL Then LogId(eLogId.Waited, "TX " & cmd.ToString & " " & f.Length.ToString)
        For t As Integer = 1 To tries
            ' Once a stop is requested, a failed attempt is not repeated unless the request is
            ' BYE.
            If t > 1 And bStop And cmd <> eFrm.BYE Then Exit For ' fermato: niente ripetizioni
            If t > 1 Then Log(34 + t, " " & cmd.ToString) ' 36 to 39: ripetizioni
            ' Bytes left over from the previous attempt are discarded.
            rx.Clear()
            Send(f)
            ' Each attempt waits up to 1 s on serial and 3 s on TCP.
            Dim dl As Date = Now.AddMilliseconds(If(sp Is Nothing, 3000, 1000)), nack As Boolean = False
            Do While Now < dl And Not nack
                err = 0
                Dim b() As Byte = TakeFrame(rx, err)
                If err <> 0 Then Log(30)
                ' TakeFrame gives Nothing while rx has no complete frame, so more bytes are read.
                ' An err value other than zero is only logged.
                If b Is Nothing Then
                    Receive()
                ElseIf b(1) = eFrm.NACK Then
                    ' A NACK ends this attempt at once and resends. A detail byte of 2 logs 32;
                    ' otherwise 31 is logged.
                    nack = True : Log(If(b.Length > 2 AndAlso b(2) = 2, 32, 31))
                ElseIf b(0) = seq And b(1) = (cmd Or &H80) And b.Length > 2 Then
                    ' Returns the bytes after seq and command, status first.
                    Return New List(Of Byte)(b).GetRange(2, b.Length - 2)
                End If
            Loop
            If Not nack Then Log(16)
        Next
        Log(17)
        ' After the last try the IOException ends the run in Work.
        Throw New IOException("timeout")
    End Function
    Private Sub Send(f() As Byte)
        If sp IsNot Nothing Then sp.Write(f, 0, f.Length) Else st.Write(f, 0, f.Length) : st.Flush()
    End Sub
    ' Aggiunge a rx quello che arriva entro circa 50 ms
    Private Sub Receive()
        Dim n As Integer
        Try
            If sp IsNot Nothing Then
                ' With a 50 ms ReadTimeout, a silent serial line raises TimeoutException, which is
                ' caught below; n then stays 0.
                n = sp.Read(rbuf, 0, rbuf.Length)
            ElseIf tcp.Client.Poll(50000, SelectMode.SelectRead) Then
                n = st.Read(rbuf, 0, rbuf.Length)
                ' A readable socket that yields 0 bytes has been closed by the other end.
                If n = 0 Then Log(14) : Throw New IOException("closed")
            End If
        Catch ex As TimeoutException
        End Try
        For i As Integer = 0 To n - 1
            rx.Add(rbuf(i))
        Next
    End Sub
    Private Function OpenLink() As Boolean
        Try
            ' Without a host, sEP is the serial port name "COM<n>", opened at 115200 baud, 8 data
            ' bits, no parity, 1 stop bit.
            If sHost Is Nothing Then
                sp = New SerialPort(sEP, 115200, Parity.None, 8, StopBits.One) With {.ReadTimeout = 50, .WriteTimeout = 2000}
                sp.Open()
            Else
                tcp = New TcpClient
                tcp.Connect(sHost, iPort)
                st = tcp.GetStream
                If bSsl Then
                    Log(20)
                    Dim s As New Net.Security.SslStream(st, False, Function(o, c, ch, e) True)
                    Try
                        s.AuthenticateAsClient(sHost)
                    Catch ex As Exception
                        ' Rethrown, so the outer Catch logs the error and closes the link.
                        Log(22, Logs.GetLogText(22) & " " & ex.Message) : Throw
                    End Try
                    ' st becomes the SSL stream only after authentication succeeds.
                    Log(21) : st = s
                End If
            End If
            Return True
        Catch ex As Exception
            Log(15, ex.Message) : Log(-100, sEP & ": " & ex.Message)
            CloseLink()
            Return False
        End Try
    End Function
    Private Sub CloseLink()
        Try
            If sp IsNot Nothing Then sp.Close()
            If st IsNot Nothing Then st.Close()
            If tcp IsNot Nothing Then tcp.Close()
        Catch
        End Try
        ' References are cleared so that Send, Receive and the next OpenLink do not use closed
        ' objects.
        sp = Nothing : st = Nothing : tcp = Nothing
    End Sub
#End Region

#Region "Aiuti"
    Private Sub Log(id As Integer, Optional note As String = "", <CallerMemberName> Optional fn As String = "")
        If Logs IsNot Nothing Then Logs.Enqueue(id, note, sEP, fn)
    End Sub
    ' Voci mConst.eLogId, con il testo di GetLogIdText; Waited solo in TestMode
    Private Sub LogId(id As eLogId, Optional note As String = "", <CallerMemberName> Optional fn As String = "")
        If Logs Is Nothing OrElse (id = eLogId.Waited And Not TestMode) Then Exit Sub
        Dim l As cLogs.tLog
        l.ID = id : l.Text = GetLogIdText(id) : l.Note = note : l.FunctionName = fn : l.RemoteEndPoint = sEP : l.DateTime = Now
        ' The note is appended to the text, except for COMMTEST, which keeps it separate.
        If id <> eLogId.COMMTEST And note.Length > 0 Then l.Text &= " " & note : l.Note = ""
        Logs.Items.Enqueue(l)
    End Sub
    Private Shared Function FwText(v As Byte) As String
        ' 23 gives "2.3".
        Return (v \ 10).ToString & "." & (v Mod 10).ToString
    End Function
    Private Shared Function Chunk(hdr() As Byte, b() As Byte, start As Integer, n As Integer) As List(Of Byte)
        Dim l As New List(Of Byte)(hdr)
        ' Copies at most n bytes from start, stopping at the end of b. A start past the end yields
        ' only the header.
        For i As Integer = start To Math.Min(start + n, b.Length) - 1
            l.Add(b(i))
        Next
        Return l
    End Function
    ' Sostituisce il contenuto di l sul posto (altri thread lo leggono)
    Private Shared Sub SetList(l As List(Of Byte), b As IList(Of Byte))
        ' Works in place: overwrite, then append, then trim. Writing 3 bytes into a list of 5
        ' overwrites 3 and removes 2, and readers keep the same list object.
        For i As Integer = 0 To b.Count - 1
            If i < l.Count Then l(i) = b(i) Else l.Add(b(i))
        Next
        If l.Count > b.Count Then l.RemoveRange(b.Count, l.Count - b.Count)
    End Sub
#End Region
End Class
