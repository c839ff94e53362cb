<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLic
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLic))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtF6 = New System.Windows.Forms.TextBox()
        Me.lblF6 = New System.Windows.Forms.Label()
        Me.txtF5 = New System.Windows.Forms.TextBox()
        Me.lblF5 = New System.Windows.Forms.Label()
        Me.pic2 = New System.Windows.Forms.PictureBox()
        Me.lblTaltavio = New System.Windows.Forms.LinkLabel()
        Me.pic3 = New System.Windows.Forms.PictureBox()
        Me.lblF1 = New System.Windows.Forms.Label()
        Me.txtF1 = New System.Windows.Forms.TextBox()
        Me.txtF4 = New System.Windows.Forms.TextBox()
        Me.lblF3 = New System.Windows.Forms.Label()
        Me.pic1 = New System.Windows.Forms.PictureBox()
        Me.txtF3 = New System.Windows.Forms.TextBox()
        Me.lblF4 = New System.Windows.Forms.Label()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lblF2 = New System.Windows.Forms.Label()
        Me.txtF2 = New System.Windows.Forms.TextBox()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.txt3 = New System.Windows.Forms.TextBox()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.picM = New System.Windows.Forms.Button()
        Me.picT = New System.Windows.Forms.Button()
        Me.picR = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(18, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(366, 38)
        Me.Label1.TabIndex = 11
        Me.Label1.Tag = "hdr"
        Me.Label1.Text = "0139 Registrazione licenza d'uso"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtF6
        '
        Me.txtF6.Location = New System.Drawing.Point(18, 320)
        Me.txtF6.Name = "txtF6"
        Me.txtF6.Size = New System.Drawing.Size(366, 22)
        Me.txtF6.TabIndex = 5
        '
        'lblF6
        '
        Me.lblF6.AutoSize = True
        Me.lblF6.BackColor = System.Drawing.Color.Transparent
        Me.lblF6.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF6.Location = New System.Drawing.Point(18, 305)
        Me.lblF6.Name = "lblF6"
        Me.lblF6.Size = New System.Drawing.Size(114, 15)
        Me.lblF6.TabIndex = 60
        Me.lblF6.Text = "0136 Rivenditore"
        Me.lblF6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtF5
        '
        Me.txtF5.Location = New System.Drawing.Point(18, 272)
        Me.txtF5.Name = "txtF5"
        Me.txtF5.Size = New System.Drawing.Size(366, 22)
        Me.txtF5.TabIndex = 4
        '
        'lblF5
        '
        Me.lblF5.AutoSize = True
        Me.lblF5.BackColor = System.Drawing.Color.Transparent
        Me.lblF5.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF5.Location = New System.Drawing.Point(18, 257)
        Me.lblF5.Name = "lblF5"
        Me.lblF5.Size = New System.Drawing.Size(96, 15)
        Me.lblF5.TabIndex = 58
        Me.lblF5.Text = "0066 Telefono"
        Me.lblF5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pic2
        '
        Me.pic2.BackColor = System.Drawing.SystemColors.Control
        Me.pic2.Image = CType(resources.GetObject("pic2.Image"), System.Drawing.Image)
        Me.pic2.Location = New System.Drawing.Point(783, 227)
        Me.pic2.Name = "pic2"
        Me.pic2.Size = New System.Drawing.Size(16, 16)
        Me.pic2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic2.TabIndex = 37
        Me.pic2.TabStop = False
        Me.pic2.Visible = False
        '
        'lblTaltavio
        '
        Me.lblTaltavio.ActiveLinkColor = System.Drawing.Color.White
        Me.lblTaltavio.BackColor = System.Drawing.Color.SandyBrown
        Me.lblTaltavio.DisabledLinkColor = System.Drawing.Color.White
        Me.lblTaltavio.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTaltavio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaltavio.ForeColor = System.Drawing.Color.Black
        Me.lblTaltavio.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblTaltavio.LinkColor = System.Drawing.Color.Black
        Me.lblTaltavio.Location = New System.Drawing.Point(0, 364)
        Me.lblTaltavio.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTaltavio.Name = "lblTaltavio"
        Me.lblTaltavio.Size = New System.Drawing.Size(865, 23)
        Me.lblTaltavio.TabIndex = 38
        Me.lblTaltavio.TabStop = True
        Me.lblTaltavio.Text = "Vendor Srl - www.vendor.example"
        Me.lblTaltavio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTaltavio.VisitedLinkColor = System.Drawing.Color.Black
        '
        'pic3
        '
        Me.pic3.BackColor = System.Drawing.Color.Transparent
        Me.pic3.Image = CType(resources.GetObject("pic3.Image"), System.Drawing.Image)
        Me.pic3.Location = New System.Drawing.Point(783, 274)
        Me.pic3.Name = "pic3"
        Me.pic3.Size = New System.Drawing.Size(16, 16)
        Me.pic3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic3.TabIndex = 39
        Me.pic3.TabStop = False
        Me.pic3.Visible = False
        '
        'lblF1
        '
        Me.lblF1.AutoSize = True
        Me.lblF1.BackColor = System.Drawing.Color.Transparent
        Me.lblF1.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF1.Location = New System.Drawing.Point(18, 71)
        Me.lblF1.Name = "lblF1"
        Me.lblF1.Size = New System.Drawing.Size(152, 15)
        Me.lblF1.TabIndex = 42
        Me.lblF1.Text = "0161 Nome e cognome"
        Me.lblF1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtF1
        '
        Me.txtF1.Location = New System.Drawing.Point(18, 86)
        Me.txtF1.Name = "txtF1"
        Me.txtF1.Size = New System.Drawing.Size(366, 22)
        Me.txtF1.TabIndex = 0
        '
        'txtF4
        '
        Me.txtF4.Location = New System.Drawing.Point(18, 225)
        Me.txtF4.Name = "txtF4"
        Me.txtF4.Size = New System.Drawing.Size(366, 22)
        Me.txtF4.TabIndex = 3
        '
        'lblF3
        '
        Me.lblF3.AutoSize = True
        Me.lblF3.BackColor = System.Drawing.Color.Transparent
        Me.lblF3.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF3.Location = New System.Drawing.Point(18, 164)
        Me.lblF3.Name = "lblF3"
        Me.lblF3.Size = New System.Drawing.Size(187, 15)
        Me.lblF3.TabIndex = 40
        Me.lblF3.Text = "0692 Denominazione sociale"
        Me.lblF3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pic1
        '
        Me.pic1.BackColor = System.Drawing.Color.Transparent
        Me.pic1.Image = CType(resources.GetObject("pic1.Image"), System.Drawing.Image)
        Me.pic1.Location = New System.Drawing.Point(783, 182)
        Me.pic1.Name = "pic1"
        Me.pic1.Size = New System.Drawing.Size(16, 16)
        Me.pic1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic1.TabIndex = 36
        Me.pic1.TabStop = False
        Me.pic1.Visible = False
        '
        'txtF3
        '
        Me.txtF3.Location = New System.Drawing.Point(18, 179)
        Me.txtF3.Name = "txtF3"
        Me.txtF3.Size = New System.Drawing.Size(366, 22)
        Me.txtF3.TabIndex = 2
        '
        'lblF4
        '
        Me.lblF4.AutoSize = True
        Me.lblF4.BackColor = System.Drawing.Color.Transparent
        Me.lblF4.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF4.Location = New System.Drawing.Point(18, 210)
        Me.lblF4.Name = "lblF4"
        Me.lblF4.Size = New System.Drawing.Size(97, 15)
        Me.lblF4.TabIndex = 54
        Me.lblF4.Text = "1508 Indirizzo"
        Me.lblF4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.BackColor = System.Drawing.Color.Transparent
        Me.lbl3.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3.Location = New System.Drawing.Point(436, 256)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(175, 15)
        Me.lbl3.TabIndex = 34
        Me.lbl3.Text = "0138 Chiave di attivazione"
        Me.lbl3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblF2
        '
        Me.lblF2.AutoSize = True
        Me.lblF2.BackColor = System.Drawing.Color.Transparent
        Me.lblF2.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF2.Location = New System.Drawing.Point(18, 117)
        Me.lblF2.Name = "lblF2"
        Me.lblF2.Size = New System.Drawing.Size(76, 15)
        Me.lblF2.TabIndex = 50
        Me.lblF2.Text = "0412 Email"
        Me.lblF2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtF2
        '
        Me.txtF2.Location = New System.Drawing.Point(18, 132)
        Me.txtF2.Name = "txtF2"
        Me.txtF2.Size = New System.Drawing.Size(366, 22)
        Me.txtF2.TabIndex = 1
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.BackColor = System.Drawing.Color.Transparent
        Me.lbl2.Location = New System.Drawing.Point(436, 210)
        Me.lbl2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(116, 14)
        Me.lbl2.TabIndex = 32
        Me.lbl2.Text = "0334 USER CODE"
        Me.lbl2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt2
        '
        Me.txt2.Location = New System.Drawing.Point(436, 224)
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(366, 22)
        Me.txt2.TabIndex = 8
        Me.txt2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(436, 164)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(107, 15)
        Me.lbl1.TabIndex = 31
        Me.lbl1.Text = "0137 Codice CD"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt3
        '
        Me.txt3.Location = New System.Drawing.Point(436, 271)
        Me.txt3.Name = "txt3"
        Me.txt3.Size = New System.Drawing.Size(366, 22)
        Me.txt3.TabIndex = 7
        Me.txt3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt1
        '
        Me.txt1.Location = New System.Drawing.Point(436, 179)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(366, 22)
        Me.txt1.TabIndex = 6
        Me.txt1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'picM
        '
        Me.picM.AutoSize = True
        Me.picM.BackColor = System.Drawing.Color.White
        Me.picM.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.picM.FlatAppearance.BorderSize = 0
        Me.picM.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.picM.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.picM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picM.Image = CType(resources.GetObject("picM.Image"), System.Drawing.Image)
        Me.picM.Location = New System.Drawing.Point(802, 318)
        Me.picM.Name = "picM"
        Me.picM.Size = New System.Drawing.Size(28, 28)
        Me.picM.TabIndex = 68
        Me.TT.SetToolTip(Me.picM, "1753")
        Me.picM.UseVisualStyleBackColor = False
        Me.picM.Visible = False
        '
        'picT
        '
        Me.picT.AutoSize = True
        Me.picT.BackColor = System.Drawing.Color.White
        Me.picT.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.picT.FlatAppearance.BorderSize = 0
        Me.picT.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.picT.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.picT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picT.Image = CType(resources.GetObject("picT.Image"), System.Drawing.Image)
        Me.picT.Location = New System.Drawing.Point(824, 318)
        Me.picT.Name = "picT"
        Me.picT.Size = New System.Drawing.Size(28, 28)
        Me.picT.TabIndex = 69
        Me.picT.UseVisualStyleBackColor = False
        Me.picT.Visible = False
        '
        'picR
        '
        Me.picR.AutoSize = True
        Me.picR.BackColor = System.Drawing.Color.White
        Me.picR.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.picR.FlatAppearance.BorderSize = 0
        Me.picR.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.picR.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.picR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picR.Image = CType(resources.GetObject("picR.Image"), System.Drawing.Image)
        Me.picR.Location = New System.Drawing.Point(802, 221)
        Me.picR.Name = "picR"
        Me.picR.Size = New System.Drawing.Size(28, 28)
        Me.picR.TabIndex = 63
        Me.picR.UseVisualStyleBackColor = False
        Me.picR.Visible = False
        '
        'btnSend
        '
        Me.btnSend.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnSend.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSend.Location = New System.Drawing.Point(436, 344)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(366, 33)
        Me.btnSend.TabIndex = 64
        Me.btnSend.Text = "3002 Richiedi chiave di attivazione"
        Me.btnSend.UseVisualStyleBackColor = True
        Me.btnSend.Visible = False
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(436, 316)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(366, 33)
        Me.btnOK.TabIndex = 65
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(397, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(449, 157)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 66
        Me.PictureBox1.TabStop = False
        '
        'fLic
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(865, 387)
        Me.Controls.Add(Me.picM)
        Me.Controls.Add(Me.picT)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pic2)
        Me.Controls.Add(Me.pic3)
        Me.Controls.Add(Me.pic1)
        Me.Controls.Add(Me.txtF6)
        Me.Controls.Add(Me.lblF6)
        Me.Controls.Add(Me.txtF5)
        Me.Controls.Add(Me.lblF5)
        Me.Controls.Add(Me.lblTaltavio)
        Me.Controls.Add(Me.lblF1)
        Me.Controls.Add(Me.txtF1)
        Me.Controls.Add(Me.txtF4)
        Me.Controls.Add(Me.lblF3)
        Me.Controls.Add(Me.txtF3)
        Me.Controls.Add(Me.lblF4)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.lblF2)
        Me.Controls.Add(Me.txtF2)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.txt2)
        Me.Controls.Add(Me.txt3)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.picR)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(715, 505)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "0139 Registrazione licenza d'uso"
        CType(Me.pic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtF6 As System.Windows.Forms.TextBox
    Friend WithEvents lblF6 As System.Windows.Forms.Label
    Friend WithEvents txtF5 As System.Windows.Forms.TextBox
    Friend WithEvents lblF5 As System.Windows.Forms.Label
    Friend WithEvents pic2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTaltavio As System.Windows.Forms.LinkLabel
    Friend WithEvents pic3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblF1 As System.Windows.Forms.Label
    Friend WithEvents txtF1 As System.Windows.Forms.TextBox
    Friend WithEvents txtF4 As System.Windows.Forms.TextBox
    Friend WithEvents lblF3 As System.Windows.Forms.Label
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtF3 As System.Windows.Forms.TextBox
    Friend WithEvents lblF4 As System.Windows.Forms.Label
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lblF2 As System.Windows.Forms.Label
    Friend WithEvents txtF2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents txt3 As System.Windows.Forms.TextBox
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents picR As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents picM As System.Windows.Forms.Button
    Friend WithEvents picT As System.Windows.Forms.Button
End Class
