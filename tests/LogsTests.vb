' cLogs come lo usano fPrg e fFW, senza database
Public Class LogsTests

    <Fact>
    Public Sub EnqueueThenTryDequeueGivesEntriesInOrderWithTheirTexts()
        Dim logs As New cLogs("")
        ' Entries must come back in Enqueue order; for ID 60 the second argument is appended to
        ' the fixed text, giving "Download programmazione in corso... 3/10".
        logs.Enqueue(60, "3/10", "", "Download")
        logs.Enqueue(35, " 10", "COM7", "Cmd")
        logs.Enqueue(22, "certificato scaduto", "", "")
        ' A negative ID shows its note as the text, while an unknown ID such as 999 gives
        ' "UNKNOWN" and keeps the note in Note.
        logs.Enqueue(-100, "nota libera", "", "")
        logs.Enqueue(999, "nota", "host", "f")

        Dim l = logs.TryDequeue()
        Assert.Equal(60, l.ID)
        Assert.Equal("Download programmazione in corso... 3/10", l.Text)
        Assert.Equal("", l.Note)
        Assert.Equal("Download", l.FunctionName)
        l = logs.TryDequeue()
        Assert.Equal("Inviato comando 10", l.Text)
        Assert.Equal("COM7", l.RemoteEndPoint)
        l = logs.TryDequeue()
        Assert.Equal("certificato scaduto", l.Text)
        Assert.Equal("", l.Note)
        Assert.Equal("nota libera", logs.TryDequeue().Text)
        l = logs.TryDequeue()
        Assert.Equal("UNKNOWN", l.Text)
        Assert.Equal("nota", l.Note)
    End Sub
End Class
