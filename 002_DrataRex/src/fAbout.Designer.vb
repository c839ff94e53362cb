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
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblTaltavio = New System.Windows.Forms.LinkLabel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lbl = New System.Windows.Forms.Label()
        Me.lbl4 = New System.Windows.Forms.Label()
        Me.lbl5 = New System.Windows.Forms.Label()
        Me.lbl6 = New System.Windows.Forms.Label()
        Me.lbl7 = New System.Windows.Forms.Label()
        Me.lbl8 = New System.Windows.Forms.Label()
        Me.lbl9 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblW = New System.Windows.Forms.Label()
        Me.lnkLic = New System.Windows.Forms.LinkLabel()
        Me.lblDemo = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 169)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(479, 169)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 67
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'lbl1
        '
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(0, 338)
        Me.lbl1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(479, 28)
        Me.lbl1.TabIndex = 68
        Me.lbl1.Text = "Codice CD"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblName.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(0, 366)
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
        Me.lblTaltavio.Location = New System.Drawing.Point(0, 535)
        Me.lblTaltavio.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTaltavio.Name = "lblTaltavio"
        Me.lblTaltavio.Size = New System.Drawing.Size(479, 23)
        Me.lblTaltavio.TabIndex = 70
        Me.lblTaltavio.TabStop = True
        Me.lblTaltavio.Text = "Taltavio Srl - www.taltavio.example"
        Me.lblTaltavio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblVersion.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(0, 395)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(479, 28)
        Me.lblVersion.TabIndex = 71
        Me.lblVersion.Text = "3025 Versione"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.SystemColors.Control
        Me.lbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.Location = New System.Drawing.Point(0, 0)
        Me.lbl.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(412, 25)
        Me.lbl.TabIndex = 72
        Me.lbl.Text = "0008 Questo prodotto è concesso in licenza a:"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl4
        '
        Me.lbl4.AutoEllipsis = True
        Me.lbl4.BackColor = System.Drawing.Color.Transparent
        Me.lbl4.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4.Location = New System.Drawing.Point(0, 0)
        Me.lbl4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(360, 18)
        Me.lbl4.TabIndex = 73
        Me.lbl4.Text = "0161 Nome e cognome"
        Me.lbl4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl5
        '
        Me.lbl5.AutoEllipsis = True
        Me.lbl5.BackColor = System.Drawing.Color.Transparent
        Me.lbl5.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl5.Location = New System.Drawing.Point(0, 18)
        Me.lbl5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(360, 18)
        Me.lbl5.TabIndex = 74
        Me.lbl5.Text = "0412 Email"
        Me.lbl5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl6
        '
        Me.lbl6.AutoEllipsis = True
        Me.lbl6.BackColor = System.Drawing.Color.Transparent
        Me.lbl6.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl6.Location = New System.Drawing.Point(0, 36)
        Me.lbl6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(360, 18)
        Me.lbl6.TabIndex = 75
        Me.lbl6.Text = "0692 Denominazione sociale"
        Me.lbl6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl7
        '
        Me.lbl7.AutoEllipsis = True
        Me.lbl7.BackColor = System.Drawing.Color.Transparent
        Me.lbl7.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl7.Location = New System.Drawing.Point(0, 54)
        Me.lbl7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(360, 18)
        Me.lbl7.TabIndex = 76
        Me.lbl7.Text = "0064 Indirizzo"
        Me.lbl7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl8
        '
        Me.lbl8.AutoEllipsis = True
        Me.lbl8.BackColor = System.Drawing.Color.Transparent
        Me.lbl8.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl8.Location = New System.Drawing.Point(0, 72)
        Me.lbl8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(360, 18)
        Me.lbl8.TabIndex = 77
        Me.lbl8.Text = "0066 Telefono"
        Me.lbl8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl9
        '
        Me.lbl9.AutoEllipsis = True
        Me.lbl9.BackColor = System.Drawing.Color.Transparent
        Me.lbl9.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl9.Location = New System.Drawing.Point(0, 90)
        Me.lbl9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(360, 18)
        Me.lbl9.TabIndex = 78
        Me.lbl9.Text = "0136 Rivenditore"
        Me.lbl9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lbl)
        Me.Panel1.Location = New System.Drawing.Point(32, 280)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(412, 158)
        Me.Panel1.TabIndex = 79
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lbl9)
        Me.Panel2.Controls.Add(Me.lbl8)
        Me.Panel2.Controls.Add(Me.lbl7)
        Me.Panel2.Controls.Add(Me.lbl6)
        Me.Panel2.Controls.Add(Me.lbl5)
        Me.Panel2.Controls.Add(Me.lbl4)
        Me.Panel2.Location = New System.Drawing.Point(22, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(360, 119)
        Me.Panel2.TabIndex = 80
        '
        'lblW
        '
        Me.lblW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblW.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblW.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblW.Location = New System.Drawing.Point(0, 481)
        Me.lblW.Name = "lblW"
        Me.lblW.Size = New System.Drawing.Size(479, 54)
        Me.lblW.TabIndex = 80
        Me.lblW.Text = "0009"
        Me.lblW.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lnkLic
        '
        Me.lnkLic.ActiveLinkColor = System.Drawing.Color.SandyBrown
        Me.lnkLic.DisabledLinkColor = System.Drawing.Color.SandyBrown
        Me.lnkLic.LinkColor = System.Drawing.Color.SandyBrown
        Me.lnkLic.Location = New System.Drawing.Point(32, 441)
        Me.lnkLic.Name = "lnkLic"
        Me.lnkLic.Size = New System.Drawing.Size(412, 31)
        Me.lnkLic.TabIndex = 81
        Me.lnkLic.TabStop = True
        Me.lnkLic.Text = "LinkLabel1"
        Me.lnkLic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lnkLic.VisitedLinkColor = System.Drawing.Color.OrangeRed
        '
        'lblDemo
        '
        Me.lblDemo.Location = New System.Drawing.Point(15, 249)
        Me.lblDemo.Name = "lblDemo"
        Me.lblDemo.Size = New System.Drawing.Size(68, 14)
        Me.lblDemo.TabIndex = 82
        Me.lblDemo.Text = "0133 Software...."
        Me.lblDemo.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(479, 169)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 89
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'fAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 558)
        Me.Controls.Add(Me.lblDemo)
        Me.Controls.Add(Me.lnkLic)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblW)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTaltavio)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox2)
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
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lbl1 As Label
    Friend WithEvents lblName As Label
    Friend WithEvents lblTaltavio As LinkLabel
    Friend WithEvents lblVersion As Label
    Friend WithEvents lbl As Label
    Friend WithEvents lbl4 As Label
    Friend WithEvents lbl5 As Label
    Friend WithEvents lbl6 As Label
    Friend WithEvents lbl7 As Label
    Friend WithEvents lbl8 As Label
    Friend WithEvents lbl9 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lblW As Label
    Friend WithEvents lnkLic As LinkLabel
    Friend WithEvents lblDemo As Label
    Friend WithEvents PictureBox2 As PictureBox
End Class
