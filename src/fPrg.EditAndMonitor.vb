' Handles the editing and monitoring side of the program form. An edit typed into txtAUX starts a
' short timer whose tick writes the value into the grid cell's tag, into the program buffer
' through the parameter's STRUCT row, and into any dependent parameters listed in structR, then
' reloads the grid or tree as the STRUCT row's idh asks. Tree and grid context menus pass command
' codes 42 or 43 to shared send routines, and OpenMemory dumps the communication memory to a .mem
' file beside the program file. RefreshNode, OpenMemory and RTB_WriteLog check InvokeRequired
' first, so they may be called from worker threads. EditCellRow and EditCellColumn tie the timer
' tick to the cell being edited.
Imports System.Data.OleDb

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

#Region "fPrg - Declaration"
    ''' <summary>
    ''' Holds a background and a foreground color as one value.
    ''' </summary>
    Public Structure tColor
        Dim backcolor As Color
        Dim forecolor As Color
    End Structure

#End Region

#Region "fPrg - Variables"

#End Region

#Region "fPrg - Subroutine"

    Private Function OpenMemory() As Boolean
        ' Can be called from other threads; the work is moved to the UI thread. True when the
        ' dump was written.
        If Me.InvokeRequired Then
            Return Me.Invoke(New Func(Of Boolean)(AddressOf OpenMemory))
        Else
            Try
                ' The dump takes the program file's name and folder with the extension replaced,
                ' e.g. dir\radio.prg gives dir\radio.mem, and a file of that name is overwritten.
                Dim f As String = System.IO.Path.GetFileNameWithoutExtension(myPrgFile)
                f = f & ".mem"
                f = System.IO.Path.Combine(IO.Path.GetDirectoryName(myPrgFile), f)
                System.IO.File.WriteAllBytes(f, myComm.Memory.ToArray)
                ' The result is set before the file is opened, so a failure inside mMain.OpenFile
                ' is logged but True is still returned.
                OpenMemory = True
                mMain.OpenFile(myCpy, f, fMain, Me.Text, myPrgFile)
            Catch ex As Exception
                ' the monitor tells that the dump was not written
                RTB_WriteLog(ex.Message)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Reloads the grid for the selected tree node and then reselects the cell at the same row and
    ''' column index; nothing happens when the grid has no current cell.
    ''' </summary>
    Private Sub RefreshNode()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshNode))
        Else
            Dim r As Integer = -1, c As Integer = -1
            If IsNothing(grd.CurrentCell) = False Then
                r = grd.CurrentCell.RowIndex
                c = grd.CurrentCell.ColumnIndex
            Else
                Exit Sub
            End If
            ' With an empty second tree, both side panels are hidden and the grid shows the first
            ' tree's selected node at index 0.
            If trw2.Nodes.Count = 0 Then
                sp1.Panel2Collapsed = True
                sp2.Panel2Collapsed = True
                LoadData(GetParameter(trw1.SelectedNode.Tag, "id:"), 0, myCN, grd, myComm.Prg)
            Else
                sp2.Panel2Collapsed = True
                Dim idp, ix As String
                ' A non-empty trw2.Tag holds the parent id for every node and the node Name is the
                ' index; otherwise each node carries both in its own Tag.
                If trw2.Tag <> "" Then
                    idp = trw2.Tag
                    ix = trw2.SelectedNode.Name
                    ' An index below 5, e.g. node Name "3", empties the grid and leaves before
                    ' TRW2_SetMenu and before the cell is reselected.
                    If Val(ix) < 5 Then
                        grd.Rows.Clear()
                        grd.Columns.Clear()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                Else
                    idp = GetParameter(trw2.SelectedNode.Tag, "id:")
                    ix = GetParameter(trw2.SelectedNode.Tag, "ix:")
                End If
                LoadData(Val(idp), Val(ix), myCN, grd, myComm.Prg)
                TRW2_SetMenu()
            End If
            ' Assumes the reloaded grid still has row r and column c.
            grd.CurrentCell = grd.Rows(r).Cells(c)
        End If
    End Sub

    Private Sub RTB_WriteLog(ByVal sLog As String, Optional ByVal bc As Color = Nothing, Optional ByVal fc As Color = Nothing)
        ' Marshals to the UI thread with the same arguments and returns, so the rest runs on the
        ' thread that owns RTB.
        If InvokeRequired Then Invoke(New Action(Of String, Color, Color)(AddressOf RTB_WriteLog), sLog, bc, fc) : Return
        ' The trailing space is why the coloring below subtracts 1: the selection covers exactly
        ' sLog and not the space.
        Dim s As String = sLog & " "
        ' A newline goes before the entry only when text already exists, so the box does not start
        ' with an empty line.
        If RTB.Lines.Count > 0 Then s = vbNewLine & s
        RTB.SuspendLayout()
        RTB.SelectionStart = RTB.TextLength
        RTB.AppendText(s) 'add new line
        ' Colors are applied only when both are given; an omitted Color is the empty default,
        ' which leaves the text in the box's own colors.
        If bc.IsEmpty = False And fc.IsEmpty = False Then
            ' Example: after the append TextLength is 20 and sLog is "Error" (5 chars), so the
            ' selection starts at 14 and spans 5, leaving the space at 19 unselected.
            RTB.SelectionStart = RTB.TextLength - sLog.Length - 1
            RTB.SelectionLength = sLog.Length
            RTB.SelectionBackColor = bc
            ' Mono non dipinge lo sfondo della selezione: li' il testo prende il colore di sfondo, se non e' chiaro
            RTB.SelectionColor = If(Type.GetType("Mono.Runtime") IsNot Nothing AndAlso bc.GetBrightness < 0.9, bc, fc)
        End If
        RTB.ResumeLayout()
    End Sub

    Private Sub RTB_TextChanged(sender As Object, e As EventArgs) Handles RTB.TextChanged
        ' Appending leaves the caret at the end, so the view follows the newest log line.
        RTB.ScrollToCaret()
    End Sub

    Private Sub cmnuTrw1Rec_Click(sender As Object, e As EventArgs) Handles cmnuTrw1Rec.Click
        ' Tree menus send the block of the selected node: Send items use code 42 and Rec items 43,
        ' and the menu caption is passed along as the command's text.
        SendCommandBlockParameter(43, trw1, sender.text)
    End Sub

    Private Sub cmnuTrw1Send_Click(sender As Object, e As EventArgs) Handles cmnuTrw1Send.Click
        SendCommandBlockParameter(42, trw1, sender.text)
    End Sub

    Private Sub cmnuTrw2Rec_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Rec.Click
        SendCommandBlockParameter(43, trw2, sender.text)
    End Sub

    Private Sub cmnuTrw2Send_Click(sender As Object, e As EventArgs) Handles cmnuTrw2Send.Click
        SendCommandBlockParameter(42, trw2, sender.text)
    End Sub

    Private Sub cmnuGrdRec_Click(sender As Object, e As EventArgs) Handles cmnuGrdRec.Click
        ' Grid menus act on the single current parameter with the same codes as the tree menus.
        SendCommandSingleParameter(43, sender.text)
    End Sub

    Private Sub cmnuGrdSend_Click(sender As Object, e As EventArgs) Handles cmnuGrdSend.Click
        SendCommandSingleParameter(42, sender.text)
    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click, mnuTest.Click
        ' Each click opens another non-modal fPrgCmd window sharing this form's myComm.
        Dim fp As New fPrgCmd
        fp.myCaller = myComm
        fp.Show()
    End Sub

    Private Sub cmnuGrdEdit_Click(sender As Object, e As EventArgs) Handles cmnuGrdEdit.Click
        ' Guards against a missing cell and against header cells, whose row or column index is -1,
        ' before EditData starts the edit.
        If IsNothing(grd.CurrentCell) = True Then Exit Sub
        If grd.CurrentCell.RowIndex < 0 Then Exit Sub
        If grd.CurrentCell.ColumnIndex < 0 Then Exit Sub
        EditData(grd.CurrentCell.RowIndex, grd.CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' txtAUX.Text carries the text to display and txtAUX.Tag the raw value; the target cell comes
    ''' from EditCellRow and EditCellColumn.
    ''' </summary>
    Private Sub tmrSaveData_Tick(sender As Object, e As EventArgs) Handles tmrSaveData.Tick
        ' Stopping first makes the tick a one-shot; the next edit starts the timer again from
        ' txtAUX_TextChanged.
        tmrSaveData.Stop()
        Dim idh As String = ""
        If txtAUX.Text = "" Then Exit Sub
        Dim R As Integer = EditCellRow, C As Integer = EditCellColumn
        ' An unchanged display text counts as no edit: the box is cleared and nothing is saved or
        ' flagged.
        If grd.Rows(R).Cells(C).Value = txtAUX.Text Then
            txtAUX.Text = ""
            Exit Sub
        End If
        SomethingToSave = True
        Dim type As String = GetParameter(grd.Rows(R).Cells(C).Tag, "type:")
        ' For type 1 cells with table 1, 3 or 5 the grid shows one asterisk per character, e.g.
        ' "1234" as "****", while the tag still receives the real value below.
        If Val(type) = 1 Then
            type = GetParameter(grd.Rows(R).Cells(C).Tag, "tbl:")
            Select Case Val(type)
                Case 1, 3, 5
                    grd.Rows(R).Cells(C).Value = StrDup(txtAUX.Text.Length, "*")
                Case Else
                    grd.Rows(R).Cells(C).Value = txtAUX.Text
            End Select
        Else
            grd.Rows(R).Cells(C).Value = txtAUX.Text
        End If
        SetParameter(grd.Rows(R).Cells(C).Tag, "value:", txtAUX.Tag)

        ' The cell tag carries the STRUCT id and the indexes ix and ixp used to address the value
        ' in the program buffer.
        Dim id As Long = GetParameter(grd.Rows(R).Cells(C).Tag, "id:")
        Dim ix As Integer = GetParameter(grd.Rows(R).Cells(C).Tag, "ix:")
        Dim ixp As Integer = GetParameter(grd.Rows(R).Cells(C).Tag, "ixp:")
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM STRUCT WHERE id=" & id.ToString, myCN)
        Dim myReader As OleDbDataReader = cmd.ExecuteReader
        Try
            If myReader.HasRows Then
                myReader.Read()
                If IsDBNull(myReader("idh")) = False Then idh = myReader("idh")
                ' When nb or mb is 0 the value goes through the tblcalc calculation as a number,
                ' and only if tblcalc is set; otherwise Prg_SetValue writes it using the full
                ' STRUCT row.
                If myReader.Item("nb") = 0 Or myReader.Item("mb") = 0 Then
                    If IsDBNull(myReader("tblcalc")) = False Then Prg_SetValueCalc(Val(txtAUX.Tag), ix, myReader("tblcalc"), myCN, myComm.Prg)
                Else
                    Prg_SetValue(txtAUX.Tag, ix, ixp, myReader, myCN, myComm.Prg)
                End If
            End If
        Finally
            ' closed also when a value can't be written, so the connection stays free
            myReader.Close()
            cmd.Dispose()
        End Try

        type = GetParameter(grd.Rows(R).Cells(C).Tag, "type:")
        ' Type 4 cells have their object data redrawn, as a list when grd.Tag is 3 and as a grid
        ' otherwise.
        If Val(type) = 4 Then
            If Val(grd.Tag) = 3 Then
                RefreshObjData_AsList(R, C, myComm.Prg)
            Else
                RefreshObjData_AsGrid(R, C, myComm.Prg)
            End If
        End If

        ' Each structR row for the edited id names a target id (ripid), a comparison value
        ' (ruleval1), a rule and the value to write (ripvalue).
        Dim cmd2 As New OleDb.OleDbCommand("SELECT * FROM structR WHERE idp=" & id.ToString, myCN)
        Dim myReader2 As OleDbDataReader = cmd2.ExecuteReader
        If myReader2.HasRows Then
            Do While myReader2.Read()
                cmd = New OleDb.OleDbCommand("SELECT * FROM STRUCT WHERE id=" & myReader2("ripid").ToString, myCN)
                myReader = cmd.ExecuteReader
                If myReader.HasRows Then
                    myReader.Read()
                    Dim f As Boolean = False
                    ' Rule 1 fires when the new raw value differs from ruleval1; any other rule
                    ' fires when it equals it.
                    Select Case myReader2.Item("rule")
                        Case 1
                            f = myReader2.Item("ruleval1") <> txtAUX.Tag
                        Case Else
                            f = myReader2.Item("ruleval1") = txtAUX.Tag
                    End Select
                    If f = True Then
                        ' The dependent value is written at the same ix and ixp as the edited
                        ' cell.
                        Prg_SetValue(myReader2.Item("ripvalue"), ix, ixp, myReader, myCN, myComm.Prg)
                        Dim myFound As Boolean = False
                        ' The grid is scanned for the first cell with the target id and the same
                        ' ix, and both loops stop at that match, so a target not shown in the grid
                        ' is written to the buffer only.
                        For r2 As Integer = 0 To grd.RowCount - 1
                            For c2 As Integer = 0 To grd.ColumnCount - 1
                                If IsNothing(grd.Rows(r2).Cells(c2).Tag) = False Then
                                    If Val(GetParameter(grd.Rows(r2).Cells(c2).Tag, "id:")) = myReader2.Item("ripid") And
                                            Val(GetParameter(grd.Rows(r2).Cells(c2).Tag, "ix:")) = ix Then
                                        SetParameter(grd.Rows(r2).Cells(c2).Tag, "value:", myReader2.Item("ripvalue"))
                                        ' With tbl 0 the tag holds "-" for a ripvalue of 0 and
                                        ' Chr(164) for any other value instead of the number.
                                        If myReader.Item("tbl") = 0 Then
                                            If myReader2.Item("ripvalue") = 0 Then
                                                SetParameter(grd.Rows(r2).Cells(c2).Tag, "value:", "-")
                                            Else
                                                SetParameter(grd.Rows(r2).Cells(c2).Tag, "value:", Chr(164))
                                            End If
                                        End If
                                        Dim AuxTxt As String = ""
                                        ' Type 5 values are formatted with the tag of a cell t
                                        ' places back, rows up when grd.Tag is 3 and columns left
                                        ' otherwise; a type2 of 0 counts as 1.
                                        If myReader("type") = 5 Then
                                            Dim t As Integer = myReader("type2")
                                            If t = 0 Then t = 1
                                            If Val(grd.Tag) = 3 Then
                                                AuxTxt = grd.Rows(r2 - t).Cells(1).Tag
                                            Else
                                                AuxTxt = grd.Rows(r2).Cells(c2 - t).Tag
                                            End If
                                        End If

                                        Dim AuxTag As String = GetParameter(grd.Rows(r2).Cells(c2).Tag, "value:")
                                        grd.Rows(r2).Cells(c2).Value = Prg_GetFormattedValue(AuxTag, AuxTxt, myComm.Prg, myReader, cmd.Connection)
                                        myFound = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If myFound Then
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' Each inner reader is closed before the next structR row is read.
                myReader.Close()
                cmd.Dispose()
            Loop
        End If
        myReader2.Close()
        cmd2.Dispose()

        If idh.Length > 0 Then
            ' The refresh target is the three characters after "refresh:", found regardless of
            ' case, e.g. "x;refresh:grd" gives "grd"; without that marker idh itself must be the
            ' target.
            Dim ip As Integer = InStr(idh, "refresh:", CompareMethod.Text)
            If ip > 0 Then
                idh = Mid(idh, ip + "refresh:".Length, 3)
            End If
            Select Case idh
                Case "grd"
                    RefreshRow(R, myCN, myComm.Prg)
                Case "tw2"
                    ' With a trw2.Tag the node text is rebuilt and the grid reloaded under that
                    ' parent; otherwise RefreshNode2 reloads the node.
                    If trw2.Tag <> "" Then
                        nodeTrw2.Text = TRW_GetNodeText(Val(nodeTrw2.Name), myComm.Prg, myCN, 0, 0)
                        ix = Val(GetParameter(nodeTrw2.Tag, "ix:"))
                        LoadData(Val(trw2.Tag), nodeTrw2.Name, myCN, grd, myComm.Prg)
                    Else
                        RefreshNode2(nodeTrw2, myCN, myComm.Prg)
                    End If
                ' Any other target clears idh, which also skips the grid reload further down.
                Case Else
                    idh = ""
            End Select
        End If

        ' Cancel is the default so the block is skipped for a single cell; the prompt appears only
        ' with more than one selected cell.
        Dim myR As Integer = MsgBoxResult.Cancel
        If grd.SelectedCells.Count > 1 Then myR = MsgBox(GetTXT(728, cnMain), MsgBoxStyle.OkCancel + MsgBoxStyle.Question, myCfg.SoftwareName)
        If myR = MsgBoxResult.Ok Then
            Dim myV As String = ""
            For i As Integer = 0 To grd.SelectedCells.Count - 1
                If grd.SelectedCells(i).RowIndex <> R Or grd.SelectedCells(i).ColumnIndex <> C Then
                    ' Another selected cell gets the same raw value and text only when its type
                    ' matches the edited cell's type, and is written through its own STRUCT row
                    ' and indexes, with the type 4 redraw.
                    If type = GetParameter(grd.SelectedCells(i).Tag, "type:") Then
                        myV = txtAUX.Tag
                        grd.SelectedCells(i).Value = txtAUX.Text
                        SetParameter(grd.SelectedCells(i).Tag, "value:", myV)
                        id = GetParameter(grd.SelectedCells(i).Tag, "id:")
                        ix = GetParameter(grd.SelectedCells(i).Tag, "ix:")
                        ixp = GetParameter(grd.SelectedCells(i).Tag, "ixp:")
                        cmd = New OleDbCommand("SELECT * FROM STRUCT WHERE id=" & id.ToString, myCN)
                        myReader = cmd.ExecuteReader
                        If myReader.HasRows Then
                            myReader.Read()
                            Prg_SetValue(myV, ix, ixp, myReader, myCN, myComm.Prg)
                        End If
                        myReader.Close()
                        cmd.Dispose()
                        If Val(type) = 4 Then
                            If Val(grd.Tag) = 3 Then
                                RefreshObjData_AsList(grd.SelectedCells(i).RowIndex, grd.SelectedCells(i).ColumnIndex, myComm.Prg)
                            Else
                                RefreshObjData_AsGrid(grd.SelectedCells(i).RowIndex, grd.SelectedCells(i).ColumnIndex, myComm.Prg)
                            End If
                        End If

                    End If
                End If
            Next
        End If

        If idh.Length > 0 Then
            Dim nodeId As String = "", nodeIx As String = ""
            ' The reload source follows the layout: the first tree's node when the second panel is
            ' collapsed, no reload when trw2.Tag is set, otherwise the second tree's node.
            If sp1.Panel2Collapsed Then
                nodeId = GetParameter(nodeTrw1.Tag, "id:")
                nodeIx = 0
                LoadData(Val(nodeId), Val(nodeIx), myCN, grd, myComm.Prg)
            ElseIf trw2.Tag <> "" Then
            Else
                nodeId = GetParameter(nodeTrw2.Tag, "id:")
                nodeIx = GetParameter(nodeTrw2.Tag, "ix:")
                LoadData(Val(nodeId), Val(nodeIx), myCN, grd, myComm.Prg)
            End If
            ' The edited cell is reselected after the reload.
            grd.CurrentCell = grd.Rows(R).Cells(C)
        End If

        ' Clearing the box does not start the timer again, because txtAUX_TextChanged ignores
        ' empty text; the -1 indexes mark that no edit is pending.
        txtAUX.Text = ""
        EditCellRow = -1
        EditCellColumn = -1

        LoadData_Lsw()
    End Sub

    Private Sub txtAUX_TextChanged(sender As Object, e As EventArgs) Handles txtAUX.TextChanged
        ' Each non-empty change sets a 15 ms interval and starts the timer, so the save in
        ' tmrSaveData_Tick runs shortly after the text is set instead of inside this event.
        If txtAUX.Text = "" Then Exit Sub
        tmrSaveData.Interval = 15
        tmrSaveData.Start()
    End Sub

    Private Sub mnuViewOnlyProgrammedItems_Click(sender As Object, e As EventArgs) Handles mnuViewOnlyProgrammedItems.Click
        ' The setting is saved before panels and devices are rebuilt; radio status is refreshed
        ' only while communication runs.
        myCfgPrg.cdir_all = Math.Abs(Val(Not mnuViewOnlyProgrammedItems.Checked))
        Set_CfgPrg(myCfg.DirSys, myCfgPrg)
        LoadCdirPanels()
        ShowRadioDevices()
        If myComm.IsRunning Then RefreshStatoRadio()
    End Sub

    Public Sub RefreshBuffer(b() As Byte)
        ' The bytes are appended to the end of the program buffer that the cell edits read and
        ' write.
        myComm.Prg.AddRange(b)
    End Sub

    Private Sub mnuStopUpdateFW_Click(sender As Object, e As EventArgs)
        ' Sends command 132 with no data and the menu caption as text.
        myComm.SetCommand(132, Nothing, sender.text)
    End Sub

    Private Sub btnCloseFD_Click(sender As Object, e As EventArgs) Handles btnCloseFD.Click
        ' The menu check is cleared as well, so it matches the hidden panel.
        spRadio.Panel2Collapsed = True
        mnuViewFD.Checked = False
    End Sub

    Private Sub fPrg_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' F5 does the same rebuild as changing the view filter.
            Case Keys.F5
                LoadCdirPanels()
                ShowRadioDevices()
                If myComm.IsRunning Then RefreshStatoRadio()
        End Select
    End Sub

#End Region

End Class
