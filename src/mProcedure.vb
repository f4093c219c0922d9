Module mProcedure

    ''' <summary>
    ''' Size as the shell shows it, in KB rounded up.
    ''' </summary>
    Function GetFileSize(ByVal sPath As String) As String
        Return Math.Ceiling(New FileInfo(sPath).Length / 1024).ToString("#,0") & " KB"
    End Function
    ''' <summary>
    ''' A free name in sDir for sName, as the shell names a copy: "a.prg", "a - Copia.prg",
    ''' "a - Copia (2).prg"... so that no file is overwritten.
    ''' </summary>
    Function GetFirstFileName(ByVal sDir As String, ByVal sName As String) As String
        Dim s As String = Path.Combine(sDir, sName)
        If Not File.Exists(s) Then Return s
        Dim sBase As String = Path.Combine(sDir, Path.GetFileNameWithoutExtension(sName)) & " - Copia"
        Dim sExt As String = Path.GetExtension(sName)
        s = sBase & sExt
        Dim n As Integer = 1
        Do While File.Exists(s)
            n += 1 : s = sBase & " (" & n & ")" & sExt
        Loop
        Return s
    End Function

    ''' <summary>
    ''' Nome dell'oggetto ix della famiglia obj: la riga pnl_obj della centrale prg(0) il cui campo
    ''' sField vale obj; "" senza riga.
    ''' </summary>
    Function Prg_GetObjTxt2(ByVal obj As String, ByVal ix As Integer, ByVal prg As Object, ByVal sField As String) As String
        Dim rd As Data.OleDb.OleDbDataReader = Q("SELECT * FROM pnl_obj WHERE pnl=? AND " & sField & "=?", cnMain, CInt(prg(0)), obj)
        Prg_GetObjTxt2 = ""
        If rd.Read Then Prg_GetObjTxt2 = Prg_GetObjTxt(ix, rd("tbl"), rd("nb"), rd("sb"), rd("offset"), prg)
        rd.Close()
    End Function
End Module
