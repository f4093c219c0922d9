<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPrgStart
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
    'Non modificarla utilizzando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fPrgStart))
        Me.btnHW = New System.Windows.Forms.Button()
        Me.btnComStart = New System.Windows.Forms.Button()
        Me.btnCOM2 = New System.Windows.Forms.Button()
        Me.txtCOM = New System.Windows.Forms.TextBox()
        Me.lblCOM = New System.Windows.Forms.Label()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuWait = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCallMem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHW
        '
        Me.btnHW.Location = New System.Drawing.Point(260, 29)
        Me.btnHW.Name = "btnHW"
        Me.btnHW.Size = New System.Drawing.Size(210, 28)
        Me.btnHW.TabIndex = 1
        Me.btnHW.Text = "1445 GESTIONE RISORSE"
        Me.btnHW.UseVisualStyleBackColor = True
        '
        'btnComStart
        '
        Me.btnComStart.Location = New System.Drawing.Point(260, 117)
        Me.btnComStart.Name = "btnComStart"
        Me.btnComStart.Size = New System.Drawing.Size(210, 29)
        Me.btnComStart.TabIndex = 2
        Me.btnComStart.Text = "0625 Avvia"
        Me.btnComStart.UseVisualStyleBackColor = True
        '
        'btnCOM2
        '
        Me.btnCOM2.BackColor = System.Drawing.SystemColors.Control
        Me.btnCOM2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnCOM2.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCOM2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnCOM2.Location = New System.Drawing.Point(13, 16)
        Me.btnCOM2.Name = "btnCOM2"
        Me.btnCOM2.Size = New System.Drawing.Size(128, 128)
        Me.btnCOM2.TabIndex = 18
        Me.btnCOM2.TabStop = False
        Me.btnCOM2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCOM2.UseVisualStyleBackColor = False
        '
        'txtCOM
        '
        Me.txtCOM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCOM.Location = New System.Drawing.Point(160, 33)
        Me.txtCOM.Name = "txtCOM"
        Me.txtCOM.Size = New System.Drawing.Size(71, 22)
        Me.txtCOM.TabIndex = 0
        Me.txtCOM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Location = New System.Drawing.Point(154, 16)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(110, 14)
        Me.lblCOM.TabIndex = 0
        Me.lblCOM.Text = "0105 Porta COM"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripDropDownButton1.Text = "Avvia"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(299, 22)
        Me.ToolStripMenuItem1.Text = "Attendi chiamata"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(299, 22)
        Me.ToolStripMenuItem2.Text = "Chiama centrale per telegestione"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(299, 22)
        Me.ToolStripMenuItem3.Text = "Chiama centrale per scarico della memoria"
        '
        'cmnu
        '
        Me.cmnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuWait, Me.cmnuCall, Me.cmnuCallMem})
        Me.cmnu.Name = "cmnu"
        Me.cmnu.Size = New System.Drawing.Size(327, 70)
        '
        'cmnuWait
        '
        Me.cmnuWait.Name = "cmnuWait"
        Me.cmnuWait.Size = New System.Drawing.Size(326, 22)
        Me.cmnuWait.Text = "0516 Attendi chiamata"
        '
        'cmnuCall
        '
        Me.cmnuCall.Name = "cmnuCall"
        Me.cmnuCall.Size = New System.Drawing.Size(326, 22)
        Me.cmnuCall.Text = "0508 Chiama centrale per telegestione"
        '
        'cmnuCallMem
        '
        Me.cmnuCallMem.Name = "cmnuCallMem"
        Me.cmnuCallMem.Size = New System.Drawing.Size(326, 22)
        Me.cmnuCallMem.Text = "0511 Chiama centrale per scarico della memoria"
        Me.cmnuCallMem.Visible = False
        '
        'fPrgStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 161)
        Me.Controls.Add(Me.btnHW)
        Me.Controls.Add(Me.btnComStart)
        Me.Controls.Add(Me.btnCOM2)
        Me.Controls.Add(Me.lblCOM)
        Me.Controls.Add(Me.txtCOM)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "fPrgStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "0014 Connessione su USB"
        Me.cmnu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtCOM As TextBox
    Friend WithEvents lblCOM As Label
    Friend WithEvents btnCOM2 As Button
    Friend WithEvents btnComStart As Button
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents cmnu As ContextMenuStrip
    Friend WithEvents cmnuWait As ToolStripMenuItem
    Friend WithEvents cmnuCall As ToolStripMenuItem
    Friend WithEvents cmnuCallMem As ToolStripMenuItem
    Friend WithEvents TT As ToolTip
    Friend WithEvents btnHW As Button
End Class
