
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Cartelle di prova: i test girano da app/t/prog/bin, quindi mMain.Main usa app/t/system,
''' app/t/prog/images e app/t/archive. Fresh ricrea system dalla build e toglie archivio e _lgn.
''' </summary>
Module TestEnv
    Function Root() As String
        Return Directory.GetParent(Directory.GetParent(mEnvironment.GetDirExe).FullName).FullName
    End Function
    Sub Fresh()
        mEnvironment.EraseConnection(mEnvironment.cnMain, False)
        DrataRex.My.MyProject.Forms.fCfgLng = Nothing
        Dim sys As String = Path.Combine(Root, "system")
        For Each d In {sys, Path.Combine(Root, "archive")}
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
        Dim src As String = Path.Combine(Directory.GetParent(Root).FullName, "system")
        For Each f In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Dim t As String = sys & f.Substring(src.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(t)) : File.Copy(f, t)
        Next
        ' il modello della build puo' essere gia' stato allineato da un avvio del programma
        Sql(Path.Combine(sys, mMain.cDB_Sys), "UPDATE opt SET upg=0")
        Directory.CreateDirectory(Path.Combine(Root, "prog", "images", "small"))
        File.Delete(Path.Combine(mEnvironment.GetDirExe, "_lgn"))
    End Sub
    ' istruzione SQL sul database db, con una sua connessione
    Sub Sql(ByVal db As String, ByVal s As String)
        Dim cn As Data.OleDb.OleDbConnection = Nothing
        mEnvironment.OpenConnection(db, cn)
        X(s, cn)
        mEnvironment.EraseConnection(cn, False)
    End Sub
    ''' <summary>
    ''' A first start on a fresh folder, answering the language dialog with lng.
    ''' </summary>
    Sub Start(Optional ByVal lng As String = "it")
        Fresh()
        AnswerDialog(Of fCfgLng)(Sub(f)
                                     f.cmb.SelectedIndex = If(lng = "en", 1, 0) : f.Close()
                                 End Sub)
        mMain.Main()
    End Sub
    ''' <summary>
    ''' Runs answer on the first open form of type T (a modal dialog or a message box's owner loop).
    ''' </summary>
    Sub AnswerDialog(Of T As Form)(ByVal answer As Action(Of T), Optional ByVal which As Func(Of Form, Boolean) = Nothing)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is T AndAlso (which Is Nothing OrElse which(f)) Then tmr.Stop() : answer(f) : Exit For
                                 Next
                             End Sub
        tmr.Start()
    End Sub
    ' testo di una MsgBox di Mono (il suo form lo disegna, non ha etichette)
    Function MessageText(ByVal f As Form) As String
        Return f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function
End Module

' Finestra del programma (fPrg) e i suoi membri privati, per EditorTests, MenuObjTests e i test del collegamento
Public MustInherit Class PrgTest
    Inherits UITest
    Protected f As fPrg
    ' le modifiche lasciate da un test si perdono: la chiusura di fMain non chiede nulla
    Public Overrides Sub Dispose()
        If f IsNot Nothing AndAlso Not f.IsDisposed Then M("SomethingToSave", False)
        MyBase.Dispose()
    End Sub
    ' programma con i nomi (tests/casa.prg) nell'archivio, aperto dall'archivio; before dopo il primo avvio
    Protected Sub Open(Optional before As Action = Nothing)
        Boot() : before?.Invoke()
        File.Copy(CasaPrg, Pnl("casa.prg"))
        Main.mnuAnag.PerformClick()
        Dim a As fAnag = Main.ActiveMdiChild
        a.lsw.Items("casa.prg").Selected = True : a.btnEdit.PerformClick()
        f = Main.ActiveMdiChild
    End Sub
    Protected Function CasaPrg() As String
        Return Path.Combine(TestEnv.Root, "..", "..", "tests", "casa.prg")
    End Function
    Protected Function M(n As String, Optional v As Object = Nothing) As Object
        Dim t = GetType(fPrg)
        If v IsNot Nothing Then t.GetField(n, NP).SetValue(f, v)
        Return If(t.GetProperty(n, NP)?.GetValue(f), t.GetField(n, NP).GetValue(f))
    End Function
    ' istruzione SQL sul database della centrale 41 (system/41.mdb)
    Protected Sub Sql41(s As String)
        Sql(Path.Combine(myCfg.DirSys, "41.mdb"), s)
    End Sub
    Protected Function Prg() As List(Of Byte)
        Return M("myComm").Prg
    End Function
    Protected Function Grd() As DataGridView
        Return M("grd")
    End Function
    Protected Function Trw2() As TreeView
        Return M("trw2")
    End Function
    Protected Sub Sel(trw As String, ParamArray path() As Integer)
        Dim n As TreeNodeCollection = M(trw).Nodes, nd As TreeNode = Nothing
        For Each i In path : nd = n(i) : n = nd.Nodes : Next
        M(trw).SelectedNode = nd : Pump(50)
    End Sub
    ' testi della colonna c della griglia
    Protected Function Col(c As Integer) As String()
        Return Grd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(c).Value & "")).ToArray
    End Function
    Protected Function Texts(c As Collections.IEnumerable) As String()
        Return c.Cast(Of Object).Select(Function(o) CStr(o.Text)).ToArray
    End Function
End Class
