Imports System.IO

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

    Function Prg_GetObjTxt2(ByVal obj As String, ByVal ix As Integer, ByVal prg As Object, ByVal sField As String) As String
        Throw New NotImplementedException("Program editor: menu trees, object panels and radio boxes")
    End Function
End Module
