Option Strict Off
Option Explicit On
' Eventi della centrale tradotti con le tabelle eol (id = codice dell'evento) ed eol_cat del database principale.
' Un evento e' di mConst.EVLEN byte: codice (2), dettaglio (2, il numero dell'oggetto), giorno, mese, anno-2000, ore, minuti, secondi.
Public Class cEvents
    Public Structure tDataDB
        Dim Cat As Integer  ' eol.cat, 0 se la categoria manca in eol_cat
        Dim Obj As String   ' eol.obj
    End Structure
    Public Structure tEvent
        Dim Text As String
        Dim Info As String
        Dim SenderCode As String
        Dim DateTime As Date
        Dim DataDB As tDataDB
        Dim Detail As Integer
        Dim Code As Integer
    End Structure
    Dim cn As OleDbConnection
    Dim cache As New Dictionary(Of Integer, tEvent)
    Public Items As New ConcurrentQueue(Of tEvent)
    Public Function TryDequeue() As tEvent
        Dim ev As tEvent
        Items.TryDequeue(ev)
        Return ev
    End Function
    ' Accoda l'evento che inizia a b(offset)
    Public Sub Add(b As IList(Of Byte), Optional offset As Integer = 0)
        Items.Enqueue(Decode(b, offset))
    End Sub
    ' Traduce l'evento che inizia a b(offset) (anche per i file .mem: il byte 0 e' la centrale, poi gli eventi)
    Public Function Decode(b As IList(Of Byte), Optional offset As Integer = 0) As tEvent
        Dim code As Integer = b(offset) + b(offset + 1) * 256
        Dim ev As tEvent = Lookup(code)
        ev.Detail = b(offset + 2) + b(offset + 3) * 256
        Try
            ev.DateTime = New Date(2000 + b(offset + 6), b(offset + 5), b(offset + 4), b(offset + 7), b(offset + 8), b(offset + 9))
        Catch
            ev.DateTime = Date.MinValue
        End Try
        Return ev
    End Function
    Private Function Lookup(code As Integer) As tEvent
        Dim ev As tEvent
        SyncLock cache
            If cache.TryGetValue(code, ev) Then Return ev
            ev.Code = code : ev.Text = "Evento " & code.ToString : ev.Info = "" : ev.SenderCode = "" : ev.DataDB.Obj = ""
            Try
                Dim rd As OleDbDataReader = Q("SELECT eol.txt, eol.cat, eol.obj, eol_cat.id AS cid FROM eol LEFT JOIN eol_cat ON eol.cat=eol_cat.id WHERE eol.id=?", cn, code)
                If rd.Read Then
                    If Not IsDBNull(rd("txt")) Then ev.Text = rd("txt").ToString
                    If Not IsDBNull(rd("obj")) Then ev.DataDB.Obj = rd("obj").ToString
                    If Not IsDBNull(rd("cid")) Then ev.DataDB.Cat = rd("cid")
                End If
                rd.Close()
            Catch
            End Try
            cache(code) = ev
        End SyncLock
        Return ev
    End Function
    Public Sub New(sConnectionString As String)
        If sConnectionString.Length = 0 Then Exit Sub
        Try
            cn = New OleDbConnection(sConnectionString)
            cn.Open()
        Catch
        End Try
    End Sub
End Class
