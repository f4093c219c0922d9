Public Class fMain

    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        Text = myCfg.SoftwareName
        mnuMDI.Checked = myCfgGeneral.mdi <> 0
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_MDI(myCfgGeneral.mdi)
    End Sub

    ''' <summary>
    ''' Il figlio attivo porta nel principale il suo menu (sempre) e la sua barra (se unite);
    ''' senza figli restano solo le voci del principale.
    ''' </summary>
    Private Sub fMain_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        ToolStripManager.RevertMerge(tlb) : ToolStripManager.RevertMerge(mnu)
        If ActiveMdiChild IsNot Nothing AndAlso ActiveMdiChild.MainMenuStrip IsNot Nothing Then ToolStripManager.Merge(ActiveMdiChild.MainMenuStrip, mnu)
        Set_MainMenu_MDI(myCfgGeneral.mdi) : Set_MainToolbar_MDI(myCfgGeneral.mdi)
    End Sub

    Private Sub mnuAnag_Click(sender As Object, e As EventArgs) Handles mnuAnag.Click, btnAnag.Click
        OpenAnag(cnMain, Me)
    End Sub
    Private Sub mnuFW_Click(sender As Object, e As EventArgs) Handles mnuFW.Click, btnFW.Click
        Using f As New fFW : f.ShowDialog(Me) : End Using
    End Sub
    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click, btnAbout.Click
        ' modeless: fAbout si chiude da sola quando perde il fuoco
        fAbout.Show()
    End Sub
    Private Sub mnuCloseMdiChild_Click(sender As Object, e As EventArgs) Handles mnuCloseMdiChild.Click
        If ActiveMdiChild IsNot Nothing Then ActiveMdiChild.Close()
    End Sub
    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Close()
    End Sub

    Private Sub mnuMDI_Click(sender As Object, e As EventArgs) Handles mnuMDI.Click
        myCfgGeneral.mdi = If(mnuMDI.Checked, 1, 0)
        ' le voci unite tornano alla barra del figlio prima che riappaia
        ToolStripManager.RevertMerge(tlb)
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
