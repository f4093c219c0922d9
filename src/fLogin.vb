Option Explicit On
Partial Public Class fLogin
#Region "FORM"

#Region "FUNZIONALITa`"
    ''' <summary>
    ''' Checks the user ID and password in op against a pair of stored keys and writes the outcome
    ''' back into op through ByRef: level 2 on a match, -1 otherwise. Any exception raised while
    ''' reading or decoding the file also ends in -1.
    ''' </summary>
    Private Sub myCheckOper(ByRef op As mCfg.tOper, ByVal sDirExe As String)
        Dim keys() As String
        Dim sf As String = IO.Path.Combine(sDirExe, "_lgn")
        Dim sr As IO.StreamReader
        Const sDEFAULT = "123456"
        Try
            'carico la password envirotment
            If Not IO.File.Exists(sf) Then
                ' With no credential file, both keys fall back to the same default that
                ' fLogin_Load pre-fills into the text boxes.
                ReDim keys(1)
                keys(0) = sDEFAULT
                keys(1) = sDEFAULT
            Else
                ' The file's whole content is read as a single string. It is passed to
                ' mCrypto.DB_Decrypto and then split by GetKeyWords into the keys array.
                sr = New IO.StreamReader(sf)
                sf = sr.ReadToEnd
                sr.Close()
                sr.Dispose()
                sf = mCrypto.DB_Decrypto(sf)
                mEnvironment.GetKeyWords(sf, keys, "")
            End If
            ' Only keys(0) and keys(1) are compared. If fewer than two keys come back, indexing
            ' throws and the Catch sets level -1.
            If op.UID = keys(0) And op.PWD = keys(1) Then
                op.ID = -1 : op.LVL = 2 : op.IMG = ""
            Else
                op.LVL = -1
            End If
        Catch ex As Exception
            op.LVL = -1
        End Try
    End Sub
#End Region

#Region "PROCESSI"
    Private Sub fLogin_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim msg As String
        Select Case e.KeyCode
            ' End terminates the whole application at once, not just this form.
            Case Keys.Escape : End
            Case Keys.F1
                msg = IO.Path.Combine("manuals", "axalon.pdf")
                msg = IO.Path.Combine(mEnvironment.myCfg.DirSys, msg)
                If msg.Length = 0 Then Exit Sub
                ' The manual path is built from DirSys. If the file is missing, a localized
                ' message is shown instead of opening it.
                If IO.File.Exists(msg) Then Process.Start(msg) Else MsgBox(mEnvironment.GetTXT(2044, mEnvironment.cnMain), MsgBoxStyle.Information, mEnvironment.myCfg.SoftwareName)
        End Select
    End Sub
    Private Sub fLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim myImg As Image
        ' mMain.Main runs before the lines below, which read mEnvironment settings and cnMain.
        mMain.Main()
        mOledb.GetAllTXT(Me, Nothing, mEnvironment.cnMain)
        Me.Text = mEnvironment.myCfg.SoftwareName & " - Login"

        'DIMENSIONI FORM (in base all'immagine di sfondo)
        myImg = Me.pnlPIC.BackgroundImage
        ' The form takes the panel's designer size here, and the following line centres it with
        ' that size. For example, a 1920x1080 screen and a 600x400 form give a top-left corner of
        ' (660, 340).
        Me.Size = Me.pnlPIC.Size

        'PUNTI DI LAVORO
        Me.SetDesktopLocation(CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2), CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2))

        'COLORI E DESCRIZIONI FISSE PRODOTTO (in base all'immagine di sfondo)
        Me.lblV.Text = mEnvironment.GetTXT(3025, mEnvironment.cnMain) & " " & mEnvironment.GetSoftwareRelease(mEnvironment.myCpy, "")
        ' A negative version ID marks the version label with the focus colour.
        If mEnvironment.myCfg.SoftwareVersionID < 0 Then Me.lblV.BackColor = mMain.FocusColor
        Me.lblTaltavio.Text = My.Resources.TALTAVIO_ADDRESS
        Me.BackColor = Color.SteelBlue : Me.pnlPIC.BackColor = mMain.FocusColor

        'posizione e dimensionepannello label secondo immagine di background
        Me.pnlPIC.SetBounds(0, 0, myImg.Width, myImg.Height + Me.lblTaltavio.Height)

        'password a priori
        If Not IO.File.Exists(IO.Path.Combine(mEnvironment.myCfg.DirExe, "_lgn")) Then
            ' Pre-filled only when the credential file is absent, so the defaults match what
            ' myCheckOper compares against in that case.
            Me.txtUID.Text = "123456" : Me.txtPWD.Text = "123456"
        End If

        'POSIZIONE DEL OCCHIO PASSWORD
        Me.picEyeNo.Location = Me.picEye.Location
        Me.Opacity = 1
    End Sub
    Private Sub txtUID_GotFocus(sender As Object, e As EventArgs) Handles txtUID.GotFocus
        ' sender is late-bound, so these property calls resolve at run time. The whole text is
        ' selected on focus.
        sender.SelectionStart = 0 : sender.SelectionLength = Len(sender.Text)
    End Sub
    Private Sub txtUID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUID.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then Me.txtPWD.Focus()
    End Sub
    Private Sub txtPWD_GotFocus(sender As Object, e As EventArgs) Handles txtPWD.GotFocus
        sender.SelectionStart = 0 : sender.SelectionLength = Len(sender.Text)
    End Sub
    Private Sub txtPWD_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPWD.KeyPress
        ' Enter in the password box only moves focus to the button; it does not click it.
        If e.KeyChar = ChrW(Keys.Enter) Then Me.btnOK.Focus()
    End Sub
    Private Sub lblTaltavio_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblTaltavio.LinkClicked
        Process.Start(My.Resources.TALTAVIO_WEBSITE)
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The typed values go into the shared mCfg.myOper, which myCheckOper updates in place.
        mCfg.myOper.UID = Me.txtUID.Text : mCfg.myOper.PWD = Me.txtPWD.Text : myCheckOper(mCfg.myOper, mEnvironment.myCfg.DirExe)
        ' A rejected login keeps the form open and returns focus to the user ID box.
        If mCfg.myOper.LVL = 0 Or mCfg.myOper.LVL = -1 Then MsgBox(mEnvironment.GetTXT(726, mEnvironment.cnMain), MsgBoxStyle.Information, mEnvironment.myCfg.SoftwareName) : Me.txtUID.Focus() : Exit Sub
        mCfg.SetLogin(mCfg.myOper, mEnvironment.myCfg.DirExe)
        ' The main form is shown before this form closes.
        My.Forms.fMain.Show() : Me.Close()
    End Sub
    ''' <summary>
    ''' Pressing the mouse swaps to the normal image (see the MouseDown handler below). Releasing it
    ''' or hovering restores the highlighted one.
    ''' </summary>
    Private Sub btnOK_MouseEnter(sender As Object, e As EventArgs) Handles btnOK.GotFocus, btnOK.MouseEnter, btnOK.MouseUp
        Me.btnOK.Image = My.Resources.ax48_navright2
    End Sub
    Private Sub btnOK_MouseLeave(sender As Object, e As EventArgs) Handles btnOK.LostFocus, btnOK.MouseLeave, btnOK.MouseDown
        Me.btnOK.Image = My.Resources.ax48_navright
    End Sub
#End Region

#Region "SUBROUTINES"
    Private Sub SetFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtUID.GotFocus, txtPWD.GotFocus
        ' The "FOCUSED" tag lets txtMouseLeave keep the highlight on the box that has focus.
        sender.backcolor = mMain.FocusColor : sender.tag = "FOCUSED"
    End Sub
    Private Sub ResetFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtUID.LostFocus, txtPWD.LostFocus
        sender.backcolor = Color.White : sender.tag = ""
    End Sub
    Private Sub txtMouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles txtUID.MouseEnter, txtPWD.MouseEnter
        sender.backcolor = mMain.FocusColor
    End Sub
    Private Sub txtMouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles txtUID.MouseLeave, txtPWD.MouseLeave
        If sender.tag <> "" Then Exit Sub
        sender.backcolor = Color.White
    End Sub
    Private Sub picEye_Click(sender As Object, e As EventArgs) Handles picEye.Click
        ' ChrW(0) turns off masking. The two eye pictures share one location (set in fLogin_Load)
        ' and swap visibility.
        Me.picEye.Visible = False : Me.picEyeNo.Visible = True : Me.txtPWD.PasswordChar = ChrW(0)
    End Sub
    Private Sub picEyeNo_Click(sender As Object, e As EventArgs) Handles picEyeNo.Click
        Me.picEye.Visible = True : Me.picEyeNo.Visible = False : Me.txtPWD.PasswordChar = "*"c
    End Sub
    Private Sub fLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The link label becomes visible only once the form has been shown.
        Me.lblTaltavio.Visible = True
    End Sub
#End Region

#End Region

End Class
