' Lets the user pick a command from a list, fill in its parameters when it has any, and pass the
' command to myCaller through SetCommand. On load, the list is pruned according to
' myCaller.Prg(0), and each item's text is replaced by text looked up from its first four
' characters. Choosing an item stores its Tag in myCmd. Commands without parameters are sent at
' once. The others show a panel holding a date picker or one or two combo boxes, and OK packs
' those inputs into bytes.
Imports System.Data.OleDb
Public Class fPrgCmd

    ''' <summary>
    ''' Adds entries 1 to maxi from the first pnl_obj row matching the caller's panel and sKey,
    ''' zero-padded to maxi's width; maxi 12 gives "01 - …" through "12 - …". With no row, the combo
    ''' is left empty.
    ''' </summary>
    Private Sub LoadObj(ByVal sKey As String, ByRef cb As ComboBox)
        Dim sTmp As String, i As Integer
        Dim cmd As OleDbCommand
        Dim rd As OleDbDataReader

        cb.Visible = False
        cb.Items.Clear()

        cmd = New OleDbCommand("SELECT * FROM pnl_obj WHERE pnl=" & myCaller.Prg(0).ToString & " AND obj=?", cnMain)
        cmd.Parameters.AddWithValue("?", sKey)
        rd = cmd.ExecuteReader

        rd.Read()

        If rd.HasRows Then
            i = rd.Item("maxi").ToString.Length
            sTmp = StrDup(i, "0")
            For n = 1 To rd.Item("maxi")
                cb.Items.Add(Strings.Right(sTmp & n.ToString, i) & " - " & Prg_GetObjTxt(n, rd.Item("tbl"), rd.Item("nb"), rd.Item("sb"), rd.Item("offset"), myCaller.Prg))
            Next
        End If

        rd.Close()
        cmd.Dispose()

        ' An empty combo keeps SelectedIndex -1, so OK would send 0 for it.
        If cb.Items.Count > 0 Then cb.SelectedIndex = 0
        cb.Visible = True
    End Sub

    ''' <summary>
    ''' Any code not handled here returns before the panel is shown. The later lines read
    ''' lsw.SelectedItems(0), so an item must be selected.
    ''' </summary>
    Private Sub ShowCommand(ByVal code As Integer)


        DT.Visible = False
        cmb.Visible = False
        cmb2.Visible = False

        Select Case code
            Case 15
                DT.Value = Now
                DT.Visible = True

            Case 121
                LoadObj(GetObj(5), cmb)
                LoadObj(GetObj(7), cmb2)

            Case 122
                LoadObj(GetObj(5), cmb)
                LoadObj(GetObj(6), cmb2)

            Case 123
                LoadObj(GetObj(8), cmb)

            Case 153
                LoadObj(GetObj(83), cmb)
            Case Else
                Exit Sub
        End Select
        lbl.Text = lsw.SelectedItems(0).Text
        img.Image = iml.Images(lsw.SelectedItems(0).ImageIndex)

        pnl.Visible = True
    End Sub
    Private myCmd As Integer
    Private Sub fPrgCmd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim n As Integer


        Select Case myCaller.Prg(0)
            Case 0 To 23, 29, 30, 25
                ' Removing from the end keeps the lower indices valid while items go; this case
                ' keeps only item 0.
                For n = lsw.Items.Count - 1 To 1 Step -1
                    lsw.Items.RemoveAt(n)
                Next

            Case 41
                ' Keeps item 0 and item 7.
                For n = lsw.Items.Count - 1 To 1 Step -1
                    If n <> 7 Then lsw.Items.RemoveAt(n)
                Next

            Case Else
                lsw.Items.RemoveAt(7)
        End Select


        Select Case myCmd
            Case 15
                lbl.Text = "0517"

            Case 121
                lbl.Text = "1971"

            Case 122
                lbl.Text = "1972"

            Case 128
                lbl.Text = "2027"

            Case 133
                lbl.Text = "0333"

            Case 153
                lbl.Text = "3128"

        End Select

        GetAllTXT(Me, Nothing, cnMain)
        For n = 0 To lsw.Items.Count - 1
            ' Each item's design text must start with a four-digit number used as the text key.
            lsw.Items.Item(n).Text = GetTXT(CLng(Strings.Left(lsw.Items.Item(n).Text, 4)), cnMain)
        Next

        SetFormLayout(Me, fMain, myCfgDrawing, 0)


        ' The combo box sits where the date picker was, and the panel covers the list while it is
        ' shown.
        cmb.Location = DT.Location
        pnl.Location = lsw.Location

        DT.Visible = False
        cmb.Visible = False
        cmb2.Visible = False
        pnl.Visible = False
        lsw.Focus()

    End Sub

    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        pnl.Visible = False
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim lCmdDt As New List(Of Byte)

        Select Case myCmd
            Case 15
                ' 5 March 2024 14:30 gives bytes 5, 3, 24, 14, 30.
                lCmdDt.Add(DT.Value.Day)
                lCmdDt.Add(DT.Value.Month)
                lCmdDt.Add(DT.Value.Year Mod 100)
                lCmdDt.Add(DT.Value.Hour)
                lCmdDt.Add(DT.Value.Minute)

            Case 121, 122
                ' Adding 1 turns the list index back into the 1-based number n used in LoadObj.
                lCmdDt.Add(cmb.SelectedIndex + 1)
                lCmdDt.Add(cmb2.SelectedIndex + 1)
            Case 123
                lCmdDt.Add(cmb.SelectedIndex + 1)
            Case 153
                lCmdDt.Add(cmb.SelectedIndex + 1)
            Case Else
                Exit Sub
        End Select

        myCaller.SetCommand(myCmd, lCmdDt, lsw.SelectedItems(0).Text)

        Me.Close()

    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click, lsw.ItemActivate
        ' A double click on the list raises ItemActivate, so it runs this once.
        If lsw.SelectedItems.Count = 0 Then Exit Sub

        ' A non-numeric Tag gives 0, which matches no case, so nothing happens.
        myCmd = Val(lsw.SelectedItems(0).Tag)
        Select Case myCmd
            Case 15, 121, 122, 123, 153
                ShowCommand(myCmd)
            Case 128, 129, 133
                myCaller.SetCommand(myCmd, Nothing, lsw.SelectedItems(0).Text)
                ' closed after the list's own mouse handling, which still reads it
                BeginInvoke(New MethodInvoker(AddressOf Close))
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Must be set before the form loads, because Load reads Prg from it.
    ''' </summary>
    Public myCaller As cComm2

    ''' <summary>
    ''' Switching to another window closes the dialog without sending anything.
    ''' </summary>
    Private Sub fPrgCmd_Deactivate(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
