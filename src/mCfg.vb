''' <summary>
''' Reads and writes settings kept as 'key:value' tags in text files in the cfg subfolder of the
''' system directory, with general settings in one file and the language in another. Each Get_
''' routine reads the whole file, pulls each tag through GetParameter and falls back to a fixed
''' default when the tag or the file is absent. Each Set_ routine rewrites the file through
''' WriteCfg, replacing only the tags it names. The module also holds the shared operator and
''' configuration structures, writes the encoded login file and applies colours, icon and window
''' state to a form.
''' </summary>
Module mCfg
    ' Configurazioni: tag 'chiave:valore' in system/cfg (01.txt generale, lang.txt lingua)

    Public Structure tOper
        Dim UID As String
        Dim PWD As String
        Dim ID As Long
        Dim LVL As Integer
        Dim IMG As String
    End Structure
    Public Structure tCfgGeneral
        Dim icon_size As Integer
        Dim mdi As Integer
    End Structure
    Public Structure tCfgComm
        Dim COM As Integer
    End Structure
    Public Structure tCfgDrawing
        Dim Font As Font
        Dim FontBold As Font
        Dim HdrFont As Font
        Dim NoteFont As Font
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim NoteBackColor As Color
        Dim NoteForeColor As Color
    End Structure
    Public Structure tCfgLayout
        ' stato delle finestre figlie MDI (FormWindowState)
        Dim ChildState As Integer
    End Structure
    Public Structure tCfgPrg
        Dim cdir_all As Integer
        Dim cdir_fd As Integer
        Dim cdir_p1 As Integer
        Dim cdir_p2 As Integer
        Dim cdir_p3 As Integer
        Dim cdir_p4 As Integer
        Dim prg_adv As Integer
    End Structure
    Enum tChild
        Idx_Ch0_fPrgStart = 0
    End Enum

    Public myOper As tOper
    Public myCfgGeneral As tCfgGeneral
    Public myCfgDrawing As tCfgDrawing
    Public myCfglayout As tCfgLayout
    Public myCfgPrg As tCfgPrg

    Private Function CfgFile(ByVal sDirSys As String, Optional ByVal sName As String = "01.txt") As String
        Return Path.Combine(Path.Combine(sDirSys, "cfg"), sName)
    End Function
    Private Function ReadCfg(ByVal sFile As String) As String
        If File.Exists(sFile) Then Return File.ReadAllText(sFile) Else Return ""
    End Function
    ' valore intero di un tag, o il default se manca
    Private Function CfgVal(ByVal s As String, ByVal key As String, ByVal def As Integer) As Integer
        Dim v As String = GetParameter(s, key)
        ' A tag with an empty value gets the default, but a tag with non-numeric text gets 0 from
        ' Val, e.g. "mdi:x" yields 0 rather than 1.
        If v = "" Then Return def Else Return Val(v)
    End Function
    ' riscrive i tag dati nel file, una riga per tag
    Private Sub WriteCfg(ByVal sFile As String, ByVal ParamArray kv() As Object)
        ' A missing file gives an empty list. Blank lines are dropped by the split, so they are
        ' gone once the file is rewritten.
        Dim lines As New List(Of String)(ReadCfg(sFile).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
        ' kv must hold keys and values in turn, e.g. ("com:", 3) writes the line com:3.
        For i As Integer = 0 To kv.Length - 1 Step 2
            Dim key As String = kv(i)
            ' Every line starting with the key, ignoring case, is removed before the new line is
            ' appended. Duplicates therefore collapse into one line, and each rewritten tag moves
            ' to the end of the file.
            lines.RemoveAll(Function(l) l.StartsWith(key, StringComparison.OrdinalIgnoreCase))
            lines.Add(kv(i) & kv(i + 1))
        Next
        File.WriteAllLines(sFile, lines)
    End Sub

    Sub Get_CfgGeneral(ByVal sDirSys As String, ByRef cfg As tCfgGeneral, ByVal sCpy As String)
        Dim s As String = ReadCfg(CfgFile(sDirSys))
        cfg.icon_size = CfgVal(s, "icon_size:", 32)
        cfg.mdi = CfgVal(s, "mdi:", 1)
    End Sub
    Sub Set_CfgGeneral(ByVal sDirSys As String, ByVal cfg As tCfgGeneral)
        WriteCfg(CfgFile(sDirSys), "icon_size:", cfg.icon_size, "mdi:", cfg.mdi)
    End Sub
    Function Get_CfgLanguage(ByVal sDirSys As String, ByVal sCpy As String) As String
        ' When lang.txt or its lng: tag is missing, the result falls back to LingueSW.ITA.
        Get_CfgLanguage = GetParameter(ReadCfg(CfgFile(sDirSys, "lang.txt")), "lng:")
        If Get_CfgLanguage = "" Then Get_CfgLanguage = LingueSW.ITA
    End Function
    Sub Set_CfgLanguage(ByVal sDirSys As String, ByVal sLng As String)
        WriteCfg(CfgFile(sDirSys, "lang.txt"), "lng:", sLng)
    End Sub
    Sub Get_CfgLayout(ByVal sDirSys As String, ByRef cfg As tCfgLayout, ByVal sCpy As String)
        cfg.ChildState = CfgVal(ReadCfg(CfgFile(sDirSys)), "layout:", FormWindowState.Normal)
    End Sub
    Sub Get_CfgComm(ByVal sDirSys As String, ByRef cfg As tCfgComm)
        cfg.COM = CfgVal(ReadCfg(CfgFile(sDirSys)), "com:", 0)
    End Sub
    Sub Set_CfgComm(ByVal sDirSys As String, ByVal cfg As tCfgComm)
        WriteCfg(CfgFile(sDirSys), "com:", cfg.COM)
    End Sub
    Sub Get_CfgPrg(ByVal sDirSys As String, ByRef cfg As tCfgPrg, ByVal sCpy As String)
        Dim s As String = ReadCfg(CfgFile(sDirSys))
        cfg.cdir_all = CfgVal(s, "cdir_all:", 0)
        cfg.cdir_fd = CfgVal(s, "cdir_fd:", 1)
        cfg.cdir_p1 = CfgVal(s, "cdir_p1:", 1)
        cfg.cdir_p2 = CfgVal(s, "cdir_p2:", 1)
        cfg.cdir_p3 = CfgVal(s, "cdir_p3:", 1)
        cfg.cdir_p4 = CfgVal(s, "cdir_p4:", 1)
        cfg.prg_adv = CfgVal(s, "prg_adv:", 0)
    End Sub
    Sub Set_CfgPrg(ByVal sDirSys As String, ByVal cfg As tCfgPrg)
        WriteCfg(CfgFile(sDirSys), "cdir_all:", cfg.cdir_all, "cdir_fd:", cfg.cdir_fd, "cdir_p1:", cfg.cdir_p1,
                 "cdir_p2:", cfg.cdir_p2, "cdir_p3:", cfg.cdir_p3, "cdir_p4:", cfg.cdir_p4, "prg_adv:", cfg.prg_adv)
    End Sub

    ''' <summary>
    ''' Keeps the credentials that passed, encoded, in the _lgn file beside the program.
    ''' </summary>
    Sub SetLogin(ByVal op As tOper, ByVal sDirExe As String)
        ' User name and password are joined with "|" and passed through DB_Crypto. Each call
        ' replaces the whole file.
        File.WriteAllText(Path.Combine(sDirExe, "_lgn"), mCrypto.DB_Crypto(op.UID & "|" & op.PWD))
    End Sub

    ''' <summary>
    ''' Colours and font of the drawing configuration, the main window's icon; MDI children
    ''' (idx &gt; 0) take the kept window state.
    ''' </summary>
    Sub SetFormLayout(ByVal f As Form, ByVal fParent As Form, ByVal drw As tCfgDrawing, ByVal idx As Integer)
        f.BackColor = drw.BackColor : f.ForeColor = drw.ForeColor
        ' The icon is copied only when a parent is given and it is a different form.
        If Not IsNothing(fParent) AndAlso Not fParent Is f Then f.Icon = fParent.Icon
        ' The main window (idx 0) keeps its own state, and the stored integer is applied as a
        ' FormWindowState.
        If idx > 0 And f.IsMdiChild Then f.WindowState = myCfglayout.ChildState
    End Sub
End Module
