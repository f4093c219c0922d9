' Builds and updates the form's object panels: the radio device boxes in the flow panel, the grid
' and two tree views created at runtime, the Edit menu that follows focus and selection, and the
' toolbar dropdowns that switch object families on and off in four list views. ShowRadioDevices
' reads one struct row each for families 66 and 65 and calls AddRadioBox for every index that
' passes the filter. LoadObjectFamily appends checkable items to the shared aMNU array; a click on
' one goes through aMNU_Click to aMNUClick, which loads or removes that family and grows the
' shared aBTN, aCMD and aCMNU arrays. TRW2_SetMenu, TRW2_ResetMenu and GRD_SetMenu share
' sNodeTagToCopy, which decides whether Paste can be enabled.
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Net.Sockets
Imports mClasses
Imports System.Net
Imports System.Runtime.CompilerServices

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both trees are created in CreateObjects; WithEvents lets Handles clauses bind to whichever
    ''' instance is assigned.
    ''' </summary>
    Private WithEvents trw1, trw2 As cTRW

    ''' <summary>
    ''' Builds one fixed-size box with an icon toolbar and a caption label. Its name is the family's
    ''' object text, then "|", then the index, so index 3 gives "&lt;obj&gt;|3". The toolbar and
    ''' label use the same name with "tlb_" and "lbl_" in front, and ShowRadioDevices relies on the
    ''' "tlb_" name to find each toolbar again.
    ''' </summary>
    Private Sub AddRadioBox(ix As Integer, family As Integer, txt As String)

        Dim p As New Panel
        p.Name = mEnvironment.GetObj(family) & "|" & ix.ToString
        p.BorderStyle = BorderStyle.FixedSingle
        p.Size = New Size(flp.Width, p.Height)
        p.Font = myCfgDrawing.Font
        p.Visible = True

        Dim tlb As New ToolStrip
        p.Controls.Add(tlb)
        tlb.Name = "tlb_" & p.Name
        tlb.ImageScalingSize = iml.ImageSize
        tlb.ImageList = iml
        tlb.GripStyle = ToolStripGripStyle.Hidden
        tlb.RenderMode = ToolStripRenderMode.System
        ' This toolbar gets its own Font instance, which ShowRadioDevices disposes along with the
        ' box.
        tlb.Font = New Font("AxFt01", 8, FontStyle.Regular)
        tlb.CanOverflow = False
        tlb.Visible = True
        tlb.BackColor = Color.White
        tlb.Dock = DockStyle.Top

        Dim o As String = ""
        ' Family 66 gets six buttons, including the extra 6607 object. Any other family gets five.
        ' The buttons appear in the order 01, 04, 05, 03, (07), 06.
        If family = 66 Then o = mEnvironment.GetObj(6601) Else o = mEnvironment.GetObj(6501)
        ' Single quotes in the object name are doubled so the name stays inside the SQL string
        ' literal. The image is taken from the img row linked through obj.img1.
        Dim img As String = mEnvironment.GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & Replace(o, "'", "''") & "'", "img", mEnvironment.cnMain)
        AddRadioTlbButton(ix, o, img, tlb)
        If family = 66 Then o = mEnvironment.GetObj(6604) Else o = mEnvironment.GetObj(6504)
        img = mEnvironment.GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & Replace(o, "'", "''") & "'", "img", mEnvironment.cnMain)
        AddRadioTlbButton(ix, o, img, tlb)
        If family = 66 Then o = mEnvironment.GetObj(6605) Else o = mEnvironment.GetObj(6505)
        img = mEnvironment.GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & Replace(o, "'", "''") & "'", "img", mEnvironment.cnMain)
        AddRadioTlbButton(ix, o, img, tlb)

        If family = 66 Then o = mEnvironment.GetObj(6603) Else o = mEnvironment.GetObj(6503)
        img = mEnvironment.GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & Replace(o, "'", "''") & "'", "img", mEnvironment.cnMain)
        AddRadioTlbButton(ix, o, img, tlb)
        If family = 66 Then
            o = mEnvironment.GetObj(6607)
            img = mEnvironment.GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & Replace(o, "'", "''") & "'", "img", mEnvironment.cnMain)
            AddRadioTlbButton(ix, o, img, tlb)
        End If
        If family = 66 Then o = mEnvironment.GetObj(6606) Else o = mEnvironment.GetObj(6506)
        img = mEnvironment.GetFieldValue("SELECT img FROM (img INNER JOIN obj ON img.id=obj.img1) WHERE obj='" & Replace(o, "'", "''") & "'", "img", mEnvironment.cnMain)
        AddRadioTlbButton(ix, o, img, tlb)

        Dim lbl As New Label
        p.Controls.Add(lbl)
        lbl.Name = "lbl_" & p.Name
        lbl.Text = txt
        lbl.Padding = New Padding(0, 0, 0, 2)
        lbl.AutoSize = True
        lbl.Visible = True
        lbl.Dock = DockStyle.Top
        p.Controls.Add(lbl)

        ' The box size set here replaces the width taken from flp earlier, so every box ends up
        ' 205 by 53.
        p.Size = New Size(205, 53)
        lbl.AutoSize = False

        flp.Controls.Add(p)

    End Sub

    ''' <summary>
    ''' Rebuilds the flow panel from scratch: family 66 boxes first, then family 65, so family 66
    ''' always comes before family 65 in the panel. The panel stays hidden until the rebuild is
    ''' finished.
    ''' </summary>
    Private Sub ShowRadioDevices()
        flp.Visible = False
        ' The old boxes are disposed with their toolbars, labels and the toolbars' own fonts.
        For Each c As Control In flp.Controls.Cast(Of Control).ToList
            ' The toolbar is found by the "tlb_" name that AddRadioBox gave it, and its font is
            ' kept so it can be disposed after the box.
            Dim fnt As Font = c.Controls("tlb_" & c.Name).Font
            c.Dispose() : fnt.Dispose()
        Next
        flp.Controls.Clear()

        Dim addBox As Boolean = False
        ' Filtering is considered only when cdir_all is 0. It then stays on only if the row's
        ' tblcalc2 is not null and is greater than 0.
        Dim filter As Boolean = myCfgPrg.cdir_all = 0
        Dim cmd As New OleDbCommand("SELECT * FROM struct WHERE idH=?", myCN)
        ' The idH key has the form "[cdir <object> txt]" for family 66's object.
        cmd.Parameters.AddWithValue("@idH", "[cdir " & mEnvironment.GetObj(66) & " txt]")
        Dim rec As OleDbDataReader = cmd.ExecuteReader
        If rec.HasRows Then
            ' Only the first matching struct row is used.
            rec.Read()
            If filter Then
                filter = False
                If Not IsDBNull(rec("tblcalc2")) Then
                    filter = rec("tblcalc2") > 0
                End If
            End If
            Dim txt As String = ""
            ' Indices run from 1 to maxi, so a maxi of 0 adds no boxes.
            For i = 1 To rec("maxi")
                addBox = True
                ' With the filter on, an index gets a box only when CheckCalcValue returns False.
                If filter Then addBox = Not CheckCalcValue(i, rec("tblcalc2"), myCN, myComm.Prg)
                If addBox Then
                    ' Pads the index to two digits: 7 gives "007", whose last two characters are
                    ' "07". 123 gives "00123", which becomes "23".
                    txt = Strings.Right("00" & i.ToString, 2)
                    txt = txt & " - " & mEnvironment.Prg_GetObjTxt(i, rec("tbl"), rec("nb"), rec("sb"), rec("offset"), myComm.Prg)
                    AddRadioBox(i, 66, txt)
                End If
            Next
        End If
        rec.Close()
        ' The same command is reused with a new idH value; family 65 decides its own filtering.
        cmd.Parameters(0).Value = "[cdir " & mEnvironment.GetObj(65) & " txt]"
        filter = myCfgPrg.cdir_all = 0
        rec = cmd.ExecuteReader
        If rec.HasRows Then
            rec.Read()
            If filter Then
                filter = False
                If Not IsDBNull(rec("tblcalc2")) Then
                    filter = rec("tblcalc2") > 0
                End If
            End If
            Dim txt As String = ""
            For i = 1 To rec("maxi")
                addBox = True
                If filter Then addBox = Not CheckCalcValue(i, rec("tblcalc2"), myCN, myComm.Prg)
                If addBox Then
                    txt = Strings.Right("00" & i.ToString, 2)
                    txt = txt & " - " & mEnvironment.Prg_GetObjTxt(i, rec("tbl"), rec("nb"), rec("sb"), rec("offset"), myComm.Prg)
                    AddRadioBox(i, 65, txt)
                End If
            Next
        End If
        rec.Close()
        cmd.Dispose()

        flp.AutoSize = True : flp.BackColor = SystemColors.Window : flp.Visible = True
        ' Radio status is refreshed only while communication is running, because the new boxes
        ' start with no status shown.
        If myComm.IsRunning Then RefreshStatoRadio()

    End Sub

    ''' <summary>
    ''' Creates the read-only grid and the two tree views and docks them to fill their containers.
    ''' Cells can only be changed from code. Only trw1 shows check boxes. Both trees use the same
    ''' image list and the same path separator, so FullPath text reads the same in either tree.
    ''' </summary>
    Private Sub CreateObjects()

        grd = New cGRD()
        grd.AllowUserToAddRows = False
        grd.AllowUserToDeleteRows = False
        grd.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        grd.BorderStyle = System.Windows.Forms.BorderStyle.None
        grd.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        grd.ColumnHeadersHeight = 32
        grd.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        grd.EnableHeadersVisualStyles = False
        grd.GridColor = System.Drawing.SystemColors.ControlLight
        grd.Location = New System.Drawing.Point(34, 32)
        grd.Name = "grd"
        grd.ReadOnly = True
        grd.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        grd.RowHeadersVisible = False
        grd.RowHeadersWidth = 32
        grd.Size = New System.Drawing.Size(319, 204)
        grd.TabIndex = 0
        grd.ShowCellToolTips = False
        grd.ContextMenuStrip = cmnuGRD
        pGrd.Controls.Add(grd)
        grd.Dock = DockStyle.Fill
        grd.Show()

        trw1 = New cTRW()
        sp1.Panel1.Controls.Add(trw1)
        trw1.CheckBoxes = True
        ' Each tree gets its own new Verdana font.
        trw1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trw1.FullRowSelect = True
        trw1.HideSelection = True
        trw1.ShowLines = False
        trw1.TabIndex = 1
        trw1.Location = New System.Drawing.Point(19, 32)
        trw1.Size = New Size(132, 179)
        trw1.Name = "trw1"
        trw1.Dock = DockStyle.Fill
        trw1.ImageList = iml16
        trw1.ContextMenuStrip = cmnuTRW1
        trw1.PathSeparator = " " & Chr(187) & " "
        trw1.Show()

        trw2 = New cTRW()
        sp1.Panel2.Controls.Add(trw2)
        trw2.ContextMenuStrip = cmnuTRW2
        trw2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trw2.FullRowSelect = True
        trw2.HideSelection = True
        trw2.Name = "trw2"
        trw2.ShowLines = False
        trw2.Location = New System.Drawing.Point(28, 32)
        trw2.Size = New Size(124, 179)
        trw2.TabIndex = 2
        trw2.Dock = DockStyle.Fill
        trw2.ImageList = iml16
        trw2.PathSeparator = " " & Chr(187) & " "
        trw2.Show()

    End Sub

    ''' <summary>
    ''' Sets the tree 2 menu for the selected node and makes it the Edit dropdown. It does nothing
    ''' when no node is selected.
    ''' </summary>
    Private Sub TRW2_SetMenu()
        If IsNothing(trw2.SelectedNode) Then Exit Sub
        mnuEdit.DropDown = cmnuTRW2
        ' A non-empty tree Tag turns on the structure-editing items. In this mode Copy works only
        ' on nodes that have a parent, and Send, Receive and Reset stay off.
        If trw2.Tag <> "" Then
            cmnuTrw2New.Visible = True
            cmnuTrw2Del.Visible = True
            cmnuNewSep.Visible = True
            cmnuTrw2Copy.Enabled = Not IsNothing(trw2.SelectedNode.Parent)
            cmnuTrw2Send.Enabled = False
            cmnuTrw2Rec.Enabled = False
            cmnuTrw2Reset.Enabled = False
        Else
            cmnuTrw2New.Visible = False
            cmnuTrw2Del.Visible = False
            cmnuNewSep.Visible = False
            cmnuTrw2Copy.Enabled = False
            ' Copy, Send and Receive are turned off before the lookups, so they stay off if a
            ' query throws and the error is swallowed.
            cmnuTrw2Send.Enabled = False
            cmnuTrw2Rec.Enabled = False
            Try
                ' The node's "id:" parameter goes through Val, so text that is not a number
                ' becomes 0. The id put into the SQL is therefore always numeric.
                Dim idp As String = Val(mEnvironment.GetParameter(trw2.SelectedNode.Tag, "id:")).ToString()
                Dim cmd As New OleDbCommand("SELECT * from structd WHERE copia<>0 AND idp=" & idp, myCN)
                Dim rec As OleDbDataReader = cmd.ExecuteReader
                cmnuTrw2Copy.Enabled = rec.HasRows
                rec.Close()
                cmd.Dispose()

                cmd = New OleDbCommand("SELECT * from structd WHERE rip<>0 AND idp=" & idp, myCN)
                rec = cmd.ExecuteReader
                ' Send and Receive need at least one structd row with rip set and a running
                ' connection.
                cmnuTrw2Send.Enabled = rec.HasRows And myComm.IsRunning
                cmnuTrw2Rec.Enabled = rec.HasRows And myComm.IsRunning
                rec.Close()
                cmd.Dispose()
            Catch ex As Exception
            End Try
            cmnuTrw2Reset.Enabled = True
        End If
        ' Paste needs Copy to be enabled and a node tag already stored by a copy.
        cmnuTrw2Paste.Enabled = cmnuTrw2Copy.Enabled And sNodeTagToCopy <> ""
    End Sub

    ''' <summary>
    ''' Hides the editing items and clears the stored copy tag, so a copy that was pending can no
    ''' longer be pasted. Send and Receive are left as they were.
    ''' </summary>
    Private Sub TRW2_ResetMenu()
        cmnuTrw2New.Visible = False
        cmnuTrw2Del.Visible = False
        cmnuNewSep.Visible = False
        cmnuTrw2Copy.Enabled = False
        cmnuTrw2Paste.Enabled = False
        cmnuTrw2Reset.Enabled = False
        sNodeTagToCopy = ""
    End Sub

    ''' <summary>
    ''' When the grid gets focus, the Edit menu switches to the grid menu, and the tree menu is
    ''' reset, which also drops any stored copy tag.
    ''' </summary>
    Private Sub GRD_SetMenu(sender As Object, e As EventArgs) Handles grd.GotFocus
        mnuEdit.DropDown = cmnuGRD
        grd.ContextMenuStrip = cmnuGRD

        TRW2_ResetMenu()

    End Sub

    ''' <summary>
    ''' Splits an optional ":port" suffix, resolves the host if needed, and returns "ip:port". On a
    ''' DNS failure it shows a message and returns "".
    ''' </summary>
    Private Function ResolveIP(sIP As String) As String
        Dim s As String = ""
        Dim port As Integer = 80
        Dim i As Integer
        ' Scans backwards for the last colon that is not in the first character. For "host:8080"
        ' this gives the host "host" and the port 8080. Without a colon the port stays 80, and a
        ' suffix that is not a number gives Val = 0.
        For i = sIP.Length - 1 To 2 Step -1
            If Mid(sIP, i, 1) = ":" Then
                port = Val(Mid(sIP, i + 1))
                sIP = Strings.Left(sIP, i - 1)
                Exit For
            End If
        Next
        ' Ports outside 0 to 65535 fall back to 80.
        If port < 0 Or port > 65535 Then port = 80

        Dim addr As IPAddress = Nothing
        If IPAddress.TryParse(sIP, addr) Then
            s = sIP & ":" & port.ToString
        Else
            Try
                ' The first address returned by DNS is used.
                sIP = Dns.GetHostEntry(sIP).AddressList(0).ToString
                s = sIP & ":" & port.ToString
            Catch ex As Exception
                s = ""
                MsgBox(ex.Message, MsgBoxStyle.Information, myCfg.SoftwareName)
            End Try
        End If

        Return s

    End Function

    ''' <summary>
    ''' Toggles one object family in a list view, using the menu item that raised the event.
    ''' </summary>
    Private Sub aMNUClick(sender As Object)

        Dim aParam() As String
        mEnvironment.GetKeyWords(sender.name, aParam, "")
        Dim lsw As ListView
        Dim btn As ToolStripDropDownButton
        Dim tlb As ToolStrip
        Dim cmnu As ContextMenuStrip
        ' The last character of the first keyword picks list 2, 3 or 4. Any other value falls back
        ' to list 1.
        Select Case Val(Strings.Right(aParam(0), 1))
            Case 2
                lsw = lsw2 : btn = btnObj2 : tlb = tlb2 : cmnu = cmnuLsw2
            Case 3
                lsw = lsw3 : btn = btnObj3 : tlb = tlb3 : cmnu = cmnuLsw3
            Case 4
                lsw = lsw4 : btn = btnObj4 : tlb = tlb4 : cmnu = cmnuLsw4
            Case Else
                lsw = lsw1 : btn = btnObj1 : tlb = tlb1 : cmnu = cmnuLsw1
        End Select

        If sender.checked Then

            Dim iCount As Integer = LoadObjects(aParam(1), lsw)
            ' If no objects load, the menu item is unchecked again, so it never shows as checked
            ' for an empty family.
            If iCount = 0 Then
                sender.checked = False
            Else
                Dim ix As Integer = -1
                If Not IsNothing(aBTN) Then ix = aBTN.Length - 1
                ix = ix + 1
                ReDim Preserve aBTN(ix)
                aBTN(ix) = New ToolStripDropDownButton
                ' The button name "<button>|<object>" is the key used later to find and dispose
                ' the button when the family is unchecked.
                aBTN(ix).Name = btn.Name & "|" & aParam(1)
                aBTN(ix).Text = sender.text
                aBTN(ix).ToolTipText = "" : aBTN(ix).AutoToolTip = False
                aBTN(ix).Image = My.Resources.ax16_pin
                aBTN(ix).DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

                Dim cmd As New OleDbCommand("SELECT obj_cmd.txt, obj_cmd.cmd, obj_cmd.obj_ord FROM (pnl_cmd INNER JOIN obj_cmd ON pnl_cmd.cmd=obj_cmd.id) WHERE pnl_cmd.pnl=" & myComm.Prg(0).ToString & " AND pnl_cmd.obj=? and ob=1 ORDER BY obj_cmd.obj_ord", cnMain)
                cmd.Parameters.AddWithValue("@obj", aParam(1))
                Dim rec As OleDbDataReader = cmd.ExecuteReader
                If rec.HasRows Then

                    ' The dropdown button is added to the toolbar only if the family has commands.
                    tlb.Items.Add(aBTN(ix))
                    Dim ci As Integer = -1
                    If Not IsNothing(aCMD) Then ci = aCMD.Length - 1
                    ' A separator, tagged with the family key, splits this family's context items
                    ' from those already in the menu. The separator is removed together with those
                    ' items.
                    If cmnu.Items.Count > 0 Then
                        Dim sep As New ToolStripSeparator
                        sep.Tag = btn.Name & "|" & aParam(1)
                        cmnu.Items.Add(sep)
                    End If
                    Do While rec.Read
                        ci = ci + 1
                        ' aCMD and aCMNU grow with the same index ci, so each toolbar command has
                        ' a context-menu twin at the same position. ci continues from aCMD's
                        ' current length.
                        ReDim Preserve aCMD(ci)
                        aCMD(ci) = New ToolStripMenuItem
                        aCMD(ci).Name = aBTN(ix).Name & "|" & rec("cmd").ToString
                        aCMD(ci).Text = rec("txt")
                        AddHandler aCMD(ci).Click, AddressOf aCMD_Click
                        aBTN(ix).DropDownItems.Add(aCMD(ci))
                        ' Commands are enabled only while communication is running.
                        aCMD(ci).Enabled = myComm.IsRunning


                        ReDim Preserve aCMNU(ci)
                        aCMNU(ci) = New ToolStripMenuItem
                        aCMNU(ci).Name = "cmnu" & aBTN(ix).Name & "|" & rec("cmd").ToString
                        aCMNU(ci).Text = rec("txt")
                        ' For object 35, the context-menu text comes from object 49's text at
                        ' obj_ord + 1 instead of from the command text.
                        If aParam(1) = mEnvironment.GetObj(35) Then aCMNU(ci).Text = mProcedure.Prg_GetObjTxt2(mEnvironment.GetObj(49), rec("obj_ord") + 1, myComm.Prg, "obj")
                        aCMNU(ci).Tag = btn.Name & "|" & aParam(1)
                        AddHandler aCMNU(ci).Click, AddressOf aCMD_Click
                        cmnu.Items.Add(aCMNU(ci))

                    Loop
                    ReDim Preserve aCMNU(ci)

                End If
                rec.Close()
                cmd.Dispose()

                If myComm.IsRunning Then
                    For Each z As ListViewItem In lsw.Items
                        RefreshItem(z, lsw.SmallImageList, myComm.Stato, myComm.Prg(0), mEnvironment.cnMain)
                    Next
                End If

            End If

        Else

            ' When the family is unchecked, its items, its toolbar button and every context item
            ' tagged with its key are removed. Errors while disposing are ignored.
            DeleteObjects(aParam(1), lsw)
            Try
                tlb.Items(btn.Name & "|" & aParam(1)).Dispose()
                For i = cmnu.Items.Count - 1 To 0 Step -1
                    If cmnu.Items(i).Tag = btn.Name & "|" & aParam(1) Then cmnu.Items(i).Dispose()
                Next
            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' The panel setup is saved after every toggle.
    ''' </summary>
    Private Sub aMNU_Click(sender As Object, e As EventArgs)
        aMNUClick(sender)
        SaveCdirPanels()
    End Sub

    ''' <summary>
    ''' Appends one checkable menu item per family row of this panel to aMNU, starting at aMNU's
    ''' current length. Each button then receives only the items added by this call.
    ''' </summary>
    Private Sub LoadObjectFamily(ByRef btn As ToolStripDropDownButton, ByRef lsw As ListView)

        Dim ix As Integer = 0
        If Not IsNothing(aMNU) Then ix = aMNU.Length
        Dim n As Integer
        Dim obj As String
        n = -1
        obj = ""
        lsw.Groups.Clear()
        lsw.Items.Clear()

        Dim grp As ListViewGroup
        Dim sSQL As String = "SELECT pnl_obj.*, obj.txt, txt.txt AS singolare FROM (pnl_obj INNER JOIN (obj INNER JOIN txt ON obj.lng1=txt.id) ON pnl_obj.obj=obj.obj) "
        sSQL = sSQL & "WHERE pnl=" & myComm.Prg(0).ToString & " AND ob=1 ORDER BY obj.ord"
        Dim cmd As New OleDbCommand(sSQL, mEnvironment.cnMain)
        Dim rec As OleDbDataReader = cmd.ExecuteReader
        If rec.HasRows Then
            Do While rec.Read
                ' "PN" rows are always listed. Other objects are listed only if struct holds a
                ' matching "[cdir <object> txt]" entry.
                If rec("obj") <> "PN" Then
                    obj = GetFieldValue("SELECT txt FROM struct WHERE txt = '[cdir " & Replace(rec("obj").ToString, "'", "''") & " txt]'", "txt", myCN)
                    ' Skipping to NextEx leaves n unchanged, so the new aMNU entries stay
                    ' contiguous.
                    If obj.Length = 0 Then GoTo NextEx
                End If
                grp = lsw.Groups.Add(rec("obj"), rec("txt"))
                ' The group tag stores maxi and the singular text, joined by "|".
                grp.Tag = rec("maxi").ToString & "|" & rec("singolare")
                n = n + 1

                ReDim Preserve aMNU(ix + n)
                aMNU(ix + n) = New ToolStripMenuItem
                aMNU(ix + n).Name = btn.Name & "|" & grp.Name
                aMNU(ix + n).Text = grp.Header
                aMNU(ix + n).CheckOnClick = True
                AddHandler aMNU(ix + n).Click, AddressOf aMNU_Click
NextEx:
            Loop
        End If
        rec.Close()
        cmd.Dispose()

        ' aMNU is still Nothing only if no call has ever added an item, and then there is nothing
        ' to attach.
        If IsNothing(aMNU) Then Exit Sub
        For n = ix To aMNU.Length - 1
            btn.DropDownItems.Add(aMNU(n))
        Next

    End Sub

End Class
