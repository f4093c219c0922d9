Public Class fCfgLng
    ' Scelta della lingua al primo avvio: salvata in cfg/lang.txt e in myCfg.SoftwareLanguage

    Private Sub fCfgLng_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' I testi vengono dal modello: il database principale non ha ancora la tabella txt piena
        Dim cn As Data.OleDb.OleDbConnection = Nothing
        mEnvironment.OpenConnection(IO.Path.Combine(myCfg.DirSys, mMain.cDB_Sys), cn)
        For Each c As Control In Controls
            If c.Text Like "####*" Then c.Text = GetTxtSys(Val(c.Text), cn, c.Text.Substring(4).Trim)
        Next
        Me.Text = GetTxtSys(Val(Me.Text), cn, Me.Text.Substring(4).Trim)
        ' voci "codice - nome" (testi 9004, 9005)
        cmb.Items.Add(LingueSW.ITA & " - " & GetTxtSys(9004, cn, "").Split("/")(0).Trim)
        cmb.Items.Add(LingueSW.ENG & " - " & GetTxtSys(9005, cn, "").Split("/")(0).Trim)
        mEnvironment.EraseConnection(cn, False)
        cmb.SelectedIndex = If(myCfg.SoftwareLanguage = LingueSW.ENG, 1, 0)
    End Sub
    ' testo in tutte le lingue, per chi non ha ancora scelto
    Private Function GetTxtSys(ByVal id As Long, ByVal cn As Data.OleDb.OleDbConnection, ByVal def As String) As String
        If IsNothing(cn) Then Return def
        Dim rd As Data.OleDb.OleDbDataReader = Q("SELECT it, en FROM txtsys WHERE id=?", cn, id)
        If rd.Read Then def = rd("it") & " / " & rd("en")
        rd.Close()
        Return def
    End Function

    Private Sub fCfgLng_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        myCfg.SoftwareLanguage = Strings.Left(cmb.SelectedItem, 2)
        mCfg.Set_CfgLanguage(myCfg.DirSys, myCfg.SoftwareLanguage)
    End Sub
End Class
