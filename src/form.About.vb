''' <summary>
''' When it loads, the About box fills its captions through GetAllTXT, centers itself on the primary
''' screen and shows the software name and release. It closes whenever it loses focus. Clicking the
''' link label opens a web address taken from the resources.
''' </summary>
Public Class fAbout
    Private Sub fAbout_Load(sender As Object, e As EventArgs) Handles Me.Load
        GetAllTXT(Me, Nothing, cnMain)
        Me.SetDesktopLocation((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)
        PictureBox1.Visible = True
        Me.BackColor = Color.White
        lblTaltavio.Text = My.Resources.TALTAVIO_ADDRESS
        lblTaltavio.BackColor = FocusColor
        lblName.Text = GetSoftwareName(myCpy)
        lblVersion.Text = lblVersion.Text & " " & GetSoftwareRelease(myCpy, "")
    End Sub

    ''' <summary>
    ''' Because of this, clicking anywhere outside the box dismisses it.
    ''' </summary>
    Private Sub fAbout_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub

    Private Sub lblTaltavio_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblTaltavio.LinkClicked
        System.Diagnostics.Process.Start(My.Resources.TALTAVIO_WEBSITE)
    End Sub

End Class
