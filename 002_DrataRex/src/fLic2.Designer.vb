<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLic2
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLic2))
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblTaltavio = New System.Windows.Forms.LinkLabel()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblF3 = New System.Windows.Forms.Label()
        Me.txtPWD = New System.Windows.Forms.TextBox()
        Me.lblF2 = New System.Windows.Forms.Label()
        Me.txtUID = New System.Windows.Forms.TextBox()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.txtSwCode = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.picEye = New System.Windows.Forms.PictureBox()
        Me.picEyeNo = New System.Windows.Forms.PictureBox()
        Me.lnkLic = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDealer = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(28, 175)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(403, 29)
        Me.lblName.TabIndex = 69
        Me.lblName.Text = "0139 Registrazione licenza d'uso"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTaltavio
        '
        Me.lblTaltavio.ActiveLinkColor = System.Drawing.Color.Black
        Me.lblTaltavio.BackColor = System.Drawing.Color.Firebrick
        Me.lblTaltavio.DisabledLinkColor = System.Drawing.Color.White
        Me.lblTaltavio.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTaltavio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaltavio.ForeColor = System.Drawing.Color.White
        Me.lblTaltavio.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblTaltavio.LinkColor = System.Drawing.Color.White
        Me.lblTaltavio.Location = New System.Drawing.Point(0, 578)
        Me.lblTaltavio.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTaltavio.Name = "lblTaltavio"
        Me.lblTaltavio.Size = New System.Drawing.Size(484, 23)
        Me.lblTaltavio.TabIndex = 70
        Me.lblTaltavio.TabStop = True
        Me.lblTaltavio.Text = "Taltavio Srl - www.software-house.example"
        Me.lblTaltavio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTaltavio.VisitedLinkColor = System.Drawing.Color.Black
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(33, 217)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(418, 64)
        Me.lblVersion.TabIndex = 71
        Me.lblVersion.Text = "2950 Per la registrazione della licenza devi essere iscritto al club Taltavio Academy." &
    ""
        '
        'lblF3
        '
        Me.lblF3.AutoSize = True
        Me.lblF3.BackColor = System.Drawing.Color.Transparent
        Me.lblF3.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF3.Location = New System.Drawing.Point(33, 336)
        Me.lblF3.Name = "lblF3"
        Me.lblF3.Size = New System.Drawing.Size(105, 15)
        Me.lblF3.TabIndex = 83
        Me.lblF3.Text = "0003 Password"
        Me.lblF3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPWD
        '
        Me.txtPWD.Location = New System.Drawing.Point(33, 351)
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(418, 22)
        Me.txtPWD.TabIndex = 1
        Me.txtPWD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblF2
        '
        Me.lblF2.AutoSize = True
        Me.lblF2.BackColor = System.Drawing.Color.Transparent
        Me.lblF2.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF2.Location = New System.Drawing.Point(33, 291)
        Me.lblF2.Name = "lblF2"
        Me.lblF2.Size = New System.Drawing.Size(76, 15)
        Me.lblF2.TabIndex = 84
        Me.lblF2.Text = "0412 Email"
        Me.lblF2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUID
        '
        Me.txtUID.Location = New System.Drawing.Point(33, 309)
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(418, 22)
        Me.txtUID.TabIndex = 0
        Me.txtUID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.BackColor = System.Drawing.Color.Transparent
        Me.lbl3.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3.Location = New System.Drawing.Point(30, 390)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(107, 15)
        Me.lbl3.TabIndex = 86
        Me.lbl3.Text = "0137 Codice CD"
        Me.lbl3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSwCode
        '
        Me.txtSwCode.Location = New System.Drawing.Point(33, 408)
        Me.txtSwCode.Name = "txtSwCode"
        Me.txtSwCode.Size = New System.Drawing.Size(418, 22)
        Me.txtSwCode.TabIndex = 2
        Me.txtSwCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(33, 502)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(418, 33)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(484, 169)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 88
        Me.PictureBox2.TabStop = False
        '
        'picEye
        '
        Me.picEye.BackColor = System.Drawing.Color.White
        Me.picEye.Image = CType(resources.GetObject("picEye.Image"), System.Drawing.Image)
        Me.picEye.Location = New System.Drawing.Point(425, 352)
        Me.picEye.Name = "picEye"
        Me.picEye.Size = New System.Drawing.Size(24, 20)
        Me.picEye.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEye.TabIndex = 90
        Me.picEye.TabStop = False
        '
        'picEyeNo
        '
        Me.picEyeNo.BackColor = System.Drawing.Color.White
        Me.picEyeNo.Image = CType(resources.GetObject("picEyeNo.Image"), System.Drawing.Image)
        Me.picEyeNo.Location = New System.Drawing.Point(425, 379)
        Me.picEyeNo.Name = "picEyeNo"
        Me.picEyeNo.Size = New System.Drawing.Size(24, 20)
        Me.picEyeNo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEyeNo.TabIndex = 91
        Me.picEyeNo.TabStop = False
        Me.picEyeNo.Visible = False
        '
        'lnkLic
        '
        Me.lnkLic.ActiveLinkColor = System.Drawing.Color.OrangeRed
        Me.lnkLic.DisabledLinkColor = System.Drawing.Color.SandyBrown
        Me.lnkLic.LinkColor = System.Drawing.Color.Firebrick
        Me.lnkLic.Location = New System.Drawing.Point(35, 537)
        Me.lnkLic.Name = "lnkLic"
        Me.lnkLic.Size = New System.Drawing.Size(412, 31)
        Me.lnkLic.TabIndex = 5
        Me.lnkLic.TabStop = True
        Me.lnkLic.Text = "2996 Non sei iscritto ad Academy? Clicca qui"
        Me.lnkLic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lnkLic.Visible = False
        Me.lnkLic.VisitedLinkColor = System.Drawing.Color.SandyBrown
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 435)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 15)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "0136 Rivenditore"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDealer
        '
        Me.txtDealer.Location = New System.Drawing.Point(33, 453)
        Me.txtDealer.Name = "txtDealer"
        Me.txtDealer.Size = New System.Drawing.Size(418, 22)
        Me.txtDealer.TabIndex = 3
        Me.txtDealer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'fLic2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 601)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDealer)
        Me.Controls.Add(Me.lnkLic)
        Me.Controls.Add(Me.picEyeNo)
        Me.Controls.Add(Me.picEye)
        Me.Controls.Add(Me.txtPWD)
        Me.Controls.Add(Me.txtUID)
        Me.Controls.Add(Me.lblF2)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblF3)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtSwCode)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTaltavio)
        Me.Controls.Add(Me.PictureBox2)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLic2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "0139 Registrazione licenza d'uso"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As Label
    Friend WithEvents lblTaltavio As LinkLabel
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblF3 As Label
    Friend WithEvents txtPWD As TextBox
    Friend WithEvents lblF2 As Label
    Friend WithEvents txtUID As TextBox
    Friend WithEvents lbl3 As Label
    Friend WithEvents txtSwCode As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents picEye As PictureBox
    Friend WithEvents picEyeNo As PictureBox
    Friend WithEvents lnkLic As LinkLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents txtDealer As TextBox
End Class
