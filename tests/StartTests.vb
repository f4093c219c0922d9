
' Avvio: primo avvio con allineamento e lingua, log-in, anagrafiche, testi dei log
Public Class StartTests

    Private Function Upg() As Object
        Dim cn As Object = Nothing
        ' Own connection to the system database: the upg value is read into the result before the
        ' connection is erased.
        mEnvironment.OpenConnection(Path.Combine(myCfg.DirSys, mMain.cDB_Sys), cn)
        Upg = mEnvironment.GetFieldValue("SELECT upg FROM opt", "upg", cn)
        mEnvironment.EraseConnection(cn, False)
    End Function

    <Fact>
    Public Sub FirstStartAlignsOnceAndImportsTheChosenLanguage()
        TestEnv.Start("en")
        ' A first start creates the archive folder and the main database and loads the English
        ' texts picked in the dialog.
        Assert.True(Directory.Exists(Path.Combine(TestEnv.Root, "archive", "pnl")))
        Assert.True(File.Exists(myCfg.PathDbMain))
        Assert.Equal("User name", GetTXT(63, cnMain))
        ' upg is "1" after the alignment, Fresh having reset it to 0.
        Assert.Equal("1", Upg())
        Assert.Equal("en", mCfg.Get_CfgLanguage(myCfg.DirSys, ""))
        ' un secondo avvio non chiede la lingua e non riallinea
        Dim asked As Boolean = False
        ' The handler only records whether a second Main asks for the language.
        TestEnv.AnswerDialog(Of fCfgLng)(Sub(f)
                                             asked = True : f.Close()
                                         End Sub)
        mMain.Main()
        Assert.False(asked)
        ' Texts still English show the second start did not realign.
        Assert.Equal("User name", GetTXT(63, cnMain))
    End Sub

    <Fact>
    Public Sub LoginRefusesWrongCredentialsThenOpensTheMainWindow()
        TestEnv.Fresh()
        TestEnv.AnswerDialog(Of fCfgLng)(Sub(f)
                                             f.cmb.SelectedIndex = 0 : f.Close()
                                         End Sub)
        ' The login form is created directly, without running Main.
        Dim fl As New fLogin
        fl.Show()
        Assert.Equal("Nome utente", fl.lblUID.Text)
        Assert.Equal("123456", fl.txtPWD.Text)
        ' credenziali errate: messaggio 726 e la finestra resta
        Dim msg As String = ""
        ' The filter skips the login form, so only the error box is answered and its text kept.
        TestEnv.AnswerDialog(Of Form)(Sub(f)
                                          msg = TestEnv.MessageText(f)
                                          f.Close()
                                      End Sub, Function(f) Not TypeOf f Is fLogin)
        fl.txtPWD.Text = "000000" : fl.btnOK.PerformClick()
        Assert.Contains(GetTXT(726, cnMain), msg)
        Assert.False(fl.IsDisposed)
        ' 123456 / 123456: si apre la finestra principale e _lgn le tiene cifrate
        fl.txtPWD.Text = "123456" : fl.btnOK.PerformClick()
        Dim m = DrataRex.My.MyProject.Forms.fMain
        Assert.True(m.Visible And fl.IsDisposed)
        Dim lgn As String = File.ReadAllText(Path.Combine(myCfg.DirExe, "_lgn"))
        Assert.DoesNotContain("123456", lgn)
        ' DB_Decrypto must give user and password back joined by "|".
        Assert.Equal("123456|123456", mCrypto.DB_Decrypto(lgn))
        m.Close()
    End Sub

    <Fact>
    Public Sub EveryRegistryQueryRunsOnTheAlignedDatabase()
        TestEnv.Start()
        For Each t As Integer In [Enum].GetValues(GetType(db.Anagrafiche))
            ' Each Anagrafiche value gives GetSQL(t) and GetSQL(-t), the negative one selecting
            ' deleted rows as the att check shows; empty queries are skipped, the rest must run
            ' without error.
            For Each query In {mMain.GetSQL(t), mMain.GetSQL(-t)}
                If query <> "" Then mEnvironment.GetFieldValue(query, "id", cnMain)
            Next
        Next
        Assert.Equal("SELECT * FROM att WHERE del<>0", mMain.GetSQL(-db.Anagrafiche.att))
        Assert.Equal("eol", mMain.GetTbl(db.Anagrafiche.ev_snt))
        ' The rubrica level is stored encrypted, so the filter compares with DB_Crypto of the
        ' level.
        Assert.EndsWith("lvl='" & mCrypto.DB_Crypto(eRubricaLevel.sys) & "'", mMain.GetSQL(db.Anagrafiche.rubrica_sys))
        Assert.EndsWith("AND eol.prot=1", mMain.GetSQL(db.Anagrafiche.evlg))
    End Sub

    <Fact>
    Public Sub LogsWithAConnectionGiveTheDatabaseText()
        TestEnv.Start("en")
        Dim logs As New cLogs(cnMain.ConnectionString)
        logs.Enqueue(13, "", "", "")
        logs.Enqueue(33, "", "", "")
        ' With a working connection IDs 13 and 33 take texts 733 and 845 from the database.
        Assert.Equal(GetTXT(733, cnMain), logs.TryDequeue().Text)
        Assert.Equal(GetTXT(845, cnMain), logs.TryDequeue().Text)
        ' un database che non si apre: l'errore e' ignorato e il testo della tabella manca
        logs = New cLogs("Data Source=" & Path.Combine(TestEnv.Root, "none", "x.mdb"))
        logs.Enqueue(13, "", "", "")
        Dim l = logs.TryDequeue()
        Assert.Equal({"13", ""}, {l.ID.ToString, l.Text})
    End Sub
End Class
