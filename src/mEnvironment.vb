Module mEnvironment

    Public Structure tCfg
        Dim DirExe As String
        Dim DirSys As String
        Dim DirCfg As String
        Dim DirData As String
        Dim DirDataPanel As String
        Dim DirImg As String
        Dim DirImgSmall As String
        Dim PathDbMain As String
        Dim PathDbSys As String
        Dim SoftwareName As String
        Dim SoftwareLanguage As String
        ' < 0 solo per una build demo
        Dim SoftwareVersionID As Integer
        Dim TestMode As Boolean
    End Structure

    Public myCfg As tCfg
    Public myCpy As String = ""
    Public cnMain As Data.OleDb.OleDbConnection

#Region " -------------------------- Cartelle e file"
    ''' <summary>
    ''' A required folder that is missing throws: the caller shows the message and stops.
    ''' </summary>
    Sub CheckSystemDir(ByVal cpy As String, ByVal sDir As String, ByVal style As styl.FolderStyle)
        If style = styl.FolderStyle.Required And Not Directory.Exists(sDir) Then Throw New Exception("Missing folder: " & sDir & vbCrLf)
    End Sub
    Sub CheckSystemFile(ByVal cpy As String, ByVal sFile As String, ByVal style As styl.FolderStyle)
        If style = styl.FolderStyle.Required And Not File.Exists(sFile) Then Throw New Exception("Missing file: " & sFile & vbCrLf)
    End Sub
    Function GetDirExe() As String
        Return Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
    End Function
    Function GetCommandLine() As String
        Return Environment.CommandLine
    End Function
#End Region

#Region " -------------------------- Connessioni"
    ''' <summary>
    ''' Opens sPath with the Jet provider; on failure shows the message and leaves cn Nothing.
    ''' </summary>
    Sub OpenConnection(ByVal sPath As String, ByRef cn As Data.OleDb.OleDbConnection)
        Try
            If Not IsNothing(cn) Then EraseConnection(cn, False)
            cn = New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sPath & ";")
            cn.Open()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, myCfg.SoftwareName) : cn = Nothing
        End Try
    End Sub
    Sub EraseConnection(ByRef cn As Data.OleDb.OleDbConnection, ByVal bMsg As Boolean)
        Try
            If Not IsNothing(cn) Then cn.Close() : cn.Dispose()
        Catch ex As Exception
            If bMsg Then MsgBox(ex.Message, MsgBoxStyle.Information, myCfg.SoftwareName)
        End Try
        cn = Nothing
    End Sub
    ''' <summary>
    ''' First row's field as text; "" when there is no row or the value is Null. args bind the
    ''' '?' parameters in order.
    ''' </summary>
    Function GetFieldValue(ByVal sSQL As String, ByVal sField As String, ByVal cn As Data.OleDb.OleDbConnection, ByVal ParamArray args() As Object) As String
        GetFieldValue = ""
        Dim rd As Data.OleDb.OleDbDataReader = Q(sSQL, cn, args)
        If rd.Read Then If Not IsDBNull(rd(sField)) Then GetFieldValue = rd(sField).ToString
        rd.Close()
    End Function
    ' comando, lettore ed esecuzione con i parametri '?' in ordine
    Function Cmd(ByVal sql As String, ByVal cn As Data.OleDb.OleDbConnection, ByVal p() As Object) As Data.OleDb.OleDbCommand
        Cmd = New Data.OleDb.OleDbCommand(sql, cn)
        For Each v In p : Cmd.Parameters.AddWithValue("?", v) : Next
    End Function
    Function Q(ByVal sql As String, ByVal cn As Data.OleDb.OleDbConnection, ByVal ParamArray p() As Object) As Data.OleDb.OleDbDataReader
        Return Cmd(sql, cn, p).ExecuteReader
    End Function
    Sub X(ByVal sql As String, ByVal cn As Data.OleDb.OleDbConnection, ByVal ParamArray p() As Object)
        Cmd(sql, cn, p).ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Text of id in the current language (table txt); "" when missing or without an open connection.
    ''' </summary>
    Function GetTXT(ByVal id As Long, ByVal cn As Data.OleDb.OleDbConnection) As String
        If IsNothing(cn) OrElse cn.State <> ConnectionState.Open Then Return ""
        Return GetFieldValue("SELECT txt FROM txt WHERE id=?", "txt", cn, id)
    End Function
    ''' <summary>
    ''' Object code of an object id (obj.id), and the reverse.
    ''' </summary>
    Function GetObj(ByVal id As Long) As String
        Return GetFieldValue("SELECT obj FROM obj WHERE id=?", "obj", cnMain, id)
    End Function
    Function GetObjID(ByVal obj As String) As Long
        Return Val(GetFieldValue("SELECT id FROM obj WHERE obj=?", "id", cnMain, obj))
    End Function
#End Region

#Region " -------------------------- Parametri 'chiave:valore'"
    ''' <summary>
    ''' Splits s on sep ("" means "|").
    ''' </summary>
    Sub GetKeyWords(ByVal s As String, ByRef keys() As String, ByVal sep As String)
        If sep = "" Then sep = "|"
        keys = Split(s & "", sep)
    End Sub
    ''' <summary>
    ''' Value of a 'key:value' tag. Tags written by SetParameter end with a tab; in a text with no
    ''' tab (command line, configuration lines) a value also ends at a blank.
    ''' </summary>
    Function GetParameter(ByVal s As Object, ByVal key As String) As String
        Dim t As String = s & ""
        Dim p As Integer = FindKey(t, key)
        If p < 0 Then Return ""
        Dim v As String = t.Substring(p + key.Length)
        Dim ends() As Char = If(t.Contains(vbTab), {vbTab(0), vbCr(0), vbLf(0)}, {vbTab(0), vbCr(0), vbLf(0), " "c})
        Dim e As Integer = v.IndexOfAny(ends)
        If e >= 0 Then v = v.Substring(0, e)
        Return v
    End Function
    Sub SetParameter(ByRef s As Object, ByVal key As String, ByVal value As Object)
        Dim t As String = s & ""
        Dim p As Integer = FindKey(t, key)
        If p >= 0 Then
            Dim e As Integer = t.IndexOf(vbTab, p)
            t = t.Remove(p, If(e < 0, t.Length, e + 1) - p)
        End If
        s = t & key & value & vbTab
    End Sub
    ' posizione della chiave all'inizio o dopo un separatore
    Private Function FindKey(ByVal t As String, ByVal key As String) As Integer
        Dim p As Integer = t.IndexOf(key, StringComparison.OrdinalIgnoreCase)
        Do While p > 0
            If " " & vbTab & vbCr & vbLf Like "*" & t(p - 1) & "*" Then Exit Do
            p = t.IndexOf(key, p + 1, StringComparison.OrdinalIgnoreCase)
        Loop
        Return p
    End Function
#End Region

#Region " -------------------------- Software"
    Function GetSoftwareName(ByVal cpy As String) As String
        Return "DrataRex"
    End Function
    Function GetSoftwareRelease(ByVal cpy As String, ByVal sFmt As String) As String
        Return Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString(3)
    End Function
    ''' <summary>
    ''' A demo build (SoftwareVersionID &lt; 0) may not connect to a panel.
    ''' </summary>
    Function CheckDemoVersion(ByVal cfg As tCfg) As Boolean
        If cfg.SoftwareVersionID >= 0 Then Return False
        MsgBox(GetTXT(9010, cnMain), MsgBoxStyle.Information, cfg.SoftwareName)
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Nome dell'oggetto ix nel programma: nb caratteri (Latin-1, 0 come spazio) da sb + (ix-1)*offset,
    ''' senza spazi ai lati.
    ''' </summary>
    Function Prg_GetObjTxt(ByVal ix As Integer, ByVal tbl As Object, ByVal nb As Object, ByVal sb As Object, ByVal offset As Object, ByVal prg As Object) As String
        Dim s As String = "", p As Integer = sb + (ix - 1) * offset
        For j As Integer = 0 To nb - 1 : s &= If(prg(p + j) = 0, " ", ChrW(prg(p + j))) : Next
        Return s.Trim
    End Function
End Module
