Option Strict Off
Option Explicit On
' Collegamento con la centrale (porta COM o TCP).
Public Class cComm2
    Public Prg As New List(Of Byte)
    Public Stato As New List(Of Byte)
    Public Memory As New List(Of Byte)
    Public Audio As New List(Of Byte)
    Public ID As Long
    Public HalfDuplex As Boolean
    Public TestMode As Boolean
    Public Events As cEvents
    Public Logs As cLogs
    Dim bRunning, bConnected, bExec, bMem, bRec, bSend As Boolean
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
    Public Sub SetCommand(code As Integer, data As List(Of Byte), text As String)
    End Sub
    Public Sub StopComm(code As Integer, note As String, fn As String)
    End Sub
    Public Sub COMConnect(port As Integer, panelId As Integer, code As String, fwFile As String)
    End Sub
    Public Sub NetConnect(host As String, port As Integer, ssl As Boolean, panelId As Integer, code As String, fwFile As String)
    End Sub
End Class
