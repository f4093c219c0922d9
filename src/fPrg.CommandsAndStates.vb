' Turns clicks on the state list views, the toolbar buttons and the menu into numbered commands
' queued through myComm.SetCommand. It also redraws the four list views and the radio-box panels
' in flp from myComm.Stato. Commands are queued only while myComm.IsRunning, and the state redraws
' move themselves onto the UI thread with Invoke, so they can be called from other threads.
' ResetStato clears every view and the state list, RefreshStato redraws all items, and
' RefreshStatoChanged redraws only the keys queued in vIT and then empties it. WriteBlockPrg
' merges a masked block, described by a six-byte header, into a byte buffer.
Imports System.IO
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The button's name carries the whole request as
    ''' &lt;prefix&gt;&lt;digit&gt;|&lt;group&gt;|&lt;start&gt;. The last prefix digit picks lsw1 to
    ''' lsw4, and any other digit falls back to lsw1. GetObjID turns the group name into an id, and
    ''' the number after the second bar becomes the command code passed to SetCommand. Names without
    ''' two bars do nothing.
    ''' </summary>
    Private Sub aCMD_Click(sender As System.Object, e As System.EventArgs)
        Dim P As Integer
        Dim P2 As Integer
        Dim CMD As String
        Dim ObjI As Integer
        Dim GrpStart As Integer
        Dim lsw As ListView
        Dim OrPosition As Boolean
        Dim Pos As List(Of Byte)

        If Not myComm.IsRunning Then Exit Sub
        P = InStr(sender.name, "|", CompareMethod.Text)
        If P <= 0 Then Exit Sub
        CMD = Mid(sender.name, P + Len("|"))
        P2 = InStr(CMD, "|", CompareMethod.Text)
        If P2 <= 0 Then Exit Sub
        Dim mGrp As String = Strings.Left(CMD, P2 - 1)
        ObjI = GetObjID(mGrp)
        GrpStart = Val(Mid(CMD, P2 + Len("|")))
        CMD = Strings.Left(sender.name, P - 1)
        Select Case Val(Strings.Right(CMD, 1))
            Case 2
                lsw = lsw2
            Case 3
                lsw = lsw3
            Case 4
                lsw = lsw4
            Case Else
                lsw = lsw1
        End Select
        ' Only items of the clicked group whose ImageIndex is not 0 may stay selected. The rest
        ' are deselected so they never reach the payload, and an empty selection sends nothing.
        For P = 0 To lsw.Items.Count - 1
            If Not (lsw.Items(P).Group Is lsw.Groups(mGrp) And lsw.Items(P).ImageIndex <> 0) Then
                lsw.Items(P).Selected = False
            End If
        Next
        If lsw.SelectedItems.Count = 0 Then Exit Sub
        OrPosition = False
        ' Ids 5, 9, 16, 17, 24 and 55 always send item numbers. Id 2 does so only when the start
        ' is 9; otherwise it falls into the bitmask branch below.
        Select Case ObjI
            Case 2
                OrPosition = GrpStart = 9
            Case 5, 9, 16, 17, 24, 55
                OrPosition = True
        End Select
        Pos = New List(Of Byte)
        If OrPosition Then
            Select Case ObjI
                Case 16, 55 'TT  (un oggetto per gruppo)
                    ' One command per click with an empty payload, whatever is selected.
                    myComm.SetCommand(GrpStart, Pos, sender.text)

                Case 2      'SC
                    For Each lsitm As Object In lsw.SelectedItems
                        If lsitm.imageindex <> 0 Then
                            Pos.Clear()
                            ' One command per item: a 1, then the item number as two bytes, high
                            ' byte first, so item 300 gives 1, 1, 44.
                            Pos.Add(1)
                            Pos.Add(Val(Mid(lsitm.name, mGrp.Length + 1)) \ 256)
                            Pos.Add(Val(Mid(lsitm.name, mGrp.Length + 1)) Mod 256)
                            myComm.SetCommand(GrpStart, Pos, sender.text)
                        End If
                    Next
                Case 5, 9, 17, 24   'Tutti gli altri ordinati per stato
                    For Each lsitm As Object In lsw.SelectedItems
                        If lsitm.imageindex <> 0 Then
                            Pos.Clear()
                            ' The item number is the item name after the group name, sent as a
                            ' single byte, with one command per item.
                            Pos.Add(Val(Mid(lsitm.name, mGrp.Length + 1)))
                            myComm.SetCommand(GrpStart, Pos, sender.text)
                        End If
                    Next
            End Select
        Else
            Dim RelPos() As String = Nothing
            ' The first keyword of the group's Tag gives MaxV, which sizes the bitmask.
            GetKeyWords(CStr(lsw.Groups(mGrp).Tag), RelPos, "")
            Dim MaxV As Integer = Val(RelPos(0))
            Select Case ObjI
                Case 3      'ls Ordinato per Bit
                    ' The mask has MaxV \ 8 + 1 bytes, plus one more when MaxV is not a multiple
                    ' of 8, and bits start at byte 1, so byte 0 stays 0. With MaxV 10 the list has
                    ' 3 bytes, and item 10 (P = 9) sets value 2 in byte 2.
                    For P = 0 To (MaxV \ 8)
                        Pos.Add(0)
                    Next
                    If MaxV Mod 8 <> 0 Then Pos.Add(0)
                    For Each lsitm As Object In lsw.SelectedItems
                        If lsitm.imageindex <> 0 Then
                            P = Val(Mid(lsitm.name, mGrp.Length + 1)) - 1
                            Pos(P \ 8 + 1) = (Pos(P \ 8 + 1) Or 2 ^ (P Mod 8))
                        End If
                    Next
                Case 15
                    'pr ordinato per Bit
                    ' The size comes from pnl_obj for the panel in Prg(0). Quotes are doubled
                    ' inside the SQL literal.
                    MaxV = CInt(GetFieldValue("SELECT maxi FROM pnl_obj WHERE obj='" & Replace(GetObj(3), "'", "''") & "' AND pnl=" & myComm.Prg(0).ToString, "maxi", cnMain))
                    ' Same sizing as id 3, but with bits counted from byte 0: with MaxV 10 the
                    ' list has 3 bytes, and item 10 sets value 2 in byte 1.
                    For P = 0 To (MaxV \ 8)
                        Pos.Add(0)
                    Next
                    If MaxV Mod 8 <> 0 Then Pos.Add(0)
                    For Each lsitm As Object In lsw.SelectedItems
                        If lsitm.imageindex <> 0 Then
                            P = Val(Mid(lsitm.name, mGrp.Length + 1)) - 1
                            ' Each item sets its bit in byte P \ 8, as in the byte order below.
                            Pos(P \ 8) = (Pos(P \ 8) Or 2 ^ (P Mod 8))
                        End If
                    Next

                Case Else      'fs    Ordinato per Byte
                    ' Gives one byte per started group of 8 bits, so MaxV 10 gives 2 bytes and
                    ' MaxV 16 also gives 2. Item 10 (P = 9) sets value 2 in byte 1.
                    For P = 0 To (MaxV \ 8) - 1
                        Pos.Add(0)
                    Next
                    If MaxV Mod 8 <> 0 Then Pos.Add(0)
                    For Each lsitm As Object In lsw.SelectedItems
                        If lsitm.imageindex <> 0 Then
                            P = Val(Mid(lsitm.name, mGrp.Length + 1)) - 1
                            Pos(P \ 8) = (Pos(P \ 8) Or 2 ^ (P Mod 8))
                        End If
                    Next
            End Select
            ' All selected items of the bitmask ids go out together in this single command.
            myComm.SetCommand(GrpStart, Pos, sender.text)
        End If

    End Sub

    ''' <summary>
    ''' Each button or menu item maps by name to a fixed command code, and its visible text goes
    ''' along as the command's description.
    ''' </summary>
    Private Sub SendCommand(sender As System.Object, e As System.EventArgs) Handles btnUpload.Click, btnDownload.Click, btnMem.Click, btnMemStop.Click, btnUploadStop.Click, btnDownloadStop.Click, mnuSend.Click, mnuSendNoCode.Click, mnuRec.Click, mnuMem.Click, mnuMemStop.Click, mnuSendStop.Click, mnuRecStop.Click
        If Not myComm.IsRunning Then Exit Sub
        Select Case sender.name
            Case btnMem.Name, mnuMem.Name                'trasne stato prg memoria
                myComm.SetCommand(16, Nothing, sender.text)
            Case btnMemStop.Name, mnuMemStop.Name
                myComm.SetCommand(37, Nothing, sender.text)
            Case btnUpload.Name, mnuSendNoCode.Name, mnuSend.Name        'invio prg
                ' Sending needs confirmation, and DefaultButton2 makes Cancel the default.
                ' Cancelling leaves both the file and the queue untouched.
                If MsgBox(GetTXT(1782, cnMain),
                          MsgBoxStyle.Information Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2,
                          myCfg.SoftwareName) = MsgBoxResult.Cancel Then Exit Sub
                ' The program bytes are saved to myPrgFile before the send is queued. mnuSend uses
                ' code 11, while btnUpload and mnuSendNoCode use 17.
                File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
                If sender.name = mnuSend.Name Then
                    myComm.SetCommand(11, Nothing, sender.text)
                Else
                    myComm.SetCommand(17, Nothing, sender.text)
                End If
            Case btnUploadStop.Name, mnuSendStop.Name
                myComm.SetCommand(35, Nothing, sender.text)
            Case btnDownload.Name, mnuRec.Name
                myComm.SetCommand(10, Nothing, sender.text)
            Case btnDownloadStop.Name, mnuRecStop.Name
                myComm.SetCommand(36, Nothing, sender.text)
            Case Else
                Exit Sub
        End Select

    End Sub

    Private Sub ResetStato()
        ' When called from another thread, it re-enters itself on the UI thread and the calling
        ' copy returns at once.
        If InvokeRequired Then Invoke(New MethodInvoker(AddressOf ResetStato)) : Return
        Dim lsw As ListView
        For iPan As Integer = 1 To 4
            Select Case iPan
                Case 1 : lsw = lsw1
                Case 2 : lsw = lsw2
                Case 3 : lsw = lsw3
                Case 4 : lsw = lsw4
            End Select
            lsw.BeginUpdate()
            For Each ai As ListViewItem In lsw.Items
                ai.ImageIndex = 0
                ai.ForeColor = lsw.ForeColor
                ai.BackColor = lsw.BackColor
                ' A non-empty Tag holds the text to put back. It is cleared once restored, so a
                ' second reset leaves the text alone.
                If ai.Tag <> "" Then
                    ai.Text = CType(ai.Tag, String) : ai.Tag = ""
                End If
                ' Every item must have SubItems(1); the status column is set to the not-connected
                ' text.
                ai.SubItems(1).Text = sNotConnected
            Next
            lsw.EndUpdate()
        Next
        ResetStatoRadio()
        ' The shared state list is emptied last, and this is skipped when myComm has none.
        If Not IsNothing(myComm.Stato) Then myComm.Stato.Clear()
    End Sub

    Private Sub RefreshStato()
        Dim lsw As ListView
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshStato))
            Exit Sub
        End If
        For iPan As Integer = 1 To 4
            Select Case iPan
                Case 1 : lsw = lsw1
                Case 2 : lsw = lsw2
                Case 3 : lsw = lsw3
                Case 4 : lsw = lsw4
            End Select
            lsw.BeginUpdate()
            ' An error from one item is swallowed, so the remaining items and the radio boxes are
            ' still redrawn.
            For Each ai As Object In lsw.Items
                Try
                    RefreshItem(ai, lsw.SmallImageList, myComm.Stato, myComm.Prg(0), cnMain)
                Catch

                End Try
            Next
            lsw.EndUpdate()
        Next
        RefreshStatoRadio()
    End Sub
    Private Sub RefreshStatoChanged()
        Dim lObjStr As String
        Dim lObjStr2 As String
        Dim lObjStr3 As String
        Dim lsw As ListView

        ' vIT holds keys of changed state entries and is checked before the thread switch. It is
        ' cleared at the end, so each key is handled in one call only.
        If IsNothing(vIT) Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshStatoChanged))
            Exit Sub
        End If
        For iPan As Integer = 1 To 4
            Select Case iPan
                Case 1 : lsw = lsw1
                Case 2 : lsw = lsw2
                Case 3 : lsw = lsw3
                Case 4 : lsw = lsw4
            End Select
            For c As Integer = 0 To vIT.Count - 1
                ' --- Cerca Ac_xx
                lObjStr = GetObj(66) 'FAC
                lObjStr2 = GetObj(6601) 'Ac_
                ' A key that starts with the GetObj(66) text and is longer than the GetObj(6601)
                ' text names a radio box. The digits from the fifth character on give its number,
                ' so the panel <prefix>|<number> in flp is redrawn. A missing panel throws inside
                ' the call and is ignored. This check sits inside the list-view loop, so it runs
                ' once per view.
                If vIT(c).StartsWith(lObjStr) And vIT(c).Length > lObjStr2.Length Then
                    Dim lObjStr4 As String = Strings.Left(vIT(c), 4)
                    lObjStr3 = GetObj(6602) 'ACStr_
                    If vIT(c).StartsWith(lObjStr3) Then lObjStr4 = lObjStr2
                    Dim nrBox As Integer = Val(Mid(vIT(c), 5))
                    Try
                        RefreshStatoRadioBox(CType(flp.Controls(lObjStr & "|" & nrBox.ToString), Panel))
                    Catch ex As Exception

                    End Try
                End If
                ' --- Cerca Al_xx
                lObjStr = GetObj(65) 'FAL  *** RADIOBOXES
                lObjStr2 = GetObj(6501) 'Al_
                ' Same lookup for keys starting with the GetObj(65) text, measured against the
                ' GetObj(6501) text.
                If vIT(c).StartsWith(lObjStr) And vIT(c).Length > lObjStr2.Length Then
                    Dim lObjStr4 As String = Strings.Left(vIT(c), 4)
                    lObjStr3 = GetObj(6502) 'AlStr_
                    If vIT(c).StartsWith(lObjStr3) Then lObjStr4 = lObjStr2
                    Dim nrBox As Integer = Val(Mid(vIT(c), 5))
                    Try
                        RefreshStatoRadioBox(CType(flp.Controls(lObjStr & "|" & nrBox.ToString), Panel))
                    Catch ex As Exception

                    End Try
                End If
                ' Items returns Nothing when this view has no item with that name, so each key
                ' only redraws the views that contain it.
                Dim myit As ListViewItem = lsw.Items(vIT(c))
                If Not (IsNothing(myit)) Then
                    RefreshItem(myit, lsw.SmallImageList, myComm.Stato, myComm.Prg(0), cnMain)
                    myit = Nothing
                End If
            Next
        Next
        vIT.Clear()

    End Sub

    Private Sub ResetStatoRadioBox(p As Panel)
        Dim P1 As Integer = p.Name.IndexOf("|")
        ' Panel names end in |<number>, and CInt throws if the part after the first bar is not
        ' numeric.
        Dim nBox As Integer = CInt(p.Name.Remove(0, P1 + "|".Length))
        Dim lbl As Label = CType(p.Controls("lbl_" & p.Name), Label)
        lbl.BackColor = Color.White
        lbl.ForeColor = Color.Black
        lbl.Tag = ""
        Dim tls As ToolStrip = CType(p.Controls("tlb_" & p.Name), ToolStrip)
        ' The panel is resized to 50 plus the width of every toolbar item.
        Dim WidthToolStrip As Integer = 50
        For t As Integer = 0 To tls.Items.Count - 1
            tls.Items(t).Enabled = False
            tls.Items(t).Text = ""
            tls.Items(t).ToolTipText = ""
            WidthToolStrip += tls.Items(t).Width

        Next
        p.Width = WidthToolStrip
    End Sub
    Private Sub ResetStatoRadio()
        For Each p As Object In flp.Controls
            ' Every control in flp is cast to Panel, so flp must hold panels only.
            ResetStatoRadioBox(CType(p, Panel))
        Next
    End Sub
    Private Sub RefreshStatoRadioBox(p As Panel)
        Dim Pnt As Integer = p.Name.IndexOf("|")
        Dim nBox As Integer = CInt(p.Name.Remove(0, Pnt + "|".Length))
        Dim tls As ToolStrip = CType(p.Controls("tlb_" & p.Name), ToolStrip)
        Dim lbl As Label = CType(p.Controls("lbl_" & p.Name), Label)
        lbl.Tag = ""
        Dim WidthToolStrip As Integer = 50

        For t As Integer = 0 To tls.Items.Count - 1
            RefreshRadioBoxItem(tls.Items(t), tls.ImageList, myComm.Stato, myComm.Prg(0), cnMain)
            WidthToolStrip += tls.Items(t).Width
            ' RefreshRadioBoxItem leaves a level in each item's Tag, and the label takes the worst
            ' one: 1 beats 2, and anything else leaves it white. For example, tags 2, 1, 0 give
            ' red, and tags 2, 0 give yellow.
            Select Case Val(tls.Items(t).Tag)
                Case 1
                    lbl.Tag = "1"
                Case 2
                    If Val(lbl.Tag) <> 1 Then
                        lbl.Tag = "2"
                    End If
            End Select
        Next
        p.Width = WidthToolStrip
        Select Case Val(lbl.Tag)
            Case 1    ' rosso
                lbl.BackColor = Color.Red
                lbl.ForeColor = Color.White
            Case 2    ' giallo
                lbl.BackColor = Color.Yellow
                lbl.ForeColor = Color.DarkBlue
            Case Else  ' bianco
                lbl.BackColor = Color.White
                lbl.ForeColor = Color.Black
        End Select
    End Sub
    Private Sub RefreshStatoRadio()
        For Each p As Object In flp.Controls
            RefreshStatoRadioBox(CType(p, Panel))
        Next
    End Sub

    Private Sub AskForFwVersion()
        Dim P As New List(Of Byte)
        ' Sent only when the first program byte is at least 11. The eight payload bytes are fixed,
        ' and GetTXT(652) is the command's description.
        If myComm.Prg(0) < 11 Then Exit Sub
        P.Add(1)
        P.Add(0)
        P.Add(1)
        P.Add(255)
        P.Add(0)
        P.Add(0)
        P.Add(1)
        P.Add(1)
        myComm.SetCommand(43, P, GetTXT(652, cnMain))
    End Sub

    ''' <summary>
    ''' al starts with a six-byte header: bytes per row, a two-byte big-endian offset, a bit mask,
    ''' the row stride and the row count; the data follows from index 6. A header shorter than six
    ''' bytes, a missing buffer or zero bytes per row changes nothing.
    ''' </summary>
    Private Sub WriteBlockPrg(al As List(Of Byte), buf() As Byte)
        Dim bytes_per_row, offset, mask, row_stride, rows As Integer
        If al.Count < 6 Then Exit Sub
        bytes_per_row = CInt(al(0))
        ' Example: header bytes 1 and 4 give an offset of 1 * 256 + 4 = 260.
        offset = CInt(CLng(al(1)) * 256 + CLng(al(2)))
        mask = CInt(al(3))
        row_stride = CInt(al(4))
        rows = CInt(al(5))
        If buf Is Nothing OrElse bytes_per_row = 0 Then Exit Sub
        ' Both the target range in buf and the data range in al are checked before anything is
        ' written, so a block that does not fit is dropped whole rather than written in part.
        If rows = 0 Then
            If offset + bytes_per_row > buf.Length Then Exit Sub
            If 6 + bytes_per_row > al.Count Then Exit Sub
        Else
            If offset + bytes_per_row + (rows - 1) * row_stride > buf.Length Then Exit Sub
            If 6 + bytes_per_row + rows - 1 > al.Count Then Exit Sub
        End If
        If rows = 0 Then
            For j As Integer = 0 To bytes_per_row - 1
                ' Only the mask bits come from al, and the rest of the byte is kept: with mask
                ' &H0F, buf &HA5 and data &H3C, the result is &HAC.
                buf(offset + j) = (buf(offset + j) And (Not mask)) Or (al(6 + j) And mask)
            Next
        Else
            ' Row r writes at offset + r * row_stride and reads its data starting at al index 6 +
            ' r.
            For r As Integer = 0 To rows - 1
                For j As Integer = 0 To bytes_per_row - 1
                    buf(offset + j + r * row_stride) = (buf(offset + j + r * row_stride) And (Not mask)) Or (al(6 + j + r) And mask)
                Next
            Next
        End If
    End Sub

End Class
