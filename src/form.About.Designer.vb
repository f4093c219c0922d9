<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fAbout))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblTaltavio = New System.Windows.Forms.LinkLabel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblW = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(479, 169)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 67
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblName.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(0, 169)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(479, 29)
        Me.lblName.TabIndex = 69
        Me.lblName.Text = "Label2"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTaltavio
        '
        Me.lblTaltavio.ActiveLinkColor = System.Drawing.Color.White
        Me.lblTaltavio.BackColor = System.Drawing.Color.SandyBrown
        Me.lblTaltavio.DisabledLinkColor = System.Drawing.Color.White
        Me.lblTaltavio.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTaltavio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaltavio.ForeColor = System.Drawing.Color.White
        Me.lblTaltavio.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblTaltavio.LinkColor = System.Drawing.Color.White
        Me.lblTaltavio.Location = New System.Drawing.Point(0, 300)
        Me.lblTaltavio.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTaltavio.Name = "lblTaltavio"
        Me.lblTaltavio.Size = New System.Drawing.Size(479, 23)
        Me.lblTaltavio.TabIndex = 70
        Me.lblTaltavio.TabStop = True
        Me.lblTaltavio.Text = "Example Company - www.company.example"
        Me.lblTaltavio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblVersion.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(0, 198)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(479, 28)
        Me.lblVersion.TabIndex = 71
        Me.lblVersion.Text = "3025 Versione"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblW
        '
        Me.lblW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblW.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblW.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblW.Location = New System.Drawing.Point(0, 246)
        Me.lblW.Name = "lblW"
        Me.lblW.Size = New System.Drawing.Size(479, 54)
        Me.lblW.TabIndex = 80
        Me.lblW.Text = "0009"
        Me.lblW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 323)
        Me.Controls.Add(Me.lblW)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTaltavio)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "0006 Informazioni su"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PictureBox1 As Windows.Forms.PictureBox
    Friend WithEvents lblName As Label
    Friend WithEvents lblTaltavio As LinkLabel
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblW As Label
End Class
