<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fFW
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fFW))
        Me.btnHW = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.txtCOM = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblFile = New System.Windows.Forms.LinkLabel()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.BGW = New System.ComponentModel.BackgroundWorker()
        Me.cmb = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbID = New System.Windows.Forms.ComboBox()
        Me.txtMon = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblINFO = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHW
        '
        Me.btnHW.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHW.Location = New System.Drawing.Point(249, 239)
        Me.btnHW.Name = "btnHW"
        Me.btnHW.Size = New System.Drawing.Size(207, 26)
        Me.btnHW.TabIndex = 4
        Me.btnHW.Text = "1445 GESTIONE RISORSE"
        Me.btnHW.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Enabled = False
        Me.btnStart.Location = New System.Drawing.Point(379, 338)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(116, 35)
        Me.btnStart.TabIndex = 5
        Me.btnStart.Text = "0625 Avvia"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'txtCOM
        '
        Me.txtCOM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCOM.Location = New System.Drawing.Point(119, 241)
        Me.txtCOM.Name = "txtCOM"
        Me.txtCOM.Size = New System.Drawing.Size(118, 22)
        Me.txtCOM.TabIndex = 3
        Me.txtCOM.Text = "0"
        Me.txtCOM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 141)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 14)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "Firmware (*.bin)"
        '
        'txtFile
        '
        Me.txtFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFile.Location = New System.Drawing.Point(16, 157)
        Me.txtFile.Multiline = True
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(441, 39)
        Me.txtFile.TabIndex = 1
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.Location = New System.Drawing.Point(460, 157)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(34, 39)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblFile
        '
        Me.lblFile.AutoEllipsis = True
        Me.lblFile.AutoSize = True
        Me.lblFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblFile.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFile.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblFile.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFile.Location = New System.Drawing.Point(329, 144)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(130, 13)
        Me.lblFile.TabIndex = 80
        Me.lblFile.TabStop = True
        Me.lblFile.Tag = "NOTE"
        Me.lblFile.Text = "0727 Il file non esiste"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFile.Visible = False
        Me.lblFile.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(379, 379)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(116, 35)
        Me.btnStop.TabIndex = 6
        Me.btnStop.Text = "0626 Interrompi"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'BGW
        '
        Me.BGW.WorkerSupportsCancellation = True
        '
        'cmb
        '
        Me.cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb.FormattingEnabled = True
        Me.cmb.Location = New System.Drawing.Point(119, 209)
        Me.cmb.Name = "cmb"
        Me.cmb.Size = New System.Drawing.Size(118, 22)
        Me.cmb.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 212)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 14)
        Me.Label3.TabIndex = 86
        Me.Label3.Tag = ""
        Me.Label3.Text = "0070 Centrale"
        '
        'cmbID
        '
        Me.cmbID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbID.FormattingEnabled = True
        Me.cmbID.Location = New System.Drawing.Point(366, 204)
        Me.cmbID.Name = "cmbID"
        Me.cmbID.Size = New System.Drawing.Size(90, 22)
        Me.cmbID.TabIndex = 87
        Me.cmbID.Visible = False
        '
        'txtMon
        '
        Me.txtMon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMon.Location = New System.Drawing.Point(16, 338)
        Me.txtMon.Multiline = True
        Me.txtMon.Name = "txtMon"
        Me.txtMon.ReadOnly = True
        Me.txtMon.Size = New System.Drawing.Size(357, 76)
        Me.txtMon.TabIndex = 92
        Me.txtMon.Tag = "note"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 321)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(177, 14)
        Me.Label2.TabIndex = 93
        Me.Label2.Tag = ""
        Me.Label2.Text = "1778 Log di comunicazione"
        '
        'lblINFO
        '
        Me.lblINFO.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblINFO.Location = New System.Drawing.Point(0, 0)
        Me.lblINFO.Name = "lblINFO"
        Me.lblINFO.Size = New System.Drawing.Size(507, 28)
        Me.lblINFO.TabIndex = 94
        Me.lblINFO.Text = "2998 Per il ripristino di emergenza di una centrale seguire i passi sottoindicati"
        Me.lblINFO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(35, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(430, 37)
        Me.Label4.TabIndex = 95
        Me.Label4.Text = "2999 predisporre la centrale"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(35, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(430, 21)
        Me.Label5.TabIndex = 96
        Me.Label5.Text = "3035 "
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(35, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(430, 21)
        Me.Label6.TabIndex = 97
        Me.Label6.Text = "3036 "
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(17, 34)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 98
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(17, 71)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 99
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(17, 93)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 100
        Me.PictureBox3.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 247)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 14)
        Me.Label7.TabIndex = 101
        Me.Label7.Tag = ""
        Me.Label7.Text = "0105 Porta COM"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.lblINFO)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(507, 117)
        Me.Panel1.TabIndex = 102
        '
        'fFW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 433)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbID)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmb)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnHW)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.txtCOM)
        Me.Controls.Add(Me.txtMon)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fFW"
        Me.Text = "2997 Ripristino di emergenza"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnHW As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents txtCOM As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblFile As System.Windows.Forms.LinkLabel
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents BGW As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmb As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbID As System.Windows.Forms.ComboBox
    Friend WithEvents txtMon As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblINFO As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
