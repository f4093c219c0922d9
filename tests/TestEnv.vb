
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
        Dim cn As Data.OleDb.OleDbConnection = Nothing
        mEnvironment.OpenConnection(Path.Combine(sys, mMain.cDB_Sys), cn)
        Call New Data.OleDb.OleDbCommand("UPDATE opt SET upg=0", cn).ExecuteNonQuery()
        mEnvironment.EraseConnection(cn, False)
        Directory.CreateDirectory(Path.Combine(Root, "prog", "images", "small"))
        File.Delete(Path.Combine(mEnvironment.GetDirExe, "_lgn"))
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
