Public Class fPrgEdit
    ' Modifica di un valore di fPrg (EditData): myData e' il tag della cella, myObjData quello della
    ' cella type 4 che da' l'unita' a un type 5. Con OK il valore torna in txtCaller.Tag e il testo da
    ' mostrare in txtCaller.Text, che fa scrivere il valore nel programma.
    Public myData As Object
    Public myObjData As Object
    Public myCN As Data.OleDb.OleDbConnection
    Public txtCaller As Object
    Public myTitle As String
    Public myPrgFile As String
    Public myBuf As List(Of Byte)
    Private aMap As New List(Of Integer)

    Private Function GetRow() As Data.OleDb.OleDbDataReader
        GetRow = Q("SELECT * FROM struct WHERE id=?", myCN, Val(GetParameter(myData, "id:"))) : GetRow.Read()
    End Function

    Private Sub fPrgEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        Text = myTitle
        Dim v As String = GetParameter(myData, "value:")
        Dim tbl As Integer = Val(GetParameter(myData, "tbl:"))
        Dim rd = GetRow()
        ' scelta (type 3 e 4), testo o codice (type 1 con tbl 2 o 1/3/5), numero negli altri casi
        If rd("type") = 3 Or rd("type") = 4 Then
            Dim r As Data.OleDb.OleDbDataReader = Q("SELECT map, txt FROM tbl WHERE idp=? ORDER BY map", myCN, tbl)
            Do While r.Read
                aMap.Add(r("map")) : cmb.Items.Add(r("txt") & "")
            Loop
            r.Close()
            cmb.SelectedIndex = aMap.IndexOf(Val(v))
            cmb.Visible = True : ActiveControl = cmb
        ElseIf rd("type") = 1 And rd("nb") > 0 And (tbl = 1 Or tbl = 2 Or tbl = 3 Or tbl = 5) Then
            txt.MaxLength = rd("nb")
            If tbl <> 2 Then txt.PasswordChar = "*"c
            txt.Text = v
            txt.Visible = True : ActiveControl = txt
        Else
            ' campo di nb byte (di un byte, entro la maschera); per un valore calcolato il piu' grande che la formula tiene
            num.Maximum = If(rd("nb") = 0, Prg_GetMaxValueCalc(rd("tblcalc"), myCN), MaxNum(rd))
            num.Value = Math.Min(Val(v), num.Maximum)
            num.Visible = True : ActiveControl = num
        End If
        lblUnit.Text = Prg_GetFormattedValue("", myObjData, myBuf, rd, myCN)
        rd.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim v As String = num.Value.ToString
        If cmb.Visible Then v = aMap(cmb.SelectedIndex).ToString
        If txt.Visible Then v = txt.Text
        Dim rd = GetRow()
        txtCaller.Tag = v
        txtCaller.Text = ""
        txtCaller.Text = Prg_GetFormattedValue(v, myObjData, myBuf, rd, myCN)
        rd.Close()
        Close()
    End Sub

    ' la tastiera torna al programma (l'editor non ha proprietario; senza window manager nessuno la ridà)
    Private Sub fPrgEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        txtCaller.TopLevelControl.Activate()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
