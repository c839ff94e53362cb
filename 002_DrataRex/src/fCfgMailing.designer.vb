<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCfgMailing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fCfgMailing))
        Me.txtSMTP = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTCP = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkAuth = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtUID = New System.Windows.Forms.TextBox()
        Me.txtPWD = New System.Windows.Forms.TextBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkOper = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkCust = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.picEyeNo = New System.Windows.Forms.PictureBox()
        Me.picEye = New System.Windows.Forms.PictureBox()
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtSMTP
        '
        Me.txtSMTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSMTP.Location = New System.Drawing.Point(130, 169)
        Me.txtSMTP.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSMTP.Name = "txtSMTP"
        Me.txtSMTP.Size = New System.Drawing.Size(321, 23)
        Me.txtSMTP.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 171)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "0064 Indirizzo"
        '
        'txtTCP
        '
        Me.txtTCP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTCP.Location = New System.Drawing.Point(130, 198)
        Me.txtTCP.Name = "txtTCP"
        Me.txtTCP.Size = New System.Drawing.Size(99, 23)
        Me.txtTCP.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "1399 Porta"
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Location = New System.Drawing.Point(26, 227)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Size = New System.Drawing.Size(419, 20)
        Me.chkSSL.TabIndex = 5
        Me.chkSSL.Text = "1383 Il server necessita di una connessione protetta (SSL)"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(127, 278)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Tag = "NOTE"
        Me.Label3.Text = "1708 Nome account"
        '
        'chkAuth
        '
        Me.chkAuth.AutoSize = True
        Me.chkAuth.Location = New System.Drawing.Point(26, 255)
        Me.chkAuth.Name = "chkAuth"
        Me.chkAuth.Size = New System.Drawing.Size(307, 20)
        Me.chkAuth.TabIndex = 6
        Me.chkAuth.Text = "0890 Autenticazione del server necessaria"
        Me.chkAuth.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(127, 319)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Tag = "NOTE"
        Me.Label4.Text = "0003 Password"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(23, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(119, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "0302 Descrizione"
        '
        'txtUID
        '
        Me.txtUID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUID.Location = New System.Drawing.Point(130, 293)
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(321, 23)
        Me.txtUID.TabIndex = 7
        '
        'txtPWD
        '
        Me.txtPWD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPWD.Location = New System.Drawing.Point(130, 334)
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(321, 23)
        Me.txtPWD.TabIndex = 8
        '
        'txtDesc
        '
        Me.txtDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesc.Location = New System.Drawing.Point(130, 60)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(321, 23)
        Me.txtDesc.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 16)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "0412 Email"
        '
        'txtEmail
        '
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Location = New System.Drawing.Point(130, 89)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(321, 23)
        Me.txtEmail.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(329, 542)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(122, 34)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "0005 Annulla"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(201, 542)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(122, 34)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "0004 OK"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(19, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(142, 23)
        Me.Label7.TabIndex = 78
        Me.Label7.Tag = "hdr"
        Me.Label7.Text = "0549 Mittente"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(19, 131)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(351, 23)
        Me.Label8.TabIndex = 79
        Me.Label8.Tag = "hdr"
        Me.Label8.Text = "0870 Server posta in uscita (SMTP)"
        '
        'chkOper
        '
        Me.chkOper.AutoSize = True
        Me.chkOper.Checked = True
        Me.chkOper.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOper.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOper.Location = New System.Drawing.Point(26, 511)
        Me.chkOper.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkOper.Name = "chkOper"
        Me.chkOper.Size = New System.Drawing.Size(266, 18)
        Me.chkOper.TabIndex = 83
        Me.chkOper.Tag = ""
        Me.chkOper.Text = "2069 Abilita notifica mail agli operatori"
        Me.chkOper.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(22, 451)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 23)
        Me.Label9.TabIndex = 82
        Me.Label9.Tag = "hdr"
        Me.Label9.Text = "1177 Notifiche"
        '
        'chkCust
        '
        Me.chkCust.AutoSize = True
        Me.chkCust.Checked = True
        Me.chkCust.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCust.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCust.Location = New System.Drawing.Point(26, 487)
        Me.chkCust.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkCust.Name = "chkCust"
        Me.chkCust.Size = New System.Drawing.Size(233, 18)
        Me.chkCust.TabIndex = 81
        Me.chkCust.Tag = ""
        Me.chkCust.Text = "2068 Abilita notifica mail ai clienti"
        Me.chkCust.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(26, 363)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(425, 34)
        Me.Button1.TabIndex = 84
        Me.Button1.Text = "TEST"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'picEyeNo
        '
        Me.picEyeNo.BackColor = System.Drawing.Color.White
        Me.picEyeNo.Image = CType(resources.GetObject("picEyeNo.Image"), System.Drawing.Image)
        Me.picEyeNo.Location = New System.Drawing.Point(426, 363)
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
        Me.picEye.Location = New System.Drawing.Point(426, 335)
        Me.picEye.Name = "picEye"
        Me.picEye.Size = New System.Drawing.Size(24, 20)
        Me.picEye.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEye.TabIndex = 92
        Me.picEye.TabStop = False
        '
        'fCfgMailing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(475, 591)
        Me.Controls.Add(Me.picEyeNo)
        Me.Controls.Add(Me.picEye)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtTCP)
        Me.Controls.Add(Me.txtSMTP)
        Me.Controls.Add(Me.chkOper)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.chkCust)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.chkSSL)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtPWD)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtUID)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkAuth)
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = False
        Me.Name = "fCfgMailing"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "1753"
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtSMTP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTCP As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkSSL As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkAuth As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUID As System.Windows.Forms.TextBox
    Friend WithEvents txtPWD As System.Windows.Forms.TextBox
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkOper As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkCust As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents picEyeNo As System.Windows.Forms.PictureBox
    Friend WithEvents picEye As System.Windows.Forms.PictureBox
End Class
