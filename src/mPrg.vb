Module mPrg
    ' Valori del programma (.prg) letti e scritti secondo le righe struct del database pannello.
    ' Posizione (struct, tbl, tblcalc): sb + (ix-1)*offset [+ (ix-1)\8 con offset2 1, + (ix-1) Mod 8 con
    ' offset2 2] + (ixp-1)*offsetrip; un indice 0 non sposta. nb byte (little endian), mb maschera di
    ' un byte (-1: il bit (ix-1) Mod 8, un bit per indice).

    ''' <summary>
    ''' view2 delle righe struct mostrate nella griglia: GRD righe e colonne, LST righe di una lista.
    ''' </summary>
    Class DataExchangeMode
        Public Const GRD As Integer = 2
        Public Const LST As Integer = 3
    End Class
    Public AdvColor As Color = Color.DarkOrange
    ' testi degli interruttori type 2 acceso, per tbl (1, 4, 5, 6, 8, altri); spento in aOff
    Private ReadOnly aOn() As String = {"8", "High", "AND", "min", "NO", Chr(164)}
    Private ReadOnly aOff() As String = {"4", "Low", "OR", "s", "NC", "-"}

    Function PrgPos(ByVal ix As Integer, ByVal ixp As Integer, ByVal rd As Object) As Integer
        PrgPos = rd("sb")
        If ix > 0 Then
            PrgPos += (ix - 1) * rd("offset")
            If rd("offset2") = 1 Then PrgPos += (ix - 1) \ 8
            If rd("offset2") = 2 Then PrgPos += (ix - 1) Mod 8
        End If
        If ixp > 0 Then PrgPos += (ixp - 1) * rd("offsetrip")
    End Function
    Private Function GetNum(ByVal ix As Integer, ByVal ixp As Integer, ByVal rd As Object, ByVal buf As List(Of Byte)) As Long
        Dim p As Integer = PrgPos(ix, ixp, rd), mb As Integer = rd("mb")
        For j As Integer = rd("nb") - 1 To 0 Step -1 : GetNum = GetNum * 256 + buf(p + j) : Next
        If rd("nb") = 1 And mb > 0 And mb < 255 Then GetNum = (GetNum And mb) \ (mb And -mb)
    End Function
    ' Il numero piu' grande del campo: nb byte, o i bit della maschera di un byte
    Function MaxNum(ByVal rd As Object) As Long
        Dim mb As Integer = rd("mb")
        If rd("nb") = 1 And mb > 0 And mb < 255 Then Return mb \ (mb And -mb)
        Return 256 ^ rd("nb") - 1
    End Function
    Private Sub SetNum(ByVal v As Long, ByVal ix As Integer, ByVal ixp As Integer, ByVal rd As Object, ByVal buf As List(Of Byte))
        Dim p As Integer = PrgPos(ix, ixp, rd), mb As Integer = rd("mb")
        If rd("nb") = 1 And mb > 0 And mb < 255 Then
            buf(p) = (buf(p) And Not mb) Or ((v * (mb And -mb)) And mb)
        Else
            For j As Integer = 0 To rd("nb") - 1 : buf(p + j) = v And 255 : v = v >> 8 : Next
        End If
    End Sub
    Function BitMask(ByVal ix As Integer, ByVal rd As Object) As Integer
        BitMask = rd("mb")
        If BitMask = -1 Then BitMask = 1 << ((ix - 1) Mod 8)
    End Function

    ''' <summary>
    ''' Valore del campo rd all'indice ix (riga o voce) del nodo ixp: testo, codice, colore "#RRGGBB",
    ''' testo dell'interruttore o numero. "" per una riga senza byte.
    ''' </summary>
    Function Prg_GetValue(ByVal ix As Integer, ByVal ixp As Integer, ByVal rd As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte)) As String
        If rd("nb") = 0 Then Return ""
        Dim p As Integer = PrgPos(ix, ixp, rd), i As Integer = 5
        If rd("mb") = -1 OrElse rd("type") = 2 Then
            ' un bit per indice (anche le voci della lista di spunta, righe tbl) e' sempre -/¤
            If rd("mb") <> -1 Then i = Array.IndexOf({1, 4, 5, 6, 8}, CInt(rd("tbl")))
            If i < 0 Then i = 5
            Return If((buf(p) And BitMask(ix, rd)) <> 0, aOn(i), aOff(i))
        End If
        Dim tbl As Integer = rd("tbl")
        If rd("type") = 1 Then
            If tbl = 14 Then Return GetColorAsHex2(Color.FromArgb(buf(p), buf(p + 1), buf(p + 2)))
            If Array.IndexOf({1, 2, 3, 5}, tbl) >= 0 Then Return Prg_GetObjTxt(1, tbl, rd("nb"), p, 0, buf)
        End If
        Return GetNum(ix, ixp, rd, buf).ToString
    End Function
    ''' <summary>
    ''' Scrive value come Prg_GetValue lo legge; un interruttore e' acceso con il suo testo o "1".
    ''' </summary>
    Sub Prg_SetValue(ByVal value As Object, ByVal ix As Integer, ByVal ixp As Integer, ByVal rd As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte))
        If rd("nb") = 0 Then Exit Sub
        Dim p As Integer = PrgPos(ix, ixp, rd), s As String = value & ""
        If rd("mb") = -1 OrElse rd("type") = 2 Then
            Dim m As Integer = BitMask(ix, rd)
            buf(p) = If(aOn.Contains(s) Or s = "1", buf(p) Or m, buf(p) And Not m)
        ElseIf rd("type") = 1 And rd("tbl") = 14 Then
            Dim c As Color = GetColor(s)
            buf(p) = c.R : buf(p + 1) = c.G : buf(p + 2) = c.B
        ElseIf rd("type") = 1 And Array.IndexOf({1, 2, 3, 5}, CInt(rd("tbl"))) >= 0 Then
            s = Left(s, rd("nb")).PadRight(rd("nb"))
            For j As Integer = 0 To s.Length - 1 : buf(p + j) = If(AscW(s(j)) > 255, 63, AscW(s(j))) : Next
        Else
            SetNum(Val(s), ix, ixp, rd, buf)
        End If
    End Sub
    ''' <summary>
    ''' Testo mostrato: la scelta di tbl per type 3 e 4, per type 5 il numero con il testo della cella
    ''' type 4 di riferimento (tag).
    ''' </summary>
    Function Prg_GetFormattedValue(ByVal value As Object, ByVal tag As Object, ByVal buf As List(Of Byte), ByVal rd As Object, ByVal cn As Data.OleDb.OleDbConnection) As String
        Select Case rd("type")
            Case 3, 4
                Return GetTblTxt(rd("tbl"), value, cn)
            Case 5
                If tag & "" <> "" Then Return Trim(value & " " & GetTblTxt(GetParameter(tag, "tbl:"), GetParameter(tag, "value:"), cn))
        End Select
        Return value & ""
    End Function
    Private Function GetTblTxt(ByVal tbl As Object, ByVal map As Object, ByVal cn As Data.OleDb.OleDbConnection) As String
        Dim rd = Q("SELECT txt FROM tbl WHERE idp=? AND map=?", cn, Val(tbl), Val(map))
        GetTblTxt = If(rd.Read, rd("txt") & "", map & "")
        rd.Close()
    End Function
    ''' <summary>
    ''' Somma dei campi della formula tblcalc (righe idp=tblcalc), ciascuno per il suo mul.
    ''' </summary>
    Function Prg_GetValueCalc(ByVal ix As Integer, ByVal tblcalc As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte)) As String
        Dim v As Long = 0
        Dim rd = Q("SELECT * FROM tblcalc WHERE idp=?", cn, Val(tblcalc))
        Do While rd.Read : v += GetNum(ix, 0, rd, buf) * rd("mul") : Loop
        rd.Close()
        Return v.ToString
    End Function
    ''' <summary>
    ''' Divide value fra i campi della formula, dal mul piu' grande (es. 90 s: 1 min e 30 s).
    ''' </summary>
    Sub Prg_SetValueCalc(ByVal value As Object, ByVal ix As Integer, ByVal tblcalc As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte))
        Dim v As Long = Val(value)
        Dim rd = Q("SELECT * FROM tblcalc WHERE idp=? ORDER BY mul DESC", cn, Val(tblcalc))
        Do While rd.Read
            SetNum(v \ rd("mul"), ix, 0, rd, buf) : v = v Mod rd("mul")
        Loop
        rd.Close()
    End Sub
    ''' <summary>
    ''' Il valore piu' grande che Prg_SetValueCalc scrive intero: ogni campo al suo massimo, il resto sotto il mul
    ''' del campo sopra (es. minuti e secondi di un byte: 255 * 60 + 59).
    ''' </summary>
    Function Prg_GetMaxValueCalc(ByVal tblcalc As Object, ByVal cn As Data.OleDb.OleDbConnection) As Long
        Dim rd = Q("SELECT * FROM tblcalc WHERE idp=? ORDER BY mul", cn, Val(tblcalc & ""))
        Do While rd.Read : Prg_GetMaxValueCalc = MaxNum(rd) * rd("mul") + Math.Min(Prg_GetMaxValueCalc, rd("mul") - 1) : Loop
        rd.Close()
    End Function
    ''' <summary>
    ''' True (riga o nodo in grigio, elemento non programmato) quando la formula tblcalc2 da' 0.
    ''' </summary>
    Function CheckCalcValue(ByVal ix As Integer, ByVal tblcalc2 As Object, ByVal cn As Data.OleDb.OleDbConnection, ByVal buf As List(Of Byte)) As Boolean
        Return Val(Prg_GetValueCalc(ix, tblcalc2, cn, buf)) = 0
    End Function
    ''' <summary>
    ''' Testo della riga; con ix &gt; 0 l'indice e, se idh ha "obj:XX", il nome dell'oggetto XX nel
    ''' programma (es. "Zona 1 - Porta").
    ''' </summary>
    Function GetItemLabel(ByVal ix As Integer, ByVal rd As Object, ByVal buf As List(Of Byte)) As String
        GetItemLabel = rd("txt") & ""
        If ix = 0 Then Exit Function
        GetItemLabel &= " " & ix
        Dim obj As String = GetParameter(rd("idh"), "obj:")
        If obj <> "" Then obj = mProcedure.Prg_GetObjTxt2(obj, ix, buf, "obj")
        If obj <> "" Then GetItemLabel &= " - " & obj
    End Function
    ''' <summary>
    ''' Come si mostrano i dati del nodo idP: LST o GRD dalle sue righe figlie, 0 senza dati.
    ''' </summary>
    Function GetDataView(ByVal idP As Long, ByVal cn As Data.OleDb.OleDbConnection) As Integer
        Dim rd = Q("SELECT view2 FROM struct WHERE del=0 AND view2>1 AND idp=? ORDER BY view2 DESC", cn, idP)
        If rd.Read Then GetDataView = rd("view2")
        rd.Close()
    End Function
    Function GetColor(ByVal s As String) As Color
        Return ColorTranslator.FromHtml(s)
    End Function
    Function GetColorAsHex2(ByVal c As Color) As String
        Return "#" & c.R.ToString("X2") & c.G.ToString("X2") & c.B.ToString("X2")
    End Function
    ''' <summary>
    ''' Aggiunge a iml, con chiave img, l'immagine sDir\img (ico, png...); un'immagine vuota se manca.
    ''' </summary>
    Sub LoadIcoFileName(ByVal img As String, ByVal sDir As String, ByVal iml As ImageList, ByVal idx As Integer)
        If iml.Images.ContainsKey(img) Then Exit Sub
        Dim f As String = IO.Path.Combine(sDir, img)
        If IO.File.Exists(f) Then
            iml.Images.Add(img, Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(f))))
        Else
            iml.Images.Add(img, New Bitmap(iml.ImageSize.Width, iml.ImageSize.Height))
        End If
    End Sub
End Module
