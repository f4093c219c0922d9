<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMain
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCloseMdiChild = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMDI = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIconSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIcon16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIcon32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIcon48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnAnag = New System.Windows.Forms.ToolStripButton()
        Me.btnFW = New System.Windows.Forms.ToolStripButton()
        Me.btnSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAbout = New System.Windows.Forms.ToolStripButton()
        Me.mnu.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu
        '
        Me.mnu.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuHelp})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(1008, 24)
        Me.mnu.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAnag, Me.mnuFW, Me.mnuSep, Me.mnuCloseMdiChild, Me.mnuSep2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "0012 File"
        '
        'mnuAnag
        '
        Me.mnuAnag.Name = "mnuAnag"
        Me.mnuAnag.Text = "1331 Elenco impianti"
        '
        'mnuFW
        '
        Me.mnuFW.Name = "mnuFW"
        Me.mnuFW.Text = "2997 Ripristino di emergenza"
        '
        'mnuSep
        '
        Me.mnuSep.Name = "mnuSep"
        '
        'mnuCloseMdiChild
        '
        Me.mnuCloseMdiChild.Name = "mnuCloseMdiChild"
        Me.mnuCloseMdiChild.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuCloseMdiChild.Text = "0040 Chiudi"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "9100 Esci"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMDI, Me.mnuIconSize})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Text = "0030 Visualizza"
        '
        'mnuMDI
        '
        Me.mnuMDI.CheckOnClick = True
        Me.mnuMDI.Name = "mnuMDI"
        Me.mnuMDI.Text = "9101 Barre strumenti unite"
        '
        'mnuIconSize
        '
        Me.mnuIconSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIcon16, Me.mnuIcon32, Me.mnuIcon48})
        Me.mnuIconSize.Name = "mnuIconSize"
        Me.mnuIconSize.Text = "9102 Dimensione icone"
        '
        'mnuIcon16
        '
        Me.mnuIcon16.Name = "mnuIcon16"
        Me.mnuIcon16.Text = "16"
        '
        'mnuIcon32
        '
        Me.mnuIcon32.Name = "mnuIcon32"
        Me.mnuIcon32.Text = "32"
        '
        'mnuIcon48
        '
        Me.mnuIcon48.Name = "mnuIcon48"
        Me.mnuIcon48.Text = "48"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "?"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "0006 Informazioni su"
        '
        'tlb
        '
        Me.tlb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAnag, Me.btnFW, Me.btnSep1, Me.btnAbout})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Size = New System.Drawing.Size(1008, 25)
        Me.tlb.TabIndex = 1
        '
        'btnAnag
        '
        Me.btnAnag.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAnag.Name = "btnAnag"
        Me.btnAnag.Text = "1331 Elenco impianti"
        '
        'btnFW
        '
        Me.btnFW.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFW.Name = "btnFW"
        Me.btnFW.Text = "2997 Ripristino di emergenza"
        '
        'btnSep1
        '
        Me.btnSep1.Name = "btnSep1"
        '
        'btnAbout
        '
        Me.btnAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Text = "0006 Informazioni su"
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 681)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnu
        Me.Name = "fMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents mnu As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuAnag As ToolStripMenuItem
    Friend WithEvents mnuFW As ToolStripMenuItem
    Friend WithEvents mnuSep As ToolStripSeparator
    Friend WithEvents mnuCloseMdiChild As ToolStripMenuItem
    Friend WithEvents mnuSep2 As ToolStripSeparator
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents mnuView As ToolStripMenuItem
    Friend WithEvents mnuMDI As ToolStripMenuItem
    Friend WithEvents mnuIconSize As ToolStripMenuItem
    Friend WithEvents mnuIcon16 As ToolStripMenuItem
    Friend WithEvents mnuIcon32 As ToolStripMenuItem
    Friend WithEvents mnuIcon48 As ToolStripMenuItem
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents mnuAbout As ToolStripMenuItem
    Friend WithEvents tlb As ToolStrip
    Friend WithEvents btnAnag As ToolStripButton
    Friend WithEvents btnFW As ToolStripButton
    Friend WithEvents btnSep1 As ToolStripSeparator
    Friend WithEvents btnAbout As ToolStripButton
End Class
