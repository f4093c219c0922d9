' Turns numeric event codes into display text, buffers the resulting entries in a thread-safe FIFO
' queue, and prints them to the console in color. Enqueue builds each entry: it takes the text
' from GetLogText, merges the caller's note into it for some codes, and stamps the current time
' before queuing. A consumer is expected to call TryDequeue and then pass the entry to
' WriteLogOnConsole. The constructor may open an OleDb connection kept in cn. While cn holds an
' object, GetLogText takes its text from GetTXT by table id instead of the built-in strings.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Collections.Concurrent

Public Class cLogs
    ''' <summary>
    ''' One queued log entry, filled only by Enqueue; AnagID stays 0 unless the caller passes it.
    ''' </summary>
    Public Structure tLog
        Dim ID As Integer
        Dim Text As String
        Dim Note As String
        Dim FunctionName As String
        Dim RemoteEndPoint As String
        Dim DateTime As Date
        Dim AnagID As Long ' ridondante, ma utile per temporizzare i messaggi in uscita
    End Structure
    ''' <summary>
    ''' Stays Nothing when the constructor gets an empty string or cannot create the connection;
    ''' otherwise it holds the connection, even one whose Open failed.
    ''' </summary>
    Dim cn As OleDbConnection
    Public Items As New ConcurrentQueue(Of tLog) ' gestita FIFO

    ''' <summary>
    ''' Unknown ids return "UNKNOWN" and -100 returns an empty string. Ids with no table id (17, 21,
    ''' 31, 32, 34) always keep the built-in text, even with cn set.
    ''' </summary>
    Public Function GetLogText(id As Integer) As String
        Dim id_arc_tab As Integer = 0
        Dim ret As String = "UNKNOWN"
        Select Case id
            Case 5 : id_arc_tab = 2057 : ret = "Avvio ricezione"
            Case 6 : id_arc_tab = 1934 : ret = "Ricezione interrotta"
            Case 10 : id_arc_tab = 2970 : ret = "Avvio comunicazione"
            Case 11 : id_arc_tab = 740 : ret = "Connessione interrotta"
            Case 12 : id_arc_tab = 732 : ret = "Connessione in corso..."
            Case 13 : id_arc_tab = 733 : ret = "Connessione stabilita"
            Case 14 : id_arc_tab = 740 : ret = "Socket non connesso"
            Case 15 : id_arc_tab = 739 : ret = "Connessione fallita"
            Case 16 : id_arc_tab = 734 : ret = "Timeout..."
            Case 17 : ret = "Timeout"
            Case 20 : id_arc_tab = 2420 : ret = "Verifica del certificato server"
            Case 21 : ret = "Autenticazione SSL ok"
            Case 22 : id_arc_tab = 2419 : ret = "Autenticazione SSL fallita"
            Case 30 : id_arc_tab = 751 : ret = "Dati non validi"
            Case 31 : ret = "NACK RECEIVED"
            Case 32 : ret = "NACK OVERFLOW"
            Case 33 : id_arc_tab = 845 : ret = "ASK FOR CLOSE"
            Case 34 : ret = "MODEM ANSWER"
            Case 35 : id_arc_tab = 909 : ret = "Inviato comando"
            Case 36 : id_arc_tab = 2966 : ret = "Ripetuto comando"
            Case 37 : id_arc_tab = 2967 : ret = "Ripetuto comando"
            Case 38 : id_arc_tab = 2968 : ret = "Ripetuto comando"
            Case 39 : id_arc_tab = 2969 : ret = "Ripetuto comando"
            Case -39 : id_arc_tab = 3054 : ret = "Comando non disponibile"
            Case 40 : id_arc_tab = 2386 : ret = "Verifica modello centrale"
            Case 41 : id_arc_tab = 652 : ret = "Verifica versione fw"
            Case 42 : id_arc_tab = 2395 : ret = "Modello centrale non corretto"
            Case 43 : id_arc_tab = 2396 : ret = "Modello o versione della centrale non corretti"
            Case 44 : id_arc_tab = 741 : ret = "Riconoscimento codice in corso..."
            Case 45 : id_arc_tab = 742 : ret = "Codice riconosciuto"
            Case 46 : id_arc_tab = 743 : ret = "Codice non riconosciuto"
            Case 47 : id_arc_tab = 752 : ret = "Variazioni di stato"
            Case 48 : id_arc_tab = 1834 : ret = "Ricevuto stato"
            Case 49 : id_arc_tab = 1832 : ret = "Ricevuto stato 1"
            Case 50 : id_arc_tab = 1833 : ret = "Ricevuto stato 2"
            Case 51 : id_arc_tab = 755 : ret = "Ricevuto evento"
            Case 52 : id_arc_tab = 754 : ret = "Ricevuta programmazione termostato"
            Case 53 : id_arc_tab = 756 : ret = "Ricevuto valore analogico"
            Case 54 : id_arc_tab = 758 : ret = "Ricevuto blocco di programmazione"
            Case 55 : id_arc_tab = 760 : ret = "Download memoria eventi completato"
            Case 56 : id_arc_tab = 763 : ret = "Download programmazione completato"
            Case 57 : id_arc_tab = 1997 : ret = "Download file audio completato"
            Case 59 : id_arc_tab = 759 : ret = "Download memoria eventi in corso..."
            Case 60 : id_arc_tab = 757 : ret = "Download programmazione in corso..."
            Case 61 : id_arc_tab = 2010 : ret = "Download file audio in corso..."
            Case 63 : id_arc_tab = 1934 : ret = "Download programmazione interrotto"
            Case 64 : id_arc_tab = 1998 : ret = "Download file audio interrotto"
            Case 66 : id_arc_tab = 761 : ret = "Invio programmazione in corso..."
            Case 67 : id_arc_tab = 1999 : ret = "Invio file audio in corso..."
            Case 68 : id_arc_tab = 2418 : ret = "Invio file xml in corso..."
            Case 69 : id_arc_tab = 2389 : ret = "Invio FW in corso..."
            Case 71 : id_arc_tab = 1935 : ret = "Invio programmazione interrotto"
            Case 72 : id_arc_tab = 1996 : ret = "Invio file audio interrotto"
            Case 73 : id_arc_tab = 1965 : ret = "Invio file xml interrotto"
            Case 74 : id_arc_tab = 2388 : ret = "Invio FW interrotto"
            Case 76 : id_arc_tab = 763 : ret = "Invio programmazione completato"
            Case 77 : id_arc_tab = 1995 : ret = "Invio file audio completato"
            Case 78 : id_arc_tab = 2417 : ret = "Invio file xml completato"
            Case 79 : id_arc_tab = 2387 : ret = "Invio FW completato"
            Case -100 : ret = ""
        End Select
        ' Example: id 13 with cn set returns GetTXT(733, cn); without cn it returns the built-in
        ' string. Ids 11 and 14, 6 and 63, and 56 and 76 share a table id, so with cn each pair
        ' yields the same text.
        If Not IsNothing(cn) And id_arc_tab > 0 Then ret = GetTXT(id_arc_tab, cn)
        Return ret
    End Function
    ''' <summary>
    ''' The structure is passed by value, so replacing Nothing fields below affects only this copy
    ''' and never the queued item.
    ''' </summary>
    Public Sub WriteLogOnConsole(log As tLog)
        If IsNothing(log.Text) Then log.Text = ""
        If IsNothing(log.Note) Then log.Note = ""
        If IsNothing(log.FunctionName) Then log.FunctionName = ""
        If IsNothing(log.RemoteEndPoint) Then log.RemoteEndPoint = ""
        Select Case log.ID
            Case 5, 10
                Console.ForegroundColor = ConsoleColor.Green
            Case 6, 11, -100
                Console.ForegroundColor = ConsoleColor.Red
            Case Else : Console.ForegroundColor = ConsoleColor.Gray
        End Select
        ' Example: Text "X", Note "n", RemoteEndPoint "ep" prints "X n ep"; in TestMode with
        ' FunctionName "F" it prints "[F] X n ep".
        Dim desc As String = log.Text
        If log.Note.Length > 0 Then desc &= " " & log.Note
        If log.RemoteEndPoint.Length > 0 Then desc &= " " & log.RemoteEndPoint
        If myCfg.TestMode Then desc = "[" & log.FunctionName & "] " & desc
        Console.WriteLine(desc)
        ' Resets to White rather than to whatever color was set before this call.
        Console.ForegroundColor = ConsoleColor.White
    End Sub
    Public Sub Enqueue(id As Integer, Note As String, RemoteEndPoint As String, FunctionName As String, Optional AnagID As Long = 0)
        Dim log As tLog
        If IsNothing(Note) Then Note = ""
        If IsNothing(RemoteEndPoint) Then RemoteEndPoint = ""
        If IsNothing(FunctionName) Then FunctionName = ""
        ' Trim is called on the looked-up text, so the text must not be Nothing.
        Dim text As String = GetLogText(id).Trim
        Select Case id
            ' For these ids the caller's note becomes the whole text, so an empty note gives an
            ' empty line.
            Case -100, 22 : text = Note : Note = ""
            ' Example: id 60 with note "blk 3" gives the id-60 text plus " blk 3" and an empty
            ' Note; ids 62 and 65 fall in no case and keep "UNKNOWN".
            Case 59 To 61, 66 To 69 : text &= " " & Note : Note = ""
            ' Appended with no separating space. Id -39 is not listed, so its note stays separate.
            Case 35, 36, 37, 38, 39 : text &= Note : Note = ""
        End Select
        With log
            .ID = id
            .Text = text
            .Note = Note
            .FunctionName = FunctionName
            .RemoteEndPoint = RemoteEndPoint
            .DateTime = Now
            .AnagID = AnagID
        End With
        Items.Enqueue(log)
    End Sub
    ''' <summary>
    ''' On an empty queue this returns a default tLog (ID 0, Nothing strings). Enqueue never stores
    ''' a Nothing Text, so a Nothing Text marks an empty queue.
    ''' </summary>
    Public Function TryDequeue() As tLog
        Dim log As tLog
        Items.TryDequeue(log)
        Return log
    End Function
    Public Sub New(sConnectionString As String)
        ' A Nothing argument would throw here, since Length is read before any check.
        If sConnectionString.Length = 0 Then Exit Sub
        ' Errors are swallowed. If Open fails, cn still references the unopened connection, so
        ' GetLogText keeps routing lookups to GetTXT.
        Try
            cn = New OleDbConnection(sConnectionString)
            cn.Open()
        Catch
        End Try
    End Sub

End Class
