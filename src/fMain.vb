Public Class fMain

    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        Text = myCfg.SoftwareName
        ' unite = True (-1): Set_Toolbar_MDI nasconde la barra del figlio con Not mdi
        mnuMDI.Checked = myCfgGeneral.mdi <> 0 : myCfgGeneral.mdi = CInt(mnuMDI.Checked)
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_MDI(myCfgGeneral.mdi)
    End Sub

    ''' <summary>
    ''' Il menu del figlio attivo si unisce da se' (MainMenuStrip), la sua barra qui (se unite).
    ''' </summary>
    Private Sub fMain_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        Dim f As Form = ActiveMdiChild
        If f IsNot Nothing Then RemoveHandler f.FormClosing, AddressOf MdiChild_FormClosing : AddHandler f.FormClosing, AddressOf MdiChild_FormClosing
        ' Mono non solleva MdiChildActivate quando un figlio si attiva con il mouse
        If f IsNot Nothing Then RemoveHandler f.Activated, AddressOf MdiChild_Activated : AddHandler f.Activated, AddressOf MdiChild_Activated
        Set_MainMenu_MDI(myCfgGeneral.mdi) : Set_MainToolbar_MDI(myCfgGeneral.mdi)
    End Sub
    Private Sub MdiChild_Activated(sender As Object, e As EventArgs)
        Set_MainToolbar_MDI(myCfgGeneral.mdi)
    End Sub
    ' le voci tornano al figlio prima che si chiuda (Mono non rinnova MdiChildActivate per l'ultimo);
    ' il suo FormClosing, gia' eseguito, puo' aver annullato la chiusura
    Private Sub MdiChild_FormClosing(sender As Object, e As FormClosingEventArgs)
        If Not e.Cancel Then RevertTlb()
    End Sub
    ' RevertMerge di una barra non unita: .NET da' False, Mono solleva ArgumentNullException
    Friend Sub RevertTlb()
        Try
            ToolStripManager.RevertMerge(tlb)
        Catch ex As ArgumentNullException
        End Try
    End Sub

    Private Sub mnuAnag_Click(sender As Object, e As EventArgs) Handles mnuAnag.Click, btnAnag.Click
        OpenAnag(cnMain, Me)
    End Sub
    Private Sub mnuFW_Click(sender As Object, e As EventArgs) Handles mnuFW.Click, btnFW.Click
        Using f As New fFW : f.ShowDialog(Me) : End Using
    End Sub
    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click, btnAbout.Click
        ' non modale: fAbout si chiude da se' quando perde il fuoco
        fAbout.Show()
    End Sub
    Private Sub mnuCloseMdiChild_Click(sender As Object, e As EventArgs) Handles mnuCloseMdiChild.Click
        If ActiveMdiChild IsNot Nothing Then ActiveMdiChild.Close()
    End Sub
    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub mnuMDI_Click(sender As Object, e As EventArgs) Handles mnuMDI.Click
        myCfgGeneral.mdi = CInt(mnuMDI.Checked)
        ' le voci unite tornano alla barra del figlio prima che riappaia
        RevertTlb()
        Set_MDI(myCfgGeneral.mdi) : Set_TLB(myCfgGeneral.icon_size, myCfgGeneral.mdi)
        Set_CfgGeneral(myCfg.DirSys, myCfgGeneral)
    End Sub
    Private Sub mnuIconSize_DropDownOpening(sender As Object, e As EventArgs) Handles mnuIconSize.DropDownOpening
        For Each it As ToolStripMenuItem In mnuIconSize.DropDownItems : it.Checked = Val(it.Text) = myCfgGeneral.icon_size : Next
    End Sub
    Private Sub mnuIcon_Click(sender As Object, e As EventArgs) Handles mnuIcon16.Click, mnuIcon32.Click, mnuIcon48.Click
        myCfgGeneral.icon_size = Val(sender.Text)
        Set_TLB(myCfgGeneral.icon_size, myCfgGeneral.mdi)
        Set_CfgGeneral(myCfg.DirSys, myCfgGeneral)
    End Sub
End Class
