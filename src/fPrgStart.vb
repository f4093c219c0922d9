''' <summary>
''' Dialog for choosing a serial port number and starting communication on the calling form. On load
''' it fills its texts through GetAllTXT, centres itself, applies the stored layout and shows the
''' port from the stored comm configuration. The start button saves a valid port back to that same
''' configuration, calls StartComm on fCaller and closes, so fCaller must be set before then. Other
''' buttons open Device Manager or the network connections panel.
''' </summary>
Public Class fPrgStart

    Dim myCfgComm As mCfg.tCfgComm

    Public fCaller As fPrg

    Private Sub fPrgStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GetAllTXT(Me, Nothing, cnMain)
        GetAllTXT(Me, TT, cnMain)
        GetAllTXT(cmnu, Nothing, cnMain)

        ' The original title is kept so that CallMain can restore it.
        Me.Tag = Me.Text

        btnHW.Text = btnHW.Text.ToUpper

        ' Integer division centres the form, e.g. a 1920-wide screen and a 400-wide form give x =
        ' 760.
        Me.Location = New Point((My.Computer.Screen.Bounds.Size.Width - Me.Width) \ 2, (My.Computer.Screen.Bounds.Height - Me.Height) \ 2)

        SetFormLayout(Me, fMain, myCfgDrawing, tChild.Idx_Ch0_fPrgStart)

        btnCOM2.Image = My.Resources.ax_com
        btnCOM2.BackColor = Color.White

        ' myCfgComm stays loaded so that CallStart writes back its other fields untouched and
        ' changes only COM.
        Get_CfgComm(myCfg.DirSys, myCfgComm)
        txtCOM.Text = myCfgComm.COM.ToString()

    End Sub

    Private Sub CallMain(sender As Object, e As EventArgs)
        Me.Text = Me.Tag
    End Sub

    Private Sub CallStart(sender As Object, e As EventArgs) Handles btnComStart.Click
        ' The port's usual prefix is allowed: "3" and "COM3" give 3. Without a port above 0
        ' nothing is saved or started.
        Dim port As Integer = Val(Replace(txtCOM.Text, "COM", "", , , CompareMethod.Text))
        If port <= 0 Then Exit Sub
        myCfgComm.COM = port
        Set_CfgComm(myCfg.DirSys, myCfgComm)

        fCaller.StartComm("COM")
        Me.Close()
    End Sub

    Private Sub CallOpenNET(sender As Object, e As LinkLabelLinkClickedEventArgs)

        Dim path2 = System.IO.Path.Combine(System.Environment.SystemDirectory, "rundll32.exe")
        Process.Start(path2, "shell32.dll,Control_RunDLL ncpa.cpl")

    End Sub

    Private Sub CallOpenHW(sender As Object, e As EventArgs) Handles btnHW.Click
        Dim path = IO.Path.Combine(System.Environment.SystemDirectory, "devmgmt.msc")
        ' When the console file is absent the click does nothing.
        If IO.File.Exists(path) Then
            Process.Start(path)
        End If
    End Sub

End Class
