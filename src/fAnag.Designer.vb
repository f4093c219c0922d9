<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fAnag
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fAnag))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1755 Programmazione predefinita", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0045 Files di programmazione", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1390 Memorie eventi (*.mem)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0047 Analisi di sistema (*.pr_)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MyWeb", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup6 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1776 Altri documenti (*.*)", System.Windows.Forms.HorizontalAlignment.Left)
        Me.cmnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuEditSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuEditSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.SB = New System.Windows.Forms.ToolStrip()
        Me.sbCount = New System.Windows.Forms.ToolStripLabel()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDel = New System.Windows.Forms.ToolStripButton()
        Me.btnSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFind = New System.Windows.Forms.ToolStripButton()
        Me.txtF1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cdetail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clastmodified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.csize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FSW = New System.IO.FileSystemWatcher()
        Me.cmnu.SuspendLayout()
        Me.SB.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.mnu.SuspendLayout()
        CType(Me.FSW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmnu
        '
        Me.cmnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuEdit, Me.cmnuEditSep1, Me.cmnuNew, Me.cmnuCopy, Me.cmnuRename, Me.cmnuEditSep2, Me.cmnuDel, Me.ToolStripSeparator10, Me.cmnuFind, Me.cmnuFindNext, Me.ToolStripSeparator11, Me.cmnuFilter})
        Me.cmnu.Name = "cmnu"
        Me.cmnu.OwnerItem = Me.ModificaToolStripMenuItem
        Me.cmnu.Size = New System.Drawing.Size(278, 204)
        '
        'cmnuEdit
        '
        Me.cmnuEdit.Name = "cmnuEdit"
        Me.cmnuEdit.Size = New System.Drawing.Size(277, 22)
        Me.cmnuEdit.Text = "1204 Apri"
        '
        'cmnuEditSep1
        '
        Me.cmnuEditSep1.Name = "cmnuEditSep1"
        Me.cmnuEditSep1.Size = New System.Drawing.Size(274, 6)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNew.Size = New System.Drawing.Size(277, 22)
        Me.cmnuNew.Text = "0023 Nuovo"
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(277, 22)
        Me.cmnuCopy.Text = "0062 Crea copia"
        '
        'cmnuRename
        '
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRename.Size = New System.Drawing.Size(277, 22)
        Me.cmnuRename.Text = "0069 Rinomina"
        '
        'cmnuEditSep2
        '
        Me.cmnuEditSep2.Name = "cmnuEditSep2"
        Me.cmnuEditSep2.Size = New System.Drawing.Size(274, 6)
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDel.Size = New System.Drawing.Size(277, 22)
        Me.cmnuDel.Text = "0026 Elimina"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(274, 6)
        '
        'cmnuFind
        '
        Me.cmnuFind.Name = "cmnuFind"
        Me.cmnuFind.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.cmnuFind.Size = New System.Drawing.Size(277, 22)
        Me.cmnuFind.Text = "0029 Trova"
        '
        'cmnuFindNext
        '
        Me.cmnuFindNext.Name = "cmnuFindNext"
        Me.cmnuFindNext.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.cmnuFindNext.Size = New System.Drawing.Size(277, 22)
        Me.cmnuFindNext.Text = "0021 Trova successivo"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(274, 6)
        '
        'cmnuFilter
        '
        Me.cmnuFilter.Name = "cmnuFilter"
        Me.cmnuFilter.Size = New System.Drawing.Size(277, 22)
        Me.cmnuFilter.Text = "0694 Filtra"
        '
        'ModificaToolStripMenuItem
        '
        Me.ModificaToolStripMenuItem.DropDown = Me.cmnu
        Me.ModificaToolStripMenuItem.Name = "ModificaToolStripMenuItem"
        Me.ModificaToolStripMenuItem.Size = New System.Drawing.Size(97, 20)
        Me.ModificaToolStripMenuItem.Text = "0024 Modifica"
        '
        'tmr
        '
        Me.tmr.Interval = 15
        '
        'SB
        '
        Me.SB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SB.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SB.GripMargin = New System.Windows.Forms.Padding(0)
        Me.SB.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.SB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbCount})
        Me.SB.Location = New System.Drawing.Point(0, 465)
        Me.SB.Name = "SB"
        Me.SB.Padding = New System.Windows.Forms.Padding(0)
        Me.SB.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.SB.Size = New System.Drawing.Size(811, 25)
        Me.SB.TabIndex = 24
        Me.SB.Text = "ToolStrip1"
        '
        'sbCount
        '
        Me.sbCount.Name = "sbCount"
        Me.sbCount.Size = New System.Drawing.Size(105, 22)
        Me.sbCount.Text = "3042 n° elementi"
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnCopy, Me.btnEdit, Me.btnSep1, Me.btnDel, Me.btnSep2, Me.btnFind, Me.txtF1, Me.ToolStripLabel1})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(811, 39)
        Me.tlb.TabIndex = 25
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(36, 36)
        Me.btnNew.Text = "0023 Nuovo"
        Me.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(36, 36)
        Me.btnCopy.Text = "0062 Crea copia"
        Me.btnCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnEdit
        '
        Me.btnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(36, 36)
        Me.btnEdit.Text = "1204 Apri"
        Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSep1
        '
        Me.btnSep1.Name = "btnSep1"
        Me.btnSep1.Size = New System.Drawing.Size(6, 39)
        '
        'btnDel
        '
        Me.btnDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDel.Image = CType(resources.GetObject("btnDel.Image"), System.Drawing.Image)
        Me.btnDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(36, 36)
        Me.btnDel.Text = "0026 Elimina"
        '
        'btnSep2
        '
        Me.btnSep2.Name = "btnSep2"
        Me.btnSep2.Size = New System.Drawing.Size(6, 39)
        '
        'btnFind
        '
        Me.btnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(36, 36)
        Me.btnFind.Text = "0029 Trova"
        '
        'txtF1
        '
        Me.txtF1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtF1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtF1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtF1.Name = "txtF1"
        Me.txtF1.Size = New System.Drawing.Size(150, 39)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(77, 36)
        Me.ToolStripLabel1.Text = "0694 Filtra"
        '
        'mnu
        '
        Me.mnu.AllowMerge = False
        Me.mnu.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.ModificaToolStripMenuItem})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(811, 24)
        Me.mnu.TabIndex = 26
        Me.mnu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(70, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'lsw
        '
        Me.lsw.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsw.BackColor = System.Drawing.SystemColors.Info
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cname, Me.cdetail, Me.clastmodified, Me.csize})
        Me.lsw.ContextMenuStrip = Me.cmnu
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw.FullRowSelect = True
        ListViewGroup1.Header = "1755 Programmazione predefinita"
        ListViewGroup1.Name = "gfav"
        ListViewGroup2.Header = "0045 Files di programmazione"
        ListViewGroup2.Name = "gprg"
        ListViewGroup3.Header = "1390 Memorie eventi (*.mem)"
        ListViewGroup3.Name = "gmem"
        ListViewGroup4.Header = "0047 Analisi di sistema (*.pr_)"
        ListViewGroup4.Name = "gana"
        ListViewGroup5.Header = "MyWeb"
        ListViewGroup5.Name = "gmw"
        ListViewGroup6.Header = "1776 Altri documenti (*.*)"
        ListViewGroup6.Name = "gdoc"
        Me.lsw.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4, ListViewGroup5, ListViewGroup6})
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(0, 63)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(811, 402)
        Me.lsw.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsw.TabIndex = 27
        Me.lsw.TileSize = New System.Drawing.Size(284, 74)
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'cname
        '
        Me.cname.Text = "0012 File"
        Me.cname.Width = 382
        '
        'cdetail
        '
        Me.cdetail.Text = "1768 Dettagli"
        Me.cdetail.Width = 180
        '
        'clastmodified
        '
        Me.clastmodified.Text = "0050 Ultima modifica"
        Me.clastmodified.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.clastmodified.Width = 120
        '
        'csize
        '
        Me.csize.Text = "0049 Dimensione"
        Me.csize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.csize.Width = 115
        '
        'FSW
        '
        Me.FSW.EnableRaisingEvents = True
        Me.FSW.SynchronizingObject = Me
        '
        'fAnag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(811, 490)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.SB)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.mnu
        Me.Name = "fAnag"
        Me.Text = "1331 Elenco impianti"
        Me.cmnu.ResumeLayout(False)
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        CType(Me.FSW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents cmnu As ContextMenuStrip
    Friend WithEvents cmnuEdit As ToolStripMenuItem
    Friend WithEvents cmnuCopy As ToolStripMenuItem
    Friend WithEvents cmnuFind As ToolStripMenuItem
    Friend WithEvents cmnuFindNext As ToolStripMenuItem
    Friend WithEvents cmnuFilter As ToolStripMenuItem
    Friend WithEvents cmnuEditSep1 As ToolStripSeparator
    Friend WithEvents cmnuEditSep2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents cmnuNew As ToolStripMenuItem
    Friend WithEvents tmr As Timer
    Friend WithEvents SB As ToolStrip
    Friend WithEvents sbCount As ToolStripLabel
    Friend WithEvents cmnuDel As ToolStripMenuItem
    Friend WithEvents tlb As ToolStrip
    Friend WithEvents btnNew As ToolStripButton
    Friend WithEvents btnCopy As ToolStripButton
    Friend WithEvents btnEdit As ToolStripButton
    Friend WithEvents btnSep1 As ToolStripSeparator
    Friend WithEvents btnDel As ToolStripButton
    Friend WithEvents btnSep2 As ToolStripSeparator
    Friend WithEvents btnFind As ToolStripButton
    Friend WithEvents mnu As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents ModificaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents txtF1 As ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents lsw As ListView
    Friend WithEvents cname As ColumnHeader
    Friend WithEvents cdetail As ColumnHeader
    Friend WithEvents clastmodified As ColumnHeader
    Friend WithEvents csize As ColumnHeader
    Friend WithEvents cmnuRename As ToolStripMenuItem
    Friend WithEvents FSW As IO.FileSystemWatcher
End Class
