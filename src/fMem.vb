''' <summary>
''' Memoria eventi (.mem: byte 0 = centrale, poi eventi di mConst.EVLEN byte) tradotta come il monitor di
''' fPrg (cEvents, colori di eol_cat); i nomi degli oggetti vengono dal programma abbinato, se c'e'.
''' </summary>
Public Class fMem
    Public myPrgFile As String = ""
    Public myMemFile As String = ""
    Dim myEvents As cEvents

    Private Sub fMem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_Toolbar_MDI(tlb, myCfgGeneral.mdi)
        Set_Menu_MDI(mnu, myCfgGeneral.mdi)
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 1)

        myEvents = New cEvents(cnMain.ConnectionString)
        Dim b() As Byte = IO.File.ReadAllBytes(myMemFile)
        Text &= " (" & GetFieldValue("SELECT txt FROM pnl WHERE id=?", "txt", cnMain, CInt(b(0))) & ", " & IO.Path.GetFileName(myMemFile)
        If myPrgFile <> "" Then Text &= ", " & IO.Path.GetFileName(myPrgFile)
        Text &= ")"
        LoadEvents()
        ' una nuova memoria scaricata sullo stesso file (OpenMem rimette a fuoco questa finestra)
        FSW.Path = IO.Path.GetDirectoryName(myMemFile) : FSW.Filter = IO.Path.GetFileName(myMemFile)
        FSW.EnableRaisingEvents = True
    End Sub

    Private Sub LoadEvents() Handles btnRefresh.Click, mnuRefresh.Click, FSW.Changed
        Dim b() As Byte = IO.File.ReadAllBytes(myMemFile), prg() As Byte = Nothing
        If IO.File.Exists(myPrgFile) Then prg = IO.File.ReadAllBytes(myPrgFile)
        ' colori per categoria; la categoria 0 (assente in eol_cat) tiene quelli della lista
        Dim clr As New Dictionary(Of Integer, Color())
        Dim rd As Data.OleDb.OleDbDataReader = New Data.OleDb.OleDbCommand("SELECT * FROM eol_cat", cnMain).ExecuteReader
        Do While rd.Read
            clr(rd("id")) = {ColorTranslator.FromHtml(rd("backcolor")), ColorTranslator.FromHtml(rd("forecolor"))}
        Loop
        rd.Close()

        lsw.BeginUpdate() : lsw.Items.Clear()
        For i As Integer = 1 To b.Length - EVLEN Step EVLEN
            Dim ev As cEvents.tEvent = myEvents.Decode(b, i)
            ' come il monitor: il dettaglio e' il numero dell'oggetto della famiglia eol.obj
            If ev.DataDB.Obj <> "" And ev.Detail > 0 And prg IsNot Nothing Then
                Dim s As String = mProcedure.Prg_GetObjTxt2(ev.DataDB.Obj, ev.Detail, prg, "obj")
                If s <> "" Then ev.Text &= " " & s
            End If
            Dim li As ListViewItem = lsw.Items.Add(ev.DateTime.ToString)
            li.SubItems.Add(ev.Text) : li.SubItems.Add(If(ev.Detail > 0, ev.Detail.ToString, ""))
            If clr.ContainsKey(ev.DataDB.Cat) Then li.BackColor = clr(ev.DataDB.Cat)(0) : li.ForeColor = clr(ev.DataDB.Cat)(1)
        Next
        lsw.EndUpdate()
    End Sub
End Class
