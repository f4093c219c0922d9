' Event handlers for the program editor form, linking the tree view trw2, the grid grd, the list
' views and the panel menus to the program buffer myComm.Prg. Selecting a node in trw2 reads an id
' and a 1-based index and passes them to LoadData, which fills grd. Entering a grid cell fills the
' list view, and checking an item there writes a value back into the buffer. Copy and paste on
' trw2 either calls TRW_CopyNode or copies bytes and bits inside the buffer, using layout rows
' read from the structd table. The handlers share nodeTrw2, sNodeTagToCopy, SomethingToSave and
' LoadingData, and the panel handlers store their visibility flags through Set_CfgPrg.
Imports System.Data.OleDb

Partial Public Class fPrg
    Inherits Form

#Region "TreeView2"

    ''' <summary>
    ''' The mode depends on trw2.Tag. If it is set, it holds the parent id and the node's Name holds
    ''' the index. Otherwise both values come from the node's Tag, under the keys "id:" and "ix:".
    ''' Example: with Tag "12" and a node Name of "7", the call is LoadData(12, 7, ...).
    ''' </summary>
    Private Sub trw2_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trw2.AfterSelect

        Cursor = Cursors.WaitCursor
        ' This layout suspension is resumed on both exit paths, the early return below and the end
        ' of the method.
        trw2.SuspendLayout()

        If e.Node.Nodes.Count > 0 Then
            e.Node.Expand()
        End If

        ' trw1 must have a selected node, because the label joins its path to this node's path.
        lblPath.Text = trw1.SelectedNode.FullPath & trw1.PathSeparator & e.Node.FullPath
        e.Node.BackColor = SystemColors.ControlLight
        ' Paste uses this remembered node later to reload the grid and refresh it.
        nodeTrw2 = e.Node

        ' Lets the wait cursor, the label and the highlight paint before the data load, which may
        ' be slow.
        Application.DoEvents()

        sp2.Panel2Collapsed = True

        Dim idp As String
        Dim ix As String

        If trw2.Tag <> "" Then
            idp = trw2.Tag
            ix = e.Node.Name

            ' Indexes below 5 have no data: the grid is emptied and the method returns early. Val
            ' of a non-numeric Name gives 0, so such nodes fall into this branch too.
            If Val(ix) < 5 Then
                grd.Rows.Clear()
                grd.Columns.Clear()
                trw2.ResumeLayout()
                Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            idp = GetParameter(e.Node.Tag, "id:")
            ix = GetParameter(e.Node.Tag, "ix:")
        End If

        ' A parameter that is missing from the tag reaches LoadData as 0, because Val("") is 0.
        LoadData(Val(idp), Val(ix), myCN, grd, myComm.Prg)

        TRW2_SetMenu()

        trw2.ResumeLayout()
        Cursor = Cursors.Default

    End Sub


    Private Sub trw2_GotFocus(sender As Object, e As EventArgs) Handles trw2.GotFocus
        TRW2_SetMenu()

    End Sub


#End Region

#Region "datagrid"

    ''' <summary>
    ''' Column 0 is the index column, so entering it loads nothing. Every other cell fills the list
    ''' view through LoadData_Lsw.
    ''' </summary>
    Private Sub grd_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grd.CellEnter

        If Not grd.Enabled Then Exit Sub

        If e.ColumnIndex = 0 Then
            Exit Sub
        End If

        Call LoadData_Lsw()

    End Sub

    ''' <summary>
    ''' Owner drawing runs only for cells whose Tag has type 1, a tbl of 14 and a non-empty value.
    ''' All other cells paint normally.
    ''' </summary>
    Private Sub grd_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles grd.CellPainting

        If Not grd.Enabled Then Exit Sub
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub

        Dim sVal As String

        sVal = GetParameter(grd.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "type:")
        If Not Val(sVal) = 1 Then Exit Sub '(solo per gli attributi standard)

        sVal = GetParameter(grd.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "tbl:")
        If Not Val(sVal) = 14 Then Exit Sub ' ritorna se non è a colori

        ' disegna rettangolo della dimensione della cella
        sVal = GetParameter(grd.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag, "value:")
        If sVal = "" Then Exit Sub

        Dim col As Color
        col = GetColor(sVal)

        ' The background rectangle is the cell's own size, shifted one pixel up and to the left.
        Dim rect As Rectangle = New Rectangle(e.CellBounds.X - 1, e.CellBounds.Y - 1, e.CellBounds.Width, e.CellBounds.Height)
        Dim br As SolidBrush = New SolidBrush(e.CellStyle.BackColor)

        ' Because e.Handled skips the default painting, the current cell's selection colour has to
        ' be drawn here.
        If grd.CurrentCell.RowIndex = e.RowIndex And grd.CurrentCell.ColumnIndex = e.ColumnIndex Then
            br.Dispose() : br = New SolidBrush(SystemColors.Highlight)
        End If

        e.Graphics.FillRectangle(br, rect)
        br.Dispose()

        Dim cellPen = New Pen(grd.GridColor)
        e.Graphics.DrawRectangle(cellPen, rect)
        cellPen.Dispose()

        ' disegna rettangolo a colori
        rect = New Rectangle(e.CellBounds.X + e.CellBounds.Width - 18, e.CellBounds.Y + 1, 16, e.CellBounds.Height - 3)
        br = New SolidBrush(col)
        e.Graphics.FillRectangle(br, rect)
        br.Dispose()

        ' scrive stringa del colore
        br = New SolidBrush(e.CellStyle.ForeColor)
        ' The measured height centres the text vertically. For a cell height of 22 and a text
        ' height of 13, the offset is 9\2 = 4 pixels.
        Dim [dim] As SizeF = e.Graphics.MeasureString(sVal, e.CellStyle.Font, e.CellBounds.Width)

        e.Graphics.DrawString(sVal,
                            e.CellStyle.Font,
                            br,
                            e.CellBounds.X + 1,
                            e.CellBounds.Y + ((e.CellBounds.Height - [dim].Height) \ 2),
                            StringFormat.GenericDefault)

        br.Dispose()

        ' Marking the event handled stops the grid from painting over the custom drawing.
        e.Handled = True

    End Sub

    Private Sub grd_KeyDown(sender As Object, e As KeyEventArgs) Handles grd.KeyDown

        ' F2 (like Enter in KeyPress and a double-click) opens the editor for a cell through
        ' EditData.
        If e.KeyCode = Keys.F2 Then
            EditData(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)
        End If

    End Sub

    ''' <summary>
    ''' Header-like cells cannot stay selected: any cell in column 0, or whose Style is the very
    ''' same object as the header default style (a reference check), is deselected. Errors raised in
    ''' the loop are ignored, and Err.Clear resets the error state before returning.
    ''' </summary>
    Private Sub grd_SelectionChanged(sender As Object, e As EventArgs) Handles grd.SelectionChanged
        'verifica che non siano selezionate delle celle della colonna indice

        On Error Resume Next

        If Not grd.Enabled Then Exit Sub
        If grd.SelectedCells.Count = 0 Then Exit Sub

        For i As Integer = 0 To grd.SelectedCells.Count - 1
            If grd.SelectedCells(i).ColumnIndex = 0 Or
                grd.SelectedCells(i).Style Is grd.ColumnHeadersDefaultCellStyle Then
                grd.SelectedCells(i).Selected = False
            End If

        Next

        Err.Clear()

    End Sub

    Private Sub grd_CurrentCellChanged(sender As Object, e As EventArgs) Handles grd.CurrentCellChanged
        'verifica che la cella selezionata non sia della colonna indice

        If grd.CurrentCell Is Nothing Then Exit Sub
        ' Same rule as SelectionChanged, applied to the current cell.
        If grd.CurrentCell.ColumnIndex = 0 Then grd.CurrentCell.Selected = False
        If grd.CurrentCell.Style Is grd.ColumnHeadersDefaultCellStyle Then grd.CurrentCell.Selected = False

    End Sub

    Private Sub grd_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grd.CellDoubleClick
        EditData(e.RowIndex, e.ColumnIndex)

    End Sub

#End Region

    Private Sub grd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles grd.KeyPress

        If e.KeyChar = ChrW(Keys.Enter) Then
            EditData(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)
        End If


    End Sub

    Private Sub mnuViewPrg_Click(sender As Object, e As EventArgs)
        tbsMain.SelectedTab = tabPRG
        CmdMenuHandler()

    End Sub

    Private Sub mnuViewCdir_Click(sender As Object, e As EventArgs) Handles mnuViewCdir.Click
        tbsMain.SelectedTab = tabCDIR
        CmdMenuHandler()

    End Sub

    ''' <summary>
    ''' Each tab change refreshes the menus for the newly shown tab.
    ''' </summary>
    Private Sub tbsMain_Selected(sender As Object, e As TabControlEventArgs) Handles tbsMain.Selected
        CmdMenuHandler()

    End Sub

    ''' <summary>
    ''' The CDIR tab holds four panels: spCDIR splits the left half (spcLeft: panels 1 and 2) from
    ''' the right half (spcRight: panels 3 and 4). A close button unchecks its own menu item. The
    ''' layout is then rebuilt from the four Checked states, so menu clicks and button clicks end in
    ''' the same state.
    ''' </summary>
    Private Sub ViewPanel(sender As Object, e As EventArgs) Handles btnClose1.Click,
                                                        btnClose2.Click,
                                                        btnClose3.Click,
                                                        btnClose4.Click,
                                                        mnuViewCdir1.Click,
                                                        mnuViewCdir2.Click,
                                                        mnuViewCdir3.Click,
                                                        mnuViewCdir4.Click

        If sender Is btnClose1 Then
            mnuViewCdir1.Checked = False
            ' If the other half is already collapsed, the sibling panel is re-shown so that at
            ' least one panel stays visible. Example: closing panel 1 while panels 3 and 4 are
            ' hidden turns panel 2 on.
            If spCDIR.Panel2Collapsed And mnuViewCdir2.Checked = False Then mnuViewCdir2.Checked = True
        End If
        If sender Is btnClose2 Then
            mnuViewCdir2.Checked = False
            If spCDIR.Panel2Collapsed And mnuViewCdir1.Checked = False Then mnuViewCdir1.Checked = True
            myCfgPrg.cdir_p2 = 0
        End If
        If sender Is btnClose3 Then
            mnuViewCdir3.Checked = False
            If spCDIR.Panel1Collapsed And mnuViewCdir4.Checked = False Then mnuViewCdir4.Checked = True
        End If
        If sender Is btnClose4 Then
            mnuViewCdir4.Checked = False
            If spCDIR.Panel1Collapsed And mnuViewCdir3.Checked = False Then mnuViewCdir3.Checked = True
        End If

        ' A half collapses only when both of its panels are unchecked. Its inner panels are set
        ' only while the half is visible.
        spCDIR.Panel1Collapsed = Not (mnuViewCdir1.Checked Or mnuViewCdir2.Checked)
        If spCDIR.Panel1Collapsed = False Then
            spcLeft.Panel1Collapsed = Not mnuViewCdir1.Checked
            spcLeft.Panel2Collapsed = Not mnuViewCdir2.Checked
        End If

        spCDIR.Panel2Collapsed = Not (mnuViewCdir3.Checked Or mnuViewCdir4.Checked)
        If spCDIR.Panel2Collapsed = False Then
            spcRight.Panel1Collapsed = Not mnuViewCdir3.Checked
            spcRight.Panel2Collapsed = Not mnuViewCdir4.Checked
        End If

        mnuEdit.Enabled = False

        tbsMain.SelectedTab = tabCDIR

        ' True converts to -1 in Visual Basic, so Math.Abs stores each flag as 0 or 1 before the
        ' configuration is saved.
        myCfgPrg.cdir_p1 = Math.Abs(Val(mnuViewCdir1.Checked))
        myCfgPrg.cdir_p2 = Math.Abs(Val(mnuViewCdir2.Checked))
        myCfgPrg.cdir_p3 = Math.Abs(Val(mnuViewCdir3.Checked))
        myCfgPrg.cdir_p4 = Math.Abs(Val(mnuViewCdir4.Checked))
        Call Set_CfgPrg(myCfg.DirSys, myCfgPrg)

    End Sub

    Private Sub ViewPanelFD(sender As Object, e As EventArgs) Handles mnuViewFD.Click
        ' Radio devices are listed only when the panel becomes visible.
        spRadio.Panel2Collapsed = Not mnuViewFD.Checked
        If mnuViewFD.Checked Then
            ShowRadioDevices()
        End If

        mnuEdit.Enabled = False

        tbsMain.SelectedTab = tabCDIR

        myCfgPrg.cdir_fd = Math.Abs(Val(mnuViewFD.Checked))
        Call Set_CfgPrg(myCfg.DirSys, myCfgPrg)

    End Sub

    Private Sub ViewList(sender As Object, e As EventArgs) Handles btnView1.Click,
                                                                    btnView2.Click,
                                                                    btnView3.Click,
                                                                    btnView4.Click

        Dim lsw As ListView = Nothing
        If sender Is btnView1 Then lsw = lsw1
        If sender Is btnView2 Then lsw = lsw2
        If sender Is btnView3 Then lsw = lsw3
        If sender Is btnView4 Then lsw = lsw4

        ' The button image shows the view that the next click will switch to. Setting sender.image
        ' is late-bound.
        If lsw.View = View.Tile Then
            lsw.View = View.Details
            sender.image = My.Resources.ax16_viewicons
        Else
            lsw.View = View.Tile
            sender.image = My.Resources.ax16_viewdetails
        End If

    End Sub

    Private Sub ListKeyDown(sender As Object, e As KeyEventArgs) Handles lsw1.KeyDown,
                                                                         lsw2.KeyDown,
                                                                         lsw3.KeyDown,
                                                                         lsw4.KeyDown
    End Sub

    Private Sub ListSizeChanged(sender As Object, e As EventArgs) Handles lsw1.SizeChanged,
                                                                          lsw2.SizeChanged,
                                                                          lsw3.SizeChanged,
                                                                          lsw4.SizeChanged

        Dim lsw As ListView = Nothing

        If sender Is lsw1 Then lsw = lsw1
        If sender Is lsw2 Then lsw = lsw2
        If sender Is lsw3 Then lsw = lsw3
        If sender Is lsw4 Then lsw = lsw4

        If IsNothing(lsw) Then Exit Sub

        Try
            ' Only lists with two columns are resized. The first column takes half the width, and
            ' the second takes the rest minus 22 pixels. Example: a width of 301 gives 150.5,
            ' which rounds to the even value 150, so the second column is 301-150-22 = 129. Any
            ' exception here is ignored.
            If lsw.Columns.Count = 2 Then
                lsw.Columns(0).Width = lsw.Width / 2
                lsw.Columns(1).Width = lsw.Width - lsw.Columns(0).Width - 22
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets one list panel: it clears the list and its context menu, unchecks the dropdown's menu
    ''' items and removes the added toolbar items.
    ''' </summary>
    Private Sub DeleteAllObj(sender As Object, e As EventArgs) Handles btnObj1_Uncheck.Click,
                                                                       btnObj2_Uncheck.Click,
                                                                       btnObj3_Uncheck.Click,
                                                                       btnObj4_Uncheck.Click

        Dim tlb As ToolStrip
        Dim btn As ToolStripDropDownButton

        If sender Is btnObj1_Uncheck Then
            lsw1.Items.Clear()
            cmnuLsw1.Items.Clear()
            tlb = tlb1
            btn = btnObj1

        ElseIf sender Is btnObj2_Uncheck Then
            lsw2.Items.Clear()
            cmnuLsw2.Items.Clear()
            tlb = tlb2
            btn = btnObj2

        ElseIf sender Is btnObj3_Uncheck Then
            lsw3.Items.Clear()
            cmnuLsw3.Items.Clear()
            tlb = tlb3
            btn = btnObj3

        ElseIf sender Is btnObj4_Uncheck Then
            lsw4.Items.Clear()
            cmnuLsw4.Items.Clear()
            tlb = tlb4
            btn = btnObj4

        Else
            Exit Sub
        End If

        For Each obj In btn.DropDownItems
            ' Only menu items are unchecked. Separators and other item types in the dropdown are
            ' left alone.
            If obj.GetType.Name.ToLower = "toolstripmenuitem" Then obj.checked = False
        Next

        ' The loop runs backwards because disposing an item removes it from the collection and
        ' shifts the later indexes. Items tagged "DONOTDELETE" are kept.
        For i = tlb.Items.Count - 1 To 0 Step -1
            If tlb.Items(i).Tag <> "DONOTDELETE" Then
                tlb.Items(i).Dispose()
            End If
        Next

    End Sub

    Private Sub mnuLog_CheckedChanged(sender As Object, e As EventArgs) Handles mnuLog.CheckedChanged
        spLog.Panel2Collapsed = Not mnuLog.Checked

    End Sub

    Private Sub SavePrg(sender As Object, e As EventArgs) Handles btnSave.Click, mnuSave.Click

        ' Writes the whole buffer over the existing file at myPrgFile, then clears the
        ' unsaved-changes flag.
        System.IO.File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)

        SomethingToSave = False

    End Sub

    Private Sub btnMonitorClear_Click(sender As Object, e As EventArgs) Handles btnMonitorClear.Click
        RTB.Text = ""

    End Sub

    Private Sub btnMonitorClose_Click(sender As Object, e As EventArgs) Handles btnMonitorClose.Click
        mnuLog.Checked = False
        spLog.Panel2Collapsed = True

    End Sub

    Private Sub cmnuTrw2Copy_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Copy.Click
        If IsNothing(trw2.SelectedNode) Then Exit Sub

        ' In Tag mode the node's Name (its index) identifies the source. Otherwise the full Tag
        ' string is stored, so it can be parsed for "id:" and "ix:" at paste time.
        If trw2.Tag <> "" Then
            sNodeTagToCopy = trw2.SelectedNode.Name
        Else
            sNodeTagToCopy = trw2.SelectedNode.Tag
        End If


        cmnuTrw2Paste.Enabled = True

    End Sub

    Private Sub cmnuTrw2Paste_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Paste.Click

        If IsNothing(trw2.SelectedNode) Then Exit Sub
        ' Pasting onto the source node itself does nothing.
        If sNodeTagToCopy = trw2.SelectedNode.Tag Then Exit Sub

        If trw2.Tag <> "" Then
            TRW_CopyNode(sNodeTagToCopy, trw2.SelectedNode, myComm.Prg, myCN, cnMenu) : SomethingToSave = True

        Else
            ' Tag indexes are 1-based and are made 0-based here. For example, "ix:3" gives 2.
            Dim ixToCopy As Integer = GetParameter(sNodeTagToCopy, "ix:") - 1
            Dim ixToPaste As Integer = GetParameter(trw2.SelectedNode.Tag, "ix:") - 1
            Dim idp As String = GetParameter(sNodeTagToCopy, "id:")

            ' Each matching structd row describes one field: start byte sb, stride offset per
            ' index, byte count nb, mask mb, the offset2 mode, and an optional nrip repetitions
            ' spaced offsetrip bytes apart. Only rows with copia set are copied.
            Dim cm As New OleDbCommand("SELECT * from structd WHERE copia<>0 And idp=?", myCN)
            cm.Parameters.AddWithValue("@idp", Val(idp))
            Dim rd As OleDbDataReader = cm.ExecuteReader

            If rd.HasRows Then
                While (rd.Read)
                    If rd("nrip") = 0 Then
                        ' Example: sb=100 and offset=4 give byte 108 for ixToCopy=2 and byte 120
                        ' for ixToPaste=5.
                        Dim sb_byte As Long = rd("sb") + (ixToCopy * rd("offset"))
                        Dim sb_bytePaste As Long = rd("sb") + (ixToPaste * rd("offset"))

                        ' offset2 adds a further shift: 1 adds index\8, and 2 adds index Mod 8.
                        ' For index 10, that is +1 or +2.
                        Select Case rd!offset2
                            Case 1 'peso
                                sb_byte = sb_byte + (ixToCopy \ 8)
                                sb_bytePaste = sb_bytePaste + (ixToPaste \ 8)
                            Case 2 'peso
                                sb_byte = sb_byte + (ixToCopy Mod 8)
                                sb_bytePaste = sb_bytePaste + (ixToPaste Mod 8)
                        End Select

                        For j = 1 To rd("nb")

                            ' A mask of &HFFFFFFFF copies one bit per byte: bit (ixToCopy Mod 8)
                            ' of the source goes to bit (ixToPaste Mod 8) of the target. Example:
                            ' index 9 reads the bit with value 2, and index 4 writes the bit with
                            ' value 16.
                            If (rd("mb") = &HFFFFFFFF) Then
                                Dim b As Integer = 0
                                If (myComm.Prg(sb_byte + j - 1) And (2 ^ (ixToCopy Mod 8))) <> 0 Then
                                    b = 1
                                End If
                                myComm.Prg(sb_bytePaste + j - 1) = (myComm.Prg(sb_bytePaste + j - 1) And Not (2 ^ (ixToPaste Mod 8))) Or (b * (2 ^ (ixToPaste Mod 8)))
                            Else
                                ' Only the bits in mb are replaced. Example: with mb=&H0F, a
                                ' target of &HA5 and a source of &H3C, the result is &HA0 Or &H0C
                                ' = &HAC.
                                myComm.Prg(sb_bytePaste + j - 1) = (myComm.Prg(sb_bytePaste + j - 1) And Not rd!mb) Or (myComm.Prg(sb_byte + j - 1) And rd!mb)
                            End If
                        Next
                    Else
                        ' Repeated fields run the same copy nrip times, each block offsetrip bytes
                        ' further on. With offsetrip=32, the block for i=1 starts 32 bytes after
                        ' the first.
                        For i = 0 To rd("nrip") - 1
                            Dim sb_byte As Long = rd("sb") + (ixToCopy * rd("offset")) + (i * rd("offsetrip"))
                            Dim sb_bytePaste As Long = rd("sb") + (ixToPaste * rd("offset")) + (i * rd("offsetrip"))

                            Select Case rd!offset2
                                Case 1 'peso
                                    sb_byte = sb_byte + (ixToCopy \ 8)
                                    sb_bytePaste = sb_bytePaste + (ixToPaste \ 8)
                                Case 2 'peso
                                    sb_byte = sb_byte + (ixToCopy Mod 8)
                                    sb_bytePaste = sb_bytePaste + (ixToPaste Mod 8)
                            End Select

                            For j = 1 To rd("nb")
                                If (rd("mb") = &HFFFFFFFF) Then
                                    Dim b As Integer = 0
                                    If (myComm.Prg(sb_byte + j - 1) And (2 ^ (ixToCopy Mod 8))) <> 0 Then
                                        b = 1
                                    End If
                                    myComm.Prg(sb_bytePaste + j - 1) = (myComm.Prg(sb_bytePaste + j - 1) And Not (2 ^ (ixToPaste Mod 8))) Or (b * (2 ^ (ixToPaste Mod 8)))
                                Else
                                    myComm.Prg(sb_bytePaste + j - 1) = (myComm.Prg(sb_bytePaste + j - 1) And Not rd!mb) Or (myComm.Prg(sb_byte + j - 1) And rd!mb)
                                End If
                            Next
                        Next
                    End If
                End While
            End If
            rd.Close()
            cm.Dispose()

            ' The grid is reloaded for nodeTrw2, the node last selected in trw2, using its 1-based index
            ' as in AfterSelect.
            idp = GetParameter(nodeTrw2.Tag, "id:")
            ixToPaste = GetParameter(nodeTrw2.Tag, "ix:")
            LoadData(Val(idp), ixToPaste, myCN, grd, myComm.Prg)

            ' Updates the node's display from the changed buffer.
            RefreshNode2(nodeTrw2, myCN, myComm.Prg)
        End If
    End Sub

    Private Sub cmnuTrw2New_Click(sender As Object, e As EventArgs) Handles cmnuTrw2New.Click

        If IsNothing(trw2.SelectedNode) Then Exit Sub

        ' TRW_AddNode returns the new node. Selecting it fires AfterSelect, which loads the node's
        ' data.
        Dim n As TreeNode = TRW_AddNode(trw2.SelectedNode, myComm.Prg, myCN, cnMenu) : SomethingToSave = True
        trw2.SelectedNode.Expand()
        trw2.SelectedNode = n

    End Sub

    Private Sub cmnuTrw2Del_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Del.Click

        If IsNothing(trw2.SelectedNode) Then Exit Sub

        TRW_DelNode(trw2.SelectedNode, myComm.Prg, cnMenu) : SomethingToSave = True

    End Sub

    ''' <summary>
    ''' Writes a list item's check state into the buffer. The LoadingData flag skips check changes
    ''' made while the list is being filled. The current grid cell supplies the tbl id and the map
    ''' value used to find the tbl row.
    ''' </summary>
    Private Sub lsw_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lsw.ItemCheck


        If LoadingData Then Exit Sub
        Cursor = Cursors.WaitCursor

        'legge dalla griglia la tbl e il map
        Dim tbl = GetParameter(grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Tag, "tbl:")
        Dim map = GetParameter(grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Tag, "value:")

        'legge la tbl
        Dim cm As New OleDbCommand("SELECT * FROM tbl WHERE idP=? And map=?", myCN)
        cm.Parameters.AddWithValue("@idP", Val(tbl))
        cm.Parameters.AddWithValue("@map", Val(map))
        Dim rd As OleDbDataReader = cm.ExecuteReader

        ' Only the first matching row is used. If no row matches, nothing is written.
        If rd.HasRows Then

            rd.Read()

            Dim sVal As String = "-"

            ' An unchecked item writes "-". A checked item writes the character Chr(164) and shows
            ' in bold. An indeterminate state keeps "-" and leaves the font unchanged.
            If e.NewValue = CheckState.Unchecked Then
                lsw.Items(e.Index).Font = myCfgDrawing.Font

            ElseIf e.NewValue = CheckState.Checked Then

                sVal = Chr(164)
                lsw.Items(e.Index).Font = myCfgDrawing.FontBold

            End If

            Dim ix As Integer = 0
            ' The index comes from the selected trw2 node when the tree has nodes, and otherwise
            ' from the grid cell's tag.
            If trw2.Nodes.Count > 0 Then
                ix = Val(GetParameter(trw2.SelectedNode.Tag, "ix:"))
            Else
                ix = Val(GetParameter(grd.Rows(grd.CurrentCell.RowIndex).Cells(grd.CurrentCell.ColumnIndex).Tag, "ix:"))
            End If

            ' The item position passed here is 1-based: e.Index+1.
            Prg_SetValue(sVal, e.Index + 1, ix, rd, myCN, myComm.Prg)

        End If
        rd.Close()
        cm.Dispose()

        Cursor = Cursors.Default

    End Sub

    Private Sub chk_Click(sender As Object, e As EventArgs) Handles chk.Click
        For i = 0 To lsw.Items.Count - 1
            ' Each change raises ItemCheck, so every item is written to the buffer separately.
            lsw.Items(i).Checked = True
        Next

    End Sub

    Private Sub unchk_Click(sender As Object, e As EventArgs) Handles unchk.Click
        For i = 0 To lsw.Items.Count - 1
            lsw.Items(i).Checked = False
        Next

    End Sub

    ''' <summary>
    ''' Counts the structd rows with rip set for the selected node's id. Returns 0 when no node is
    ''' selected or no row is returned.
    ''' </summary>
    Private Function GetNumRipBlock(trw As TreeView) As Integer

        GetNumRipBlock = 0

        If IsNothing(trw.SelectedNode) Then Exit Function

        Dim idp As Long = GetParameter(trw.SelectedNode.Tag, "id:")
        Dim cm As New OleDbCommand("SELECT count(id) FROM structd WHERE rip<>0 And idp=" & idp.ToString(), myCN)
        Dim rd As OleDbDataReader = cm.ExecuteReader

        If rd.HasRows Then
            rd.Read()
            GetNumRipBlock = rd(0)
        End If
        rd.Close()
        cm.Dispose()

    End Function

End Class
