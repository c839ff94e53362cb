<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLogin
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLogin))
        Me.txtUID = New System.Windows.Forms.TextBox()
        Me.txtPWD = New System.Windows.Forms.TextBox()
        Me.lblUID = New System.Windows.Forms.Label()
        Me.lblPWD = New System.Windows.Forms.Label()
        Me.lblV = New System.Windows.Forms.Label()
        Me.lblTaltavio = New System.Windows.Forms.LinkLabel()
        Me.pnlPIC = New System.Windows.Forms.Panel()
        Me.picEyeNo = New System.Windows.Forms.PictureBox()
        Me.picEye = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlPIC.SuspendLayout()
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtUID
        '
        Me.txtUID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUID.Location = New System.Drawing.Point(55, 178)
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(242, 22)
        Me.txtUID.TabIndex = 0
        Me.txtUID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPWD
        '
        Me.txtPWD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPWD.Location = New System.Drawing.Point(55, 235)
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(242, 22)
        Me.txtPWD.TabIndex = 1
        Me.txtPWD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblUID
        '
        Me.lblUID.BackColor = System.Drawing.Color.Transparent
        Me.lblUID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUID.Location = New System.Drawing.Point(55, 159)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.Size = New System.Drawing.Size(242, 17)
        Me.lblUID.TabIndex = 2
        Me.lblUID.Text = "0063 Nome utente"
        Me.lblUID.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPWD
        '
        Me.lblPWD.BackColor = System.Drawing.Color.Transparent
        Me.lblPWD.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPWD.Location = New System.Drawing.Point(55, 218)
        Me.lblPWD.Name = "lblPWD"
        Me.lblPWD.Size = New System.Drawing.Size(242, 17)
        Me.lblPWD.TabIndex = 3
        Me.lblPWD.Text = "0003 Password"
        Me.lblPWD.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblV
        '
        Me.lblV.BackColor = System.Drawing.Color.Transparent
        Me.lblV.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblV.Location = New System.Drawing.Point(26, 325)
        Me.lblV.Name = "lblV"
        Me.lblV.Size = New System.Drawing.Size(299, 39)
        Me.lblV.TabIndex = 6
        Me.lblV.Text = "versione"
        Me.lblV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTaltavio
        '
        Me.lblTaltavio.ActiveLinkColor = System.Drawing.Color.SandyBrown
        Me.lblTaltavio.BackColor = System.Drawing.Color.Transparent
        Me.lblTaltavio.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaltavio.ForeColor = System.Drawing.Color.Black
        Me.lblTaltavio.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblTaltavio.LinkColor = System.Drawing.Color.Black
        Me.lblTaltavio.Location = New System.Drawing.Point(0, 399)
        Me.lblTaltavio.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTaltavio.Name = "lblTaltavio"
        Me.lblTaltavio.Size = New System.Drawing.Size(601, 31)
        Me.lblTaltavio.TabIndex = 9
        Me.lblTaltavio.TabStop = True
        Me.lblTaltavio.Text = "Software House - www.softwarehouse.example"
        Me.lblTaltavio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTaltavio.Visible = False
        '
        'pnlPIC
        '
        Me.pnlPIC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlPIC.BackgroundImage = CType(resources.GetObject("pnlPIC.BackgroundImage"), System.Drawing.Image)
        Me.pnlPIC.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlPIC.Controls.Add(Me.lblTaltavio)
        Me.pnlPIC.Controls.Add(Me.picEyeNo)
        Me.pnlPIC.Controls.Add(Me.picEye)
        Me.pnlPIC.Controls.Add(Me.btnOK)
        Me.pnlPIC.Controls.Add(Me.lblV)
        Me.pnlPIC.Controls.Add(Me.txtPWD)
        Me.pnlPIC.Controls.Add(Me.txtUID)
        Me.pnlPIC.Controls.Add(Me.lblUID)
        Me.pnlPIC.Controls.Add(Me.lblPWD)
        Me.pnlPIC.Location = New System.Drawing.Point(0, 0)
        Me.pnlPIC.Name = "pnlPIC"
        Me.pnlPIC.Size = New System.Drawing.Size(601, 430)
        Me.pnlPIC.TabIndex = 11
        '
        'picEyeNo
        '
        Me.picEyeNo.BackColor = System.Drawing.Color.White
        Me.picEyeNo.Image = CType(resources.GetObject("picEyeNo.Image"), System.Drawing.Image)
        Me.picEyeNo.Location = New System.Drawing.Point(272, 263)
        Me.picEyeNo.Name = "picEyeNo"
        Me.picEyeNo.Size = New System.Drawing.Size(24, 20)
        Me.picEyeNo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEyeNo.TabIndex = 93
        Me.picEyeNo.TabStop = False
        Me.picEyeNo.Visible = False
        '
        'picEye
        '
        Me.picEye.BackColor = System.Drawing.Color.White
        Me.picEye.Image = CType(resources.GetObject("picEye.Image"), System.Drawing.Image)
        Me.picEye.Location = New System.Drawing.Point(272, 236)
        Me.picEye.Name = "picEye"
        Me.picEye.Size = New System.Drawing.Size(24, 20)
        Me.picEye.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEye.TabIndex = 92
        Me.picEye.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.AutoSize = True
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnOK.FlatAppearance.BorderSize = 0
        Me.btnOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.Location = New System.Drawing.Point(282, 263)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 56)
        Me.btnOK.TabIndex = 2
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'fLogin
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SandyBrown
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(715, 505)
        Me.Controls.Add(Me.pnlPIC)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLogin"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Login"
        Me.TransparencyKey = System.Drawing.Color.SteelBlue
        Me.pnlPIC.ResumeLayout(False)
        Me.pnlPIC.PerformLayout()
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtUID As TextBox
    Friend WithEvents txtPWD As TextBox
    Friend WithEvents lblUID As Label
    Friend WithEvents lblPWD As Label
    Friend WithEvents lblV As Label
    Friend WithEvents lblTaltavio As LinkLabel
    Friend WithEvents pnlPIC As Panel
    Friend WithEvents Timer1 As Timer
    Friend WithEvents btnOK As Button
    Friend WithEvents picEyeNo As PictureBox
    Friend WithEvents picEye As PictureBox
End Class
