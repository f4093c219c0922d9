' Builds radio-command toolbar items and turns clicks on their menu entries into bit-mask command
' buffers passed to myComm.SetCommand. LoadColorsControls fills aColors with a default pair from
' RTB and then one pair per eol_cat row. AddRadioTlbButton adds a separator, a drop-down button or
' a label for each key. Each drop-down entry's Name carries "key|ix|code", and RadioCommandClick
' parses that back into an object name, a bit address and a command code. Every button and label
' is added disabled.
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    Private WithEvents grd As mClasses.cGRD

    ''' <summary>
    ''' If aColors is empty on entry, index 0 holds RTB's own colors and the k-th eol_cat row by id
    ''' lands at index k. A NULL backcolor or forecolor column fails the string conversion and
    ''' throws.
    ''' </summary>
    Private Sub LoadColorsControls()
        Dim S As String = ""

        'default colors
        Dim bColor As tColor
        bColor.backcolor = RTB.BackColor
        bColor.forecolor = RTB.ForeColor
        aColors.Add(bColor)

        Dim cmd As Data.OleDb.OleDbCommand
        Dim rs As Data.OleDb.OleDbDataReader

        S = "SELECT * FROM eol_cat ORDER BY id"
        cmd = New Data.OleDb.OleDbCommand(S, cnMain)
        ' Reads through cnMain, which must already be open.
        rs = cmd.ExecuteReader
        Do While rs.Read
            bColor.backcolor = System.Drawing.ColorTranslator.FromHtml(rs("backcolor"))
            bColor.forecolor = System.Drawing.ColorTranslator.FromHtml(rs("forecolor"))
            aColors.Add(bColor)
        Loop
        ' The reader is closed before returning because an OleDb connection allows only one open
        ' reader, and later queries on cnMain would fail otherwise.
        rs.Close()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Indexes 1 to 4 map to names from mEnvironment.GetObj and 5 to 7 map to fixed strings. Any
    ''' other value, such as 0, a negative number or 9, returns "WS".
    ''' </summary>
    Private Function GetAudioObjByIndex(ByVal i As Integer) As String
        Dim S As String = ""

        Select Case i
            Case 1
                S = mEnvironment.GetObj(mConst.tObj.SOUNDPHRASE)
            Case 2
                S = mEnvironment.GetObj(mConst.tObj.SOUNDTABS)
            Case 3
                S = mEnvironment.GetObj(mConst.tObj.AIRAC)
            Case 4
                S = mEnvironment.GetObj(mConst.tObj.SOUNDTITLES)
            Case 5
                S = "VOXIA"
            Case 6
                S = "RFA"
            Case 7
                S = "VOCABOLARIO"
            Case Else
                S = "WS"
        End Select

        Return S
    End Function

    ''' <summary>
    ''' key is compared against "sep" and then against three GetObj names. Select Case takes the
    ''' first matching Case, so if two of those names are equal, only the earlier branch can run.
    ''' </summary>
    Private Sub AddRadioTlbButton(ByVal ix As Integer, ByVal key As String,
    ByVal img As String, ByVal tlb As ToolStrip)
        Dim _padding As New Padding(2, 1, 1, 1)
        Dim btnSep As ToolStripSeparator
        Dim btnLbl As ToolStripLabel
        Dim cmb As ToolStripDropDownButton

        Dim IDsrc As Integer
        IDsrc = mEnvironment.GetObjID(key)

        Select Case key
            Case "sep"
                btnSep = New ToolStripSeparator
                btnSep.Name = key & ix.ToString

                tlb.Items.Add(btnSep)

            Case mEnvironment.GetObj(6607)
                cmb = New ToolStripDropDownButton
                cmb.Name = key & ix.ToString

                ' The icon is loaded into tlb.ImageList under the key img and then fetched by that
                ' same key, so tlb must have an ImageList.
                If img <> "" Then
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    cmb.Image = tlb.ImageList.Images.Item(img)
                End If

                cmb.ImageScaling = ToolStripItemImageScaling.None
                cmb.ImageAlign = ContentAlignment.TopCenter
                cmb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                cmb.TextImageRelation = TextImageRelation.ImageAboveText
                cmb.Text = ""
                cmb.TextAlign = ContentAlignment.MiddleCenter

                cmb.DropDownItems.Add(mEnvironment.GetTXT(536, cnMain))
                ' The font is copied from tlb.Parent, so the toolbar must already be placed on a
                ' container.
                cmb.DropDownItems(0).Font = tlb.Parent.Font
                ' The Name encodes object, position and command code. For example, key "X" with ix
                ' 3 gives "X|3|143", and RadioCommandClick reads 3 as the bit address and 143 as
                ' the code.
                cmb.DropDownItems(0).Name = key & "|" & ix.ToString & "|143"
                AddHandler cmb.DropDownItems(0).Click, AddressOf RadioCommandClick
                cmb.DropDownItems.Add(mEnvironment.GetTXT(537, cnMain))
                cmb.DropDownItems(1).Font = tlb.Parent.Font
                cmb.DropDownItems(1).Name = key & "|" & ix.ToString & "|144"
                AddHandler cmb.DropDownItems(1).Click, AddressOf RadioCommandClick

                cmb.Margin = New Padding(2)
                cmb.Padding = _padding
                cmb.Enabled = False

                tlb.Items.Add(cmb)

            ' Same layout as the previous button, but it has three entries with codes 145 to 147
            ' and is aligned to the right end of the strip.
            Case mEnvironment.GetObj(6606)
                cmb = New ToolStripDropDownButton
                cmb.Name = key & ix.ToString

                If img <> "" Then
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    cmb.Image = tlb.ImageList.Images.Item(img)
                End If

                cmb.ImageScaling = ToolStripItemImageScaling.None
                cmb.ImageAlign = ContentAlignment.TopCenter
                cmb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                cmb.TextImageRelation = TextImageRelation.ImageAboveText
                cmb.Text = ""
                cmb.TextAlign = ContentAlignment.MiddleCenter

                cmb.DropDownItems.Add(mEnvironment.GetTXT(2485, cnMain))
                cmb.DropDownItems(0).Font = tlb.Parent.Font
                cmb.DropDownItems(0).Name = key & "|" & ix.ToString & "|145"
                AddHandler cmb.DropDownItems(0).Click, AddressOf RadioCommandClick
                cmb.DropDownItems.Add(mEnvironment.GetTXT(2484, cnMain))
                cmb.DropDownItems(1).Font = tlb.Parent.Font
                cmb.DropDownItems(1).Name = key & "|" & ix.ToString & "|146"
                AddHandler cmb.DropDownItems(1).Click, AddressOf RadioCommandClick
                cmb.DropDownItems.Add(mEnvironment.GetTXT(5, cnMain))
                cmb.DropDownItems(2).Font = tlb.Parent.Font
                cmb.DropDownItems(2).Name = key & "|" & ix.ToString & "|147"
                AddHandler cmb.DropDownItems(2).Click, AddressOf RadioCommandClick

                cmb.Margin = New Padding(2)
                cmb.Padding = _padding

                cmb.Alignment = ToolStripItemAlignment.Right
                cmb.Enabled = False
                tlb.Items.Add(cmb)

            Case mEnvironment.GetObj(6506)
                cmb = New ToolStripDropDownButton
                cmb.Name = key & ix.ToString

                If img <> "" Then
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    cmb.Image = tlb.ImageList.Images.Item(img)
                End If

                cmb.ImageScaling = ToolStripItemImageScaling.None
                cmb.ImageAlign = ContentAlignment.TopCenter
                cmb.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                cmb.TextImageRelation = TextImageRelation.ImageAboveText
                cmb.Text = ""
                cmb.TextAlign = ContentAlignment.MiddleCenter

                cmb.DropDownItems.Add(mEnvironment.GetTXT(2485, cnMain))
                cmb.DropDownItems(0).Font = tlb.Parent.Font
                ' This menu lists codes 141, 140 and 142 in that order, so menu position does not
                ' follow the numeric code.
                cmb.DropDownItems(0).Name = key & "|" & ix.ToString & "|141"
                AddHandler cmb.DropDownItems(0).Click, AddressOf RadioCommandClick
                cmb.DropDownItems.Add(mEnvironment.GetTXT(2484, cnMain))
                cmb.DropDownItems(1).Font = tlb.Parent.Font
                cmb.DropDownItems(1).Name = key & "|" & ix.ToString & "|140"
                AddHandler cmb.DropDownItems(1).Click, AddressOf RadioCommandClick
                cmb.DropDownItems.Add(mEnvironment.GetTXT(5, cnMain))
                cmb.DropDownItems(2).Font = tlb.Parent.Font
                cmb.DropDownItems(2).Name = key & "|" & ix.ToString & "|142"
                AddHandler cmb.DropDownItems(2).Click, AddressOf RadioCommandClick

                cmb.Margin = New Padding(2)
                cmb.Padding = _padding

                cmb.Alignment = ToolStripItemAlignment.Right
                cmb.Enabled = False
                tlb.Items.Add(cmb)

            ' Any other key becomes a label with an image, and no click handler is attached.
            Case Else

                btnLbl = New ToolStripLabel
                btnLbl.Name = key & ix.ToString

                If img <> "" Then
                    LoadIcoFileName(img, myCfg.DirImgSmall, tlb.ImageList, 0)
                    btnLbl.Image = tlb.ImageList.Images.Item(img)
                End If

                btnLbl.ImageScaling = ToolStripItemImageScaling.None
                btnLbl.ImageAlign = ContentAlignment.TopCenter
                btnLbl.TextImageRelation = TextImageRelation.ImageAboveText
                btnLbl.Text = ""
                btnLbl.TextAlign = ContentAlignment.MiddleCenter
                btnLbl.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                btnLbl.TextImageRelation = TextImageRelation.ImageAboveText

                ' These two labels are still added, only hidden, so the items after them keep
                ' their positions in tlb.Items.
                If key = mEnvironment.GetObj(6503) _
                Or key = mEnvironment.GetObj(6603) Then
                    btnLbl.Visible = False
                End If

                btnLbl.Margin = New Padding(2, 4, 2, 2)
                btnLbl.Padding = _padding

                btnLbl.Enabled = False
                tlb.Items.Add(btnLbl)
        End Select
    End Sub

    Private Sub RadioCommandClick(sender As Object, e As EventArgs)
        ' sender.name is late bound. Any sender whose Name lacks two '|' separators makes Remove
        ' throw on index -1.
        Dim myName As String = sender.name
        Dim myBit As Integer = myName.IndexOf("|")
        Dim myObj As String = myName.Remove(myBit)
        myName = myName.Remove(0, myBit + 1)
        myBit = myName.IndexOf("|")
        ' Val yields 0 for a non-numeric address, whereas CInt on the code throws. The split uses
        ' the first '|', so a key containing '|' would be parsed wrongly.
        Dim myAddress As Integer = Val(myName.Remove(myBit))
        Dim cmdCode As Integer = CInt(myName.Remove(0, myBit + 1))
        Dim _command As New List(Of Byte)

        ' myBit is reused to hold the bit count (maxi) for this object on panel myComm.Prg(0).
        ' Single quotes are doubled so the name stays inside the SQL literal.
        myBit = GetFieldValue("SELECT maxi FROM pnl_obj WHERE obj='" & myObj.Replace("'", "''") & "' AND pnl=" &
        myComm.Prg(0).ToString, "maxi", cnMain)

        ' Allocates ceil(maxi/8) zero bytes. For example, maxi 12 gives one full byte plus one for
        ' the remaining 4 bits, so 2 bytes.
        For n As Integer = 0 To (myBit \ 8) - 1
            _command.Add(0)
        Next
        If myBit Mod 8 <> 0 Then _command.Add(0)

        ' Addresses are 1-based. Address 10 sets bit (10-1) Mod 8 = 1 in byte (10-1)\8 = 1, so
        ' that byte becomes 2. With maxi 12, address 17 points at byte 2 of a 2-byte list and
        ' throws ArgumentOutOfRangeException.
        _command((myAddress - 1) \ 8) =
            _command((myAddress - 1) \ 8) Or 2 ^ ((myAddress - 1) Mod 8)

        ' The clicked entry's caption is passed along with the code and the buffer.
        myComm.SetCommand(cmdCode, _command, sender.text)


    End Sub
End Class
