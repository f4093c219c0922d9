Option Strict Off
Option Explicit On
' Costanti del collegamento con la centrale e trama del protocollo (usato da cComm2 e da stubs/panel).
Public Module mConst
    ' Eventi del collegamento sui quali agisce il monitor (fPrg.BGW_DoWork); codici fuori da quelli di cLogs.
    Public Enum eLogId
        Wait = 200
        Waited = 201
        ExportDatatable = 202
        StatoChanged = 203
        LOADPRG = 204
        SAVEPRG = 205
        DOWNLOADAUDIO = 206
        COMPLETED = 207
        COMMTEST = 208
        Shift = 209
        ExportAudio = 210
        ExportProjectDatatable = 211
        CB_SetPar = 212
        LOADMEM = 213
    End Enum
    ' Testi della tabella delle lingue
    Public Enum eTXT
        NotExists = 3100
    End Enum
    ' Id degli oggetti (GetObj) dei messaggi vocali: gli inversi di fPrg.GetAudioObjByIndex 1 to 4
    Public Enum tObj
        SOUNDPHRASE = 52
        SOUNDTABS = 61
        AIRAC = 50
        SOUNDTITLES = 53
    End Enum
    ' Testo di un eLogId per il monitor
    Public Function GetLogIdText(id As eLogId) As String
        Select Case id
            Case eLogId.Wait : Return "Comando in coda:"
            Case eLogId.Waited : Return "Esecuzione:"
            Case eLogId.ExportDatatable : Return "Esportazione dati"
            Case eLogId.StatoChanged : Return "Stato aggiornato"
            Case eLogId.LOADPRG : Return "Programmazione caricata dalla centrale"
            Case eLogId.SAVEPRG : Return "Programmazione salvata"
            Case eLogId.DOWNLOADAUDIO : Return "File audio salvato"
            Case eLogId.COMPLETED : Return "Memoria eventi salvata"
            Case eLogId.COMMTEST : Return "Comando eseguito: "
            Case eLogId.Shift : Return "Parametri ricevuti"
            Case eLogId.ExportAudio : Return "Esportazione audio"
            Case eLogId.ExportProjectDatatable : Return "Esportazione progetto"
            Case eLogId.CB_SetPar : Return "Parametri inviati"
            Case eLogId.LOADMEM : Return "Eventi in memoria:"
        End Select
        Return ""
    End Function

    ' Trama: STX, LEN (2 byte, basso per primo, = 2 + dati), SEQ, CMD, DATI, CRC16 CCITT (basso per primo) su SEQ..DATI.
    ' La risposta ha CMD or &H80 e il primo dato e' l'esito (0 = ok); NACK (CMD &HFF, dato 1 checksum, 2 overflow).
    Public Const STX As Byte = 2
    Public Const MAXLEN As Integer = 1100
    Public Enum eFrm As Byte
        IDENT = 1       ' -> modello, fw, lunghezza prg (2), nome
        LOGIN = 2       ' codice ascii
        POLL = 3        ' -> niente | 1, stato | 2, evento
        STATE = 4       ' parte 1|2 -> parte, byte di stato
        BYE = 5
        PRG_READ = &H10 ' blocco (2) -> 256 byte
        PRG_WRITE = &H11 ' blocco (2), byte
        PRG_END = &H12  ' con codici, lunghezza (2), crc (2)
        PRG_ABORT = &H13
        MEM_READ = &H16 ' primo (2), quanti -> totale (2), eventi di 10 byte
        PAR_WRITE = &H20 ' blocco come fPrg.WriteBlockPrg
        PAR_READ = &H21 ' -> lo stesso blocco con i dati della centrale
        AUDIO_PUT = &H24 ' indice, numero (2), parte (2), ultima, byte
        AUDIO_GET = &H26 ' indice, numero (2), parte (2) -> ultima, byte
        FW_BEGIN = &H30 ' modello, lunghezza (4)
        FW_DATA = &H31  ' blocco (2), byte
        FW_END = &H32   ' crc (2)
        FW_ABORT = &H33
        EXEC = &H40     ' codice SetCommand, dati
        NACK = &HFF
    End Enum
    Public Const EVLEN As Integer = 10 ' evento: codice (2), dettaglio (2), g, m, a, hh, mm, ss

    Public Function Crc16(b As IList(Of Byte), start As Integer, n As Integer) As Integer
        Dim c As Integer = &HFFFF
        For i As Integer = start To start + n - 1
            c = c Xor (CInt(b(i)) << 8)
            For k As Integer = 1 To 8
                If (c And &H8000) <> 0 Then c = ((c << 1) Xor &H1021) And &HFFFF Else c = (c << 1) And &HFFFF
            Next
        Next
        Return c
    End Function
    Public Function MakeFrame(seq As Byte, cmd As Byte, data As IList(Of Byte)) As Byte()
        Dim f As New List(Of Byte) From {STX, 0, 0, seq, cmd}
        If data IsNot Nothing Then f.AddRange(data)
        Dim n As Integer = f.Count - 3
        f(1) = n And 255 : f(2) = n >> 8
        Dim c As Integer = Crc16(f, 3, n)
        f.Add(c And 255) : f.Add(c >> 8)
        Return f.ToArray
    End Function
    ' Toglie da buf la prima trama valida e ne rende SEQ, CMD, DATI; Nothing se manca ancora.
    ' err (se era 0): 1 se e' stata scartata una trama guasta, 2 se troppo lunga.
    Public Function TakeFrame(buf As List(Of Byte), ByRef err As Integer) As Byte()
        Do
            Dim i As Integer = buf.IndexOf(STX)
            If i < 0 Then buf.Clear() : Return Nothing
            If i > 0 Then buf.RemoveRange(0, i)
            If buf.Count < 3 Then Return Nothing
            Dim n As Integer = buf(1) + buf(2) * 256
            If n < 2 Or n > MAXLEN Then
                buf.RemoveAt(0) : If err = 0 Then err = If(n > MAXLEN, 2, 1)
                Continue Do
            End If
            If buf.Count < n + 5 Then Return Nothing
            If Crc16(buf, 3, n) = buf(3 + n) + buf(4 + n) * 256 Then
                Dim body() As Byte = buf.GetRange(3, n).ToArray
                buf.RemoveRange(0, n + 5)
                Return body
            End If
            buf.RemoveAt(0) : If err = 0 Then err = 1
        Loop
    End Function
End Module
