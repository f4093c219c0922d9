' Connects the program editor to the device link in `myComm`. It sends selected parameters,
' repeated blocks and audio messages from the in-memory program image `myComm.Prg`, and it
' restores a node's copyable fields from a reference `.prg` file. `StartComm` sets the address and
' starts two workers. `BGWConnect` opens a serial or network link. `BGW` polls every 100 ms: it
' drains the log and event queues, saves the image, merges shifted blocks, stores downloaded audio
' and writes everything to the log box. `CmdMenuHandler` rebuilds menu and toolbar state on the UI
' thread. It runs from the worker while the link runs or connects, and once more when the worker
' stops.
Option Explicit On
Imports System.ComponentModel
Imports System.Data.OleDb
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the image to `myPrgFile` first, then returns early when `GetNumRipBlock` reports no
    ''' blocks for the tree. Otherwise it queues one `cmdix` command for each `structd` row with
    ''' `rip&lt;&gt;0` under the selected node, taken in id order.
    ''' </summary>
    Private Sub SendCommandBlockParameter(ByVal cmdix As Integer, ByVal trw As TreeView, ByVal cmdText As String)
        IO.File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
        If GetNumRipBlock(trw) = 0 Then Exit Sub
        Dim idp As Long
        ' The `id:` of the selected node's tag picks the `structd` rows through their `idp`
        ' column.
        idp = GetParameter(trw.SelectedNode.Tag, "id:")
        Dim ix As Long
        ' indice del nodo da 0 (i nodi di trw1 non hanno ix:)
        ix = Math.Max(Val(GetParameter(trw.SelectedNode.Tag, "ix:")) - 1, 0)
        Dim cmdx As New OleDbCommand("SELECT * FROM structd WHERE rip<>0 And idp=" & idp.ToString & " ORDER BY id", myCN)
        Dim rX As OleDbDataReader = cmdx.ExecuteReader
        Dim rip As Integer
        Dim block As List(Of Byte)
        ' un blocco per riga (e per ognuna delle nrip ripetizioni ogni offsetrip byte), posizione come in cmnuTrw2Reset
        Do While rX.Read
            ' An `nrip` of 0 still sends one block, because `Math.Max` raises the count to 1.
            For rip = 0 To Math.Max(rX("nrip"), 1) - 1
                ' Example: with sb=100, ix=2, offset=4, rip=1 and offsetrip=10, p = 100 + 8 + 10 =
                ' 118.
                Dim p As Integer = rX("sb") + ix * rX("offset") + rip * rX("offsetrip")
                ' When `offset2` is 1, the position moves one byte for every 8 indices (ix=10 adds
                ' 1). When it is 2, it moves ix Mod 8 bytes instead.
                If rX("offset2") = 1 Then p += ix \ 8
                If rX("offset2") = 2 Then p += ix Mod 8
                ' A mask of -1 selects only bit ix Mod 8; for example, ix=10 gives 1<<2 = 4. Any
                ' other `mb` value is passed on as the mask.
                block = ParBlock(p, rX("nb"), If(rX("mb") = -1, 1 << (ix Mod 8), rX("mb")), myComm.Prg)
                myComm.SetCommand(cmdix, block, cmdText)
            Next
        Loop
        rX.Close()
        cmdx.Dispose()
    End Sub
    ''' <summary>
    ''' Maps an audio object name to the index byte used in audio commands, from 1 to 7. A name that
    ''' matches no case returns 0. The first matching case wins.
    ''' </summary>
    Public Function GetAudioIndexByObj(ByVal obj As String) As Integer
        GetAudioIndexByObj = 0
        Select Case obj
            Case GetObj(mConst.tObj.SOUNDPHRASE)
                Return 1
            Case GetObj(mConst.tObj.SOUNDTABS)
                Return 2
            Case GetObj(mConst.tObj.AIRAC)
                Return 3
            Case GetObj(mConst.tObj.SOUNDTITLES)
                Return 4
            Case "VOXIA"
                Return 5
            Case "RFA"
                Return 6
            Case "VOCABOLARIO"
                Return 7
        End Select
    End Function
    ''' <summary>
    ''' Handles each selected grid cell in turn. The cell's `id:` finds its `struct` row, and the
    ''' row, `ix:`, `ixp:` and the image give the command block. For commands 42 and 43, a cell
    ''' whose tag holds `audio:` also queues an audio transfer.
    ''' </summary>
    Private Sub SendCommandSingleParameter(ByVal cmdix As Integer, ByVal cmdText As String)
        IO.File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
        Dim id As Long
        Dim ix As Long
        Dim ixp As Long
        Dim i As Integer
        Dim cmdx As OleDbCommand
        Dim rX As OleDbDataReader
        Dim bb As List(Of Byte)
        For i = 0 To grd.SelectedCells.Count - 1
            id = Val(GetParameter(grd.SelectedCells(i).Tag, "id:"))
            ix = Val(GetParameter(grd.SelectedCells(i).Tag, "ix:"))
            ixp = Val(GetParameter(grd.SelectedCells(i).Tag, "ixp:"))
            cmdx = New OleDbCommand("SELECT * FROM struct WHERE id=" & id.ToString, myCN)
            rX = cmdx.ExecuteReader
            If rX.HasRows Then
                rX.Read()
                ' For command 42, a row with a nonzero `locked` value skips the whole cell,
                ' including its audio transfer.
                If cmdix = 42 And Not IsDBNull(rX.Item("locked")) Then
                    If rX.Item("locked") <> 0 Then
                        rX.Close()
                        cmdx.Dispose()
                        Continue For
                    End If
                End If

                ' `GetBlockSingleParameter` may return `Nothing`, and then no parameter command is
                ' queued for this cell.
                bb = GetBlockSingleParameter(cmdix, ix, ixp, rX, myComm.Prg)
                If Not IsNothing(bb) Then
                    myComm.SetCommand(cmdix, bb, cmdText)
                End If
            End If
            If cmdix = 42 Or cmdix = 43 Then
                Dim file As String = GetParameter(grd.SelectedCells(i).Tag, "audio:")
                If file.Length > 0 Then
                    ' Leaves half a second between the parameter command and the audio command
                    ' that follows.
                    Threading.Thread.Sleep(500)
                    If IsNothing(bb) Then bb = New List(Of Byte)
                    bb.Clear()
                    ' The first byte is the audio index, which is 0 for a name
                    ' `GetAudioIndexByObj` does not know.
                    bb.Add(GetAudioIndexByObj(file))
                    ' The message number is ix, or ixp when ix is 0, sent low byte first. For
                    ' example, 300 becomes 44, 1. Only values up to 65535 fit.
                    If ix = 0 Then
                        bb.Add(ixp Mod 256)
                        bb.Add(ixp \ 256)
                    Else
                        bb.Add(ix Mod 256)
                        bb.Add(ix \ 256)
                    End If

                    If cmdix = 42 Then 'upload to vm
                        ' The local file name is the audio object name followed by ix and ".wav",
                        ' for example name & "12.wav".
                        file = IO.Path.Combine(GetAudioDir(myPrgFile), file & ix.ToString & ".wav")
                        ' When the WAV file is missing, the name is logged in red and no upload
                        ' command is queued.
                        If IO.File.Exists(file) Then
                            Dim b() As Byte = IO.File.ReadAllBytes(file)
                            bb.AddRange(b)
                            ' Command 124 carries the index byte, the two-byte number and then the
                            ' whole WAV file.
                            myComm.SetCommand(124, bb, cmdText)
                        Else
                            RTB_WriteLog(IO.Path.GetFileName(file) & " " & GetTXT(mConst.eTXT.NotExists, cnMain), Color.Red, Color.White)
                        End If
                    Else 'download from vm
                        ' Command 126 carries only the three header bytes. The reply is stored by
                        ' the `DOWNLOADAUDIO` case of `BGW_DoWork`.
                        myComm.SetCommand(126, bb, cmdText)
                    End If
                End If
            End If
            ' The locked path closes the reader itself before `Continue For`, so this close runs
            ' only on the other paths.
            rX.Close()
            cmdx.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Restores the selected tree-2 node's fields that are marked `copia&lt;&gt;0` from the
    ''' reference image. Masked bits come from the reference and the other bits keep their current
    ''' value. Example with mb=&amp;H0F, current &amp;HA5 and reference &amp;H3C: (&amp;HA5 And
    ''' &amp;HF0) Or (&amp;H3C And &amp;H0F) = &amp;HAC. The grid and node are reloaded even when
    ''' nothing was copied.
    ''' </summary>
    Private Sub cmnuTrw2Reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuTrw2Reset.Click
        If IsNothing(nodeTrw2) Then Exit Sub
        Dim ix As Integer = 0
        Dim idp As String = GetParameter(nodeTrw2.Tag, "id:")
        Dim cmd As New OleDbCommand("SELECT * from structd WHERE copia<>0 And idp=?", myCN)
        cmd.Parameters.AddWithValue("@idp", Val(idp))
        Dim r As OleDbDataReader = cmd.ExecuteReader
        If r.HasRows Then
            ' The reference file is named after the first image byte in decimal; for example, 14
            ' gives `14.prg` in `DirSys`. If the file is missing, the image is left unchanged.
            Dim file As String = IO.Path.Combine(myCfg.DirSys, myComm.Prg(0).ToString & ".prg")
            If IO.File.Exists(file) Then
                Dim b() As Byte = IO.File.ReadAllBytes(file)
                Dim currPos As Long
                Dim bit As Integer
                Dim j, k
                ' The tag's `ix:` counts from 1, while positions need an index from 0.
                ix = GetParameter(nodeTrw2.Tag, "ix:") - 1
                Do While r.Read
                    ' A row with `nrip` 0 is one block. Otherwise there are `nrip` blocks spaced
                    ' `offsetrip` bytes apart, using the same position rule as
                    ' `SendCommandBlockParameter`.
                    If r.Item("nrip") = 0 Then
                        currPos = r.Item("sb") + ix * r.Item("offset")
                        Select Case r.Item("offset2")
                            Case 1
                                currPos += ix \ 8
                            Case 2
                                currPos += ix Mod 8
                        End Select
                        For j = 1 To r.Item("nb")
                            If r.Item("mb") = -1 Then
                                bit = 0
                                ' In bit mode, only bit ix Mod 8 of each byte is copied from the
                                ' reference. For ix=10 that is the bit with value 4.
                                If b(currPos + j - 1) And 2 ^ (ix Mod 8) Then bit = 1
                                myComm.Prg(currPos + j - 1) = (myComm.Prg(currPos + j - 1) And Not (2 ^ (ix Mod 8))) Or (bit * (2 ^ (ix Mod 8)))
                            Else
                                myComm.Prg(currPos + j - 1) = (myComm.Prg(currPos + j - 1) And (Not r.Item("mb"))) Or (b(currPos + j - 1) And r.Item("mb"))
                            End If
                        Next
                    Else
                        For j = 0 To r.Item("nrip") - 1
                            currPos = r.Item("sb") + ix * r.Item("offset") + j * r.Item("offsetrip")
                            Select Case r.Item("offset2")
                                Case 1
                                    currPos += ix \ 8
                                Case 2
                                    currPos += ix Mod 8
                            End Select
                            For k = 1 To r.Item("nb")
                                If r.Item("mb") = -1 Then
                                    bit = 0
                                    If b(currPos + k - 1) And 2 ^ (ix Mod 8) Then bit = 1
                                    myComm.Prg(currPos + k - 1) = (myComm.Prg(currPos + k - 1) And Not (2 ^ (ix Mod 8))) Or (bit * (2 ^ (ix Mod 8)))
                                Else
                                    myComm.Prg(currPos + k - 1) = (myComm.Prg(currPos + k - 1) And (Not r.Item("mb"))) Or (b(currPos + k - 1) And r.Item("mb"))
                                End If
                            Next
                        Next
                    End If
                Loop
            End If
        End If
        r.Close()
        cmd.Dispose()
        idp = GetParameter(nodeTrw2.Tag, "id:")
        ' Reloads using the tag's `ix:` as it stands, counting from 1, not the index from 0 used
        ' above.
        ix = GetParameter(nodeTrw2.Tag, "ix:")
        LoadData(Val(idp), ix, myCN, grd, myComm.Prg)
        RefreshNode2(nodeTrw2, myCN, myComm.Prg)
    End Sub

    ''' <summary>
    ''' Makes one connection attempt for each address set by `StartComm`. `COM` connects with the
    ''' serial settings read from `DirSys`. Any other value must look like `host:1234`: it is split
    ''' at the first colon into host and port. A string without a colon, or one that starts with a
    ''' colon, does not connect.
    ''' </summary>
    Private Sub BGWConnect_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWConnect.DoWork
        Do While StartConnectionAddress.Length > 0
            If StartConnectionAddress = "COM" Then
                Dim cfg As mCfg.tCfgComm
                Get_CfgComm(mEnvironment.myCfg.DirSys, cfg)
                myComm.COMConnect(cfg.COM, 0, "", "")
            Else
                Dim pos As Integer = StartConnectionAddress.IndexOf(":")
                If pos > 0 Then
                    myComm.NetConnect(StartConnectionAddress.Remove(pos), Val(StartConnectionAddress.Remove(0, pos + 1)), mEnvironment.myCpy = "VMR", 0, "", "")
                End If
            End If
            ' Clearing the address ends the loop after one attempt.
            StartConnectionAddress = ""
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Runs until cancelled. Each pass empties the log queue and the event queue, refreshes or
    ''' stops, and then sleeps 100 ms.
    ''' </summary>
    Private Sub BGW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW.DoWork
        Dim doneObj As String = ""
        Dim needToCheckVer As Boolean = True
        Dim statoOld As New List(Of Byte)
        vIT = New List(Of String)
        Do While Not BGW.CancellationPending
            Do While myLogs.Items.Count > 0
                doneObj = ""
                Dim log As cLogs.tLog = myLogs.TryDequeue
                Select Case log.ID
                    ' These ids are written in the colours of `aColors(1)`, which `doneObj`
                    ' selects below. In test mode they are also prefixed with the function name.
                    Case -100, mConst.eLogId.Wait, mConst.eLogId.ExportDatatable
                        doneObj = "COLOR"
                        If myComm.TestMode Then log.Text = "[" & log.FunctionName & "] " & log.Text
                    Case mConst.eLogId.Waited
                        ' Outside test mode the text is cleared, so nothing is logged for this id.
                        If Not myComm.TestMode Then log.Text = ""
                    Case mConst.eLogId.StatoChanged, mConst.eLogId.LOADPRG
                        ' The first state change after start redraws the whole state and asks for
                        ' the firmware version. Later changes list only the items that differ from
                        ' the previous snapshot.
                        If needToCheckVer Then
                            needToCheckVer = False
                            RefreshStato()
                            AskForFwVersion()
                        Else
                            vIT = GetStatusItems(statoOld, myComm.Stato, myComm.Prg(0), cnMain)
                            RefreshStatoChanged()
                        End If
                        ' Keeps a copy of the current state so the next change can be compared
                        ' against it.
                        statoOld.Clear()
                        statoOld.AddRange(myComm.Stato)
                    Case mConst.eLogId.ExportAudio
                    Case mConst.eLogId.Shift
                        Dim blk As List(Of Byte) = Nothing
                        ' Merges one queued block into an array copy of the image. The copy is
                        ' then written back byte by byte, so `myComm.Prg` stays the same list
                        ' object.
                        If myComm.Blocks.TryDequeue(blk) Then
                            Dim buf() As Byte = myComm.Prg.ToArray
                            WriteBlockPrg(blk, buf)
                            For i As Integer = 0 To buf.Length - 1 : myComm.Prg(i) = buf(i) : Next
                        End If
                        RefreshNode()
                    Case mConst.eLogId.SAVEPRG
                        Try
                            IO.File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
                            RefreshNode()
                        Catch ex As Exception
                            ' the monitor tells that the program was not saved
                            log.Text = ex.Message
                        End Try
                    Case mConst.eLogId.DOWNLOADAUDIO
                        Try
                            ' The first three audio bytes are the index and the number, low byte
                            ' first. For example, 3, 44, 1 give the object for index 3 and the
                            ' number 300, so the file is named object & `300r.wav`.
                            Dim f As String = GetAudioObjByIndex(myComm.Audio(0))
                            f = f & (myComm.Audio(1) + myComm.Audio(2) * 256).ToString & "r.wav"
                            f = IO.Path.Combine(GetAudioDir(myPrgFile), f)
                            If IO.File.Exists(f) Then
                                IO.File.Delete(f)
                            End If
                            ' The first 11 bytes are removed, and only the bytes after them are
                            ' written as the file.
                            myComm.Audio.RemoveRange(0, 11)
                            IO.File.WriteAllBytes(f, myComm.Audio.ToArray)
                            myComm.Audio.Clear()
                            Process.Start(IO.Path.GetDirectoryName(f))
                        Catch ex As System.ComponentModel.Win32Exception
                            ' no program opens the folder: the audio is already saved
                        Catch ex As Exception
                            ' not saved: the monitor tells it, and the next audio starts empty
                            myComm.Audio.Clear()
                            log.Text = ex.Message
                        End Try
                    Case mConst.eLogId.COMPLETED
                        ' Menus are refreshed before the memory dump is opened.
                        CmdMenuHandler()
                        ' a dump that could not be written is told by OpenMemory alone
                        If Not OpenMemory() Then log.Text = ""
                        ' The memory buffer is emptied after every completed command, whether or
                        ' not `OpenMemory` succeeded.
                        myComm.Memory.Clear()
                    Case mConst.eLogId.COMMTEST 'TEST
                        log.Text &= log.Note
                    Case mConst.eLogId.ExportProjectDatatable
                    Case mConst.eLogId.CB_SetPar
                    Case mConst.eLogId.LOADMEM
                    Case Else
                End Select
                ' An empty text writes nothing; several cases above clear it on purpose.
                If log.Text.Length = 0 Then

                Else
                    If doneObj.Length = 0 Then
                        RTB_WriteLog(log.Text)
                    Else
                        RTB_WriteLog(log.Text, aColors(1).backcolor, aColors(1).forecolor)
                    End If
                End If

            Loop
            ' Events with a sender code are logged with the code and date. Other events may have
            ' the object's value appended from the `pnl_obj` row for panel `Prg(0)`.
            Do While myEvents.Items.Count > 0
                Dim row As cEvents.tEvent = myEvents.TryDequeue
                If row.Info.Length > 0 Then row.Text &= " " & row.Info
                If row.SenderCode.Length > 0 Then
                    RTB_WriteLog(row.SenderCode & ", " & row.DateTime & ", " & row.Text, aColors(row.DataDB.Cat).backcolor, aColors(row.DataDB.Cat).forecolor) 'EventiCPU
                Else
                    ' The object text is looked up only when the event names an object, its
                    ' `Detail` is above 0 and the program file exists.
                    If row.DataDB.Obj <> "" And row.Detail > 0 Then
                        If IO.File.Exists(myPrgFile) Then
                            Dim sql As String
                            Dim CMD As OleDbCommand
                            sql = "SELECT * FROM pnl_obj WHERE pnl=" & myComm.Prg(0).ToString & " AND obj=?"
                            CMD = New OleDbCommand(sql, cnMain)
                            CMD.Parameters.AddWithValue("@obj", row.DataDB.Obj)
                            Dim r As OleDbDataReader = CMD.ExecuteReader
                            If r.HasRows Then
                                r.Read()
                                row.Text &= " " & Prg_GetObjTxt(row.Detail, r.Item("tbl"), r.Item("nb"), r.Item("sb"), r.Item("offset"), myComm.Prg)
                            End If
                            r.Close()
                            CMD.Dispose()
                        End If
                    End If
                    RTB_WriteLog(row.Text, aColors(row.DataDB.Cat).backcolor, aColors(row.DataDB.Cat).forecolor)
                End If
            Loop
            ' While the link runs or is still connecting, menus are refreshed on every pass.
            ' Otherwise the worker cancels itself once both queues are empty, and the loop ends
            ' after the sleep.
            If myComm.IsRunning Or BGWConnect.IsBusy Then
                CmdMenuHandler()
            Else
                If myEvents.Items.Count = 0 And myLogs.Items.Count = 0 Then BGW.CancelAsync()
            End If
            Threading.Thread.Sleep(100)
        Loop
        ' After the loop ends, the shown state is reset and menus are rebuilt to match the stopped
        ' link.
        ResetStato()
        CmdMenuHandler()
    End Sub
    ''' <summary>
    ''' The address must be set before `BGWConnect` starts, because its loop reads it.
    ''' `RunWorkerAsync` throws if either worker is already busy.
    ''' </summary>
    Public Sub StartComm(ByVal sAddress As String)
        StartConnectionAddress = sAddress
        BGWConnect.RunWorkerAsync()
        BGW.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Does nothing in demo mode or while the link runs. Otherwise it saves the image and opens
    ''' `fPrgStart` with this form as its caller.
    ''' </summary>
    Private Sub Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStart.Click, btnStart.Click
        If CheckDemoVersion(myCfg) Then Exit Sub
        If myComm.IsRunning Then Exit Sub
        IO.File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
        Dim f As New fPrgStart
        f.fCaller = Me
        f.Show()
    End Sub
    Private Sub Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStop.Click, btnStop.Click
        If myComm.IsRunning Then myComm.StopComm(0, "", "")
    End Sub
    ''' <summary>
    ''' Derives the enabled and visible state of menus, context menus and toolbar buttons from
    ''' `Prg(0)` and the link flags. A first byte of 17 hides Start and Stop and disables the comm
    ''' menu; 14 hides the memory commands. Each Stop item shows only while its transfer runs, and
    ''' its Start counterpart is hidden then.
    ''' </summary>
    Private Sub CmdMenuHandler()
        ' Called from the worker threads, so the call is moved onto the UI thread before any
        ' control is touched.
        If InvokeRequired Then Invoke(New MethodInvoker(AddressOf CmdMenuHandler)) : Return
        ' Any statement that fails is skipped and the remaining assignments still run.
        On Error Resume Next
        mnuComm.Enabled = Not (myComm.Prg(0) = 17)
        mnuViewCdir.Enabled = mnuComm.Enabled

        cmnuGrdEdit.Enabled = (tbsMain.SelectedTab Is tabPRG)
        mnuStart.Enabled = Not (myComm.Prg(0) = 17) And Not myComm.IsRunning()
        mnuStop.Enabled = Not (myComm.Prg(0) = 17) And myComm.IsRunning()
        mnuStart.Visible = Not (myComm.Prg(0) = 17)
        mnuStop.Visible = mnuStart.Visible
        mnuStopSep.Visible = True
        Dim noRun As Boolean
        ' `noRun` is true only when the link is connected and no command is being executed. It
        ' gates every send, receive, memory and test command.
        noRun = myComm.IsConnected And Not myComm.ExecutingCommand
        Dim b As Boolean
        b = myComm.IsConnected
        mnuMem.Enabled = noRun And Not (myComm.Prg(0) = 14)
        mnuSend.Enabled = noRun
        mnuSendNoCode.Enabled = noRun
        mnuRec.Enabled = noRun
        mnuTest.Enabled = noRun
        mnuMemStop.Enabled = b And myComm.DownloadingMemory And Not (myComm.Prg(0) = 14)
        mnuSendStop.Enabled = b And myComm.SendingPrg
        mnuRecStop.Enabled = b And myComm.DownloadingPrg
        cmnuTrw1Rec.Enabled = noRun
        cmnuTrw1Send.Enabled = noRun
        cmnuTrw2Rec.Enabled = noRun
        cmnuTrw2Send.Enabled = noRun
        cmnuGrdRec.Enabled = noRun
        cmnuGrdSend.Enabled = noRun
        mnuMemStop.Visible = mnuMemStop.Enabled
        mnuSendStop.Visible = mnuSendStop.Enabled
        mnuRecStop.Visible = mnuRecStop.Enabled
        mnuMem.Visible = Not mnuMemStop.Visible And Not (myComm.Prg(0) = 14)
        mnuSend.Visible = Not mnuSendStop.Visible
        mnuSendNoCode.Visible = Not mnuSendStop.Visible
        mnuRec.Visible = Not mnuRecStop.Visible
        mnuTest.Visible = True
        mnuMemSep.Visible = True
        mnuRecSep.Visible = True
        ' Context send and receive items stay visible when Start is possible or when the item
        ' itself is usable.
        cmnuTrw1Rec.Visible = mnuStart.Enabled Or cmnuTrw1Rec.Enabled
        cmnuTrw1Send.Visible = mnuStart.Enabled Or cmnuTrw1Send.Enabled
        cmnuTrw2Rec.Visible = mnuStart.Enabled Or cmnuTrw2Rec.Enabled
        cmnuTrw2Send.Visible = mnuStart.Enabled Or cmnuTrw2Send.Enabled

        cmnuGrdRec.Visible = mnuStart.Enabled Or cmnuGrdRec.Enabled
        cmnuGrdSend.Visible = mnuStart.Enabled Or cmnuGrdSend.Enabled
        cmnuGrdSep.Visible = cmnuGrdRec.Visible

        ' Toolbar buttons copy the state of the matching menu items, so the menu items must be set
        ' first.
        btnStart.Enabled = mnuStart.Enabled
        btnStop.Enabled = mnuStop.Enabled
        btnMem.Enabled = mnuMem.Enabled
        btnMemStop.Enabled = mnuMemStop.Enabled
        btnUpload.Enabled = mnuSend.Enabled
        btnUploadStop.Enabled = mnuSendStop.Enabled
        btnDownload.Enabled = mnuRec.Enabled
        btnDownloadStop.Enabled = mnuRecStop.Enabled
        btnTest.Enabled = mnuTest.Enabled

        btnMemStop.Visible = mnuMemStop.Enabled
        btnUploadStop.Visible = mnuSendStop.Enabled
        btnDownloadStop.Visible = mnuRecStop.Enabled
        btnStart.Visible = Not (myComm.Prg(0) = 17)
        btnStop.Visible = btnStart.Visible
        btnMem.Visible = Not btnMemStop.Visible
        btnUpload.Visible = Not btnUploadStop.Visible
        btnDownload.Visible = Not btnDownloadStop.Visible
        btnTest.Visible = btnStop.Visible
        sep.Visible = btnStart.Visible
        sepT.Visible = btnStart.Visible
        ' Commands in `aCMD` and `aCMNU` follow `noRun`; null slots in the arrays are skipped.
        If Not IsNothing(aCMD) Then
            Dim i As Integer
            For i = 0 To aCMD.Length - 1
                If Not IsNothing(aCMD(i)) Then
                    aCMD(i).Enabled = noRun
                End If
            Next
        End If
        If Not IsNothing(aCMNU) Then
            Dim i As Integer
            For i = 0 To aCMNU.Length - 1
                If Not IsNothing(aCMNU(i)) Then
                    aCMNU(i).Enabled = noRun
                End If
            Next
        End If
        ' Mono non ridispone la barra principale quando i pulsanti uniti cambiano visibilita'
        If myCfgGeneral.mdi And fMain.ActiveMdiChild Is Me Then fMain.tlb.PerformLayout()
    End Sub
End Class
