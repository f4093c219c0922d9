' Lets the user pick a .bin file, a COM port number and an entry from a list, then hands these to
' a cComm2 instance and shows its progress. btnStart calls COMConnect and starts the
' BackgroundWorker. Every 100 ms the worker copies the queued texts of the shared cLogs and
' cEvents objects into txtMon, and it refreshes the button states through CmdHandler. Once the
' communication has stopped and both queues are empty, the worker cancels itself. Load creates all
' three objects and links the log and event objects to myComm.
Imports System.Data.OleDb
Imports System.IO
Imports ObLib

Public Class fFW
    Dim myComm As cComm2
    Dim myEvents As cEvents
    Dim myLogs As cLogs
  
    Private Sub WriteLog(sLog As String)
        ' chiamata dal thread di BGW: i controlli si toccano solo dal thread della finestra
        If InvokeRequired Then Invoke(New Action(Of String)(AddressOf WriteLog), sLog) : Return
        ' A line break goes in front only when the box already has text, so the first message does
        ' not start with an empty line.
        Dim sTemp As String = sLog
        If txtMon.Lines.Count > 0 Then
            sTemp = vbCrLf & sTemp
        End If
        txtMon.SuspendLayout()
        txtMon.AppendText(sTemp)
        txtMon.ResumeLayout()

    End Sub

    Private Sub CMB_LoadItems()
        Dim sql As String = ""
        Dim cmd As OleDbCommand
        Dim rs As OleDbDataReader

        cmb.Items.Clear()

        sql = "SELECT * FROM pnl WHERE id=41"
        cmd = New OleDbCommand(sql, cnMain)
        rs = cmd.ExecuteReader
        If rs.HasRows = True Then
            Do While rs.Read = True
                ' cmbID holds the ids in the same order as the texts in cmb, and btnStart reads
                ' cmbID at cmb.SelectedIndex, so the two lists must stay the same length and
                ' order.
                cmbID.Items.Add(rs("id").ToString)
                cmb.Items.Add(rs("txt"))
            Loop
        End If
        rs.Close()
        cmd.Dispose()

    End Sub
    Private Function OFD_GetFWFile(s As String) As String
        Dim sReturn As String

        sReturn = ""
        OFD.Filter = "Bin files (*.bin)|*.bin|All files (*.*)|*.*"
        OFD.Multiselect = False
        OFD.InitialDirectory = myCfg.DirData
        OFD.FileName = s
        If OFD.ShowDialog = DialogResult.OK Then
            sReturn = OFD.FileName
        End If
        ' Returns an empty string when the dialog is cancelled, and btnBrowse then keeps the old
        ' text.
        Return sReturn
    End Function
    Private Sub CmdHandler()
        ' Runs on the worker thread, so it first moves to the window thread. While the transfer
        ' runs, only Stop is enabled; when it ends, the inputs and Start come back.
        If InvokeRequired Then Invoke(New Action(AddressOf CmdHandler)) : Return
        Dim bSts As Boolean
        bSts = myComm.IsRunning
        btnStart.Enabled = Not (bSts)
        btnStop.Enabled = bSts
        cmb.Enabled = Not (bSts)
        txtFile.Enabled = Not (bSts)
        btnBrowse.Enabled = Not (bSts)
        txtCOM.Enabled = Not (bSts)
    End Sub

    Private Sub fFW_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)

        Me.Size = New Size(517 + 6, 465 + 6)
        Me.Location = New Point((My.Computer.Screen.Bounds.Size.Width - Me.Width) \ 2, (My.Computer.Screen.Bounds.Height - Me.Height) \ 2)

        SetFormLayout(Me, My.Forms.fMain, myCfgDrawing, 0)

        Panel1.BackColor = Color.White
        Panel1.ForeColor = Color.Black
        For Each c As Object In Panel1.Controls
            ' Each child of Panel1 takes the panel's colours through late-bound property access on
            ' Object.
            c.backcolor = Panel1.BackColor
            c.forecolor = Panel1.ForeColor
        Next
        lblINFO.BackColor = FocusColor
        lblINFO.ForeColor = Color.White

        CMB_LoadItems()
        If cmb.Items.Count > 0 Then
            cmb.SelectedIndex = 0
        End If
        txtFile.Text = ""
        txtCOM.Text = ""
        txtMon.Text = ""

        myEvents = New cEvents(cnMain.ConnectionString)
        myLogs = New cLogs(cnMain.ConnectionString)
        myComm = New cComm2(cnMain.ConnectionString)
        myComm.Events = myEvents
        myComm.Logs = myLogs
    End Sub


    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim s As String
        s = OFD_GetFWFile(txtFile.Text)
        If Not (s = "") Then
            txtFile.Text = OFD.FileName
        End If
    End Sub
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        If Not (IO.File.Exists(txtFile.Text)) Then
            Return
        End If

        ' Val reads only a leading number, so "3" gives port 3 while "COM3" gives 0.
        myComm.COMConnect(CInt(Val(txtCOM.Text)), CInt(cmbID.Items(cmb.SelectedIndex)), "", txtFile.Text)
        BGW.RunWorkerAsync()

    End Sub
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click

        myComm.StopComm(0, "", "")

    End Sub

    Private Sub BGW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW.DoWork

        Dim tLog As cLogs.tLog
        Dim tEvent As cEvents.tEvent

        While Not (BGW.CancellationPending)

            '' LOG
            Do While (myLogs.Items.Count > 0)
                tLog = myLogs.TryDequeue
                WriteLog(tLog.Text)
            Loop
            '' EVENTS
            Do While (myEvents.Items.Count > 0)
                tEvent = myEvents.TryDequeue
                WriteLog(tEvent.Text)
            Loop
            ' While the transfer runs, each pass refreshes the buttons. After it stops, the loop
            ' keeps going until both queues are empty, so no last message is lost. Only then does
            ' it ask to cancel, which ends the While on the next check.
            If (myComm.IsRunning) Then
                CmdHandler()
            Else

                If (myEvents.Items.Count = 0 And myLogs.Items.Count = 0) Then
                    BGW.CancelAsync()
                End If

            End If


            Threading.Thread.Sleep(100)
        End While
        ' This last refresh after the loop enables the inputs again.
        CmdHandler()
    End Sub

    Private Sub btnHW_Click(sender As Object, e As EventArgs) Handles btnHW.Click
        Dim sFile As String
        sFile = Path.Combine(Environment.SystemDirectory, "devmgmt.msc")
        If (File.Exists(sFile)) Then
            System.Diagnostics.Process.Start(sFile)
        End If

    End Sub

    Private Sub txtFile_TextChanged(sender As Object, e As EventArgs) Handles txtFile.TextChanged
        Dim b As Boolean
        b = Not (File.Exists(txtFile.Text))
        ' Start is enabled only when the port number is above zero and the file exists; an empty
        ' or "0" port box disables it.
        btnStart.Enabled = (Val(txtCOM.Text) > 0) And Not (b)
        lblFile.Visible = b
    End Sub
    Private Sub txtCOM_TextChanged(sender As Object, e As EventArgs) Handles txtCOM.TextChanged
        Dim b As Boolean
        b = Not (File.Exists(txtFile.Text))
        ' The same rule appears in both TextChanged handlers, so a change in either box updates
        ' Start.
        btnStart.Enabled = (Val(txtCOM.Text) > 0) And Not (b)
    End Sub
    Private Sub txtMon_TextChanged(sender As Object, e As EventArgs) Handles txtMon.TextChanged
        txtMon.ScrollToCaret()
    End Sub

    Private Sub fFW_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        If (myComm.IsRunning) Then
            myComm.StopComm(0, "", "")
        End If
        ' DoEvents lets the worker's Invoke calls reach the window thread; without it Invoke would
        ' block and the worker could never finish.
        Do While (BGW.IsBusy)
            Application.DoEvents()
        Loop
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        Dim myPenOR As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.OrangeRed, 1)
        ' Height - 1 is the last visible pixel row, so the line is drawn along the bottom edge.
        e.Graphics.DrawLine(myPenOR, 0, Panel1.Height - 1, Panel1.Width, Panel1.Height - 1)
        myPenOR.Dispose()

    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click

    End Sub
End Class
