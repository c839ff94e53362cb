<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fRecEdit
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.p1 = New System.Windows.Forms.Panel()
        Me.txtIp = New System.Windows.Forms.TextBox()
        Me.llIP = New System.Windows.Forms.LinkLabel()
        Me.gProt = New System.Windows.Forms.GroupBox()
        Me.txtAesKey = New System.Windows.Forms.TextBox()
        Me.chkAES = New System.Windows.Forms.CheckBox()
        Me.cmbProt = New System.Windows.Forms.ComboBox()
        Me.gXREC = New System.Windows.Forms.GroupBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.chkAuto = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.llXREC = New System.Windows.Forms.LinkLabel()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.llPing = New System.Windows.Forms.LinkLabel()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnIMG = New System.Windows.Forms.Button()
        Me.lblCOM = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pMain = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.p1.SuspendLayout()
        Me.gProt.SuspendLayout()
        Me.gXREC.SuspendLayout()
        Me.pMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'p1
        '
        Me.p1.Controls.Add(Me.txtIp)
        Me.p1.Controls.Add(Me.llIP)
        Me.p1.Controls.Add(Me.gProt)
        Me.p1.Controls.Add(Me.gXREC)
        Me.p1.Controls.Add(Me.txtName)
        Me.p1.Controls.Add(Me.chkAuto)
        Me.p1.Controls.Add(Me.Label7)
        Me.p1.Controls.Add(Me.llXREC)
        Me.p1.Controls.Add(Me.txtPort)
        Me.p1.Controls.Add(Me.llPing)
        Me.p1.Controls.Add(Me.btnSave)
        Me.p1.Controls.Add(Me.btnBack)
        Me.p1.Controls.Add(Me.btnIMG)
        Me.p1.Controls.Add(Me.lblCOM)
        Me.p1.Controls.Add(Me.Label5)
        Me.p1.Location = New System.Drawing.Point(498, 0)
        Me.p1.Name = "p1"
        Me.p1.Size = New System.Drawing.Size(491, 332)
        Me.p1.TabIndex = 18
        Me.p1.Visible = False
        '
        'txtIp
        '
        Me.txtIp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIp.Location = New System.Drawing.Point(158, 64)
        Me.txtIp.Name = "txtIp"
        Me.txtIp.Size = New System.Drawing.Size(220, 21)
        Me.txtIp.TabIndex = 72
        '
        'llIP
        '
        Me.llIP.AutoEllipsis = True
        Me.llIP.AutoSize = True
        Me.llIP.BackColor = System.Drawing.SystemColors.Control
        Me.llIP.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llIP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llIP.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llIP.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.llIP.Location = New System.Drawing.Point(157, 85)
        Me.llIP.Name = "llIP"
        Me.llIP.Size = New System.Drawing.Size(104, 13)
        Me.llIP.TabIndex = 88
        Me.llIP.TabStop = True
        Me.llIP.Tag = "NOTE"
        Me.llIP.Text = "1084 Indirizzo IP"
        Me.llIP.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'gProt
        '
        Me.gProt.Controls.Add(Me.txtAesKey)
        Me.gProt.Controls.Add(Me.chkAES)
        Me.gProt.Controls.Add(Me.cmbProt)
        Me.gProt.Location = New System.Drawing.Point(158, 131)
        Me.gProt.Name = "gProt"
        Me.gProt.Size = New System.Drawing.Size(314, 155)
        Me.gProt.TabIndex = 87
        Me.gProt.TabStop = False
        Me.gProt.Text = "Connessione e protocollo dati"
        '
        'txtAesKey
        '
        Me.txtAesKey.Enabled = False
        Me.txtAesKey.Location = New System.Drawing.Point(7, 73)
        Me.txtAesKey.Multiline = True
        Me.txtAesKey.Name = "txtAesKey"
        Me.txtAesKey.Size = New System.Drawing.Size(301, 73)
        Me.txtAesKey.TabIndex = 87
        '
        'chkAES
        '
        Me.chkAES.Enabled = False
        Me.chkAES.Location = New System.Drawing.Point(7, 52)
        Me.chkAES.Name = "chkAES"
        Me.chkAES.Size = New System.Drawing.Size(150, 22)
        Me.chkAES.TabIndex = 86
        Me.chkAES.Text = "Cifratura AeS"
        Me.chkAES.UseVisualStyleBackColor = True
        '
        'cmbProt
        '
        Me.cmbProt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProt.FormattingEnabled = True
        Me.cmbProt.Items.AddRange(New Object() {"TCP-IP protocollo TALTAVIO", "TCP-IP protocolli standard (Contact-ID, SIA)", "UDP protocolli standard (Contact-ID, SIA)"})
        Me.cmbProt.Location = New System.Drawing.Point(7, 21)
        Me.cmbProt.Name = "cmbProt"
        Me.cmbProt.Size = New System.Drawing.Size(301, 21)
        Me.cmbProt.TabIndex = 0
        '
        'gXREC
        '
        Me.gXREC.Controls.Add(Me.txtPwd)
        Me.gXREC.Controls.Add(Me.txtCode)
        Me.gXREC.Controls.Add(Me.Label10)
        Me.gXREC.Controls.Add(Me.Label1)
        Me.gXREC.Location = New System.Drawing.Point(16, 178)
        Me.gXREC.Name = "gXREC"
        Me.gXREC.Size = New System.Drawing.Size(330, 82)
        Me.gXREC.TabIndex = 86
        Me.gXREC.TabStop = False
        Me.gXREC.Text = "Dati per connessione"
        '
        'txtPwd
        '
        Me.txtPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPwd.Location = New System.Drawing.Point(231, 50)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(84, 21)
        Me.txtPwd.TabIndex = 82
        Me.txtPwd.Text = "000000"
        Me.txtPwd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCode
        '
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCode.Location = New System.Drawing.Point(231, 24)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(84, 21)
        Me.txtCode.TabIndex = 74
        Me.txtCode.Text = "000000"
        Me.txtCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(216, 13)
        Me.Label10.TabIndex = 83
        Me.Label10.Text = "0349 Password di riprogrammazione"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 13)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "0322 Codice impianto"
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Location = New System.Drawing.Point(158, 23)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(314, 21)
        Me.txtName.TabIndex = 81
        '
        'chkAuto
        '
        Me.chkAuto.Location = New System.Drawing.Point(159, 107)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(128, 17)
        Me.chkAuto.TabIndex = 85
        Me.chkAuto.Text = "0303 Attivo"
        Me.chkAuto.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(156, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 80
        Me.Label7.Text = "0302 descrizione"
        '
        'llXREC
        '
        Me.llXREC.AutoEllipsis = True
        Me.llXREC.BackColor = System.Drawing.SystemColors.Control
        Me.llXREC.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llXREC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llXREC.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llXREC.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.llXREC.Location = New System.Drawing.Point(16, 140)
        Me.llXREC.Name = "llXREC"
        Me.llXREC.Size = New System.Drawing.Size(127, 18)
        Me.llXREC.TabIndex = 78
        Me.llXREC.TabStop = True
        Me.llXREC.Tag = "NOTE"
        Me.llXREC.Text = "0055 Elenco X-REC"
        Me.llXREC.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.llXREC.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'txtPort
        '
        Me.txtPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPort.Location = New System.Drawing.Point(389, 64)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(83, 21)
        Me.txtPort.TabIndex = 76
        Me.txtPort.Text = "8050"
        Me.txtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'llPing
        '
        Me.llPing.AutoEllipsis = True
        Me.llPing.BackColor = System.Drawing.SystemColors.Control
        Me.llPing.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llPing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llPing.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llPing.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.llPing.Location = New System.Drawing.Point(301, 85)
        Me.llPing.Name = "llPing"
        Me.llPing.Size = New System.Drawing.Size(80, 16)
        Me.llPing.TabIndex = 73
        Me.llPing.TabStop = True
        Me.llPing.Tag = "NOTE"
        Me.llPing.Text = "PING"
        Me.llPing.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.llPing.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(158, 293)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(314, 29)
        Me.btnSave.TabIndex = 71
        Me.btnSave.Text = "0119 Salva"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(16, 293)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(128, 29)
        Me.btnBack.TabIndex = 70
        Me.btnBack.Text = "1290 indietro"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnIMG
        '
        Me.btnIMG.BackColor = System.Drawing.SystemColors.Control
        Me.btnIMG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnIMG.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIMG.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnIMG.Location = New System.Drawing.Point(16, 11)
        Me.btnIMG.Name = "btnIMG"
        Me.btnIMG.Size = New System.Drawing.Size(128, 128)
        Me.btnIMG.TabIndex = 18
        Me.btnIMG.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnIMG.UseVisualStyleBackColor = False
        '
        'lblCOM
        '
        Me.lblCOM.AutoSize = True
        Me.lblCOM.Location = New System.Drawing.Point(157, 50)
        Me.lblCOM.Name = "lblCOM"
        Me.lblCOM.Size = New System.Drawing.Size(88, 13)
        Me.lblCOM.TabIndex = 0
        Me.lblCOM.Text = "0064 Indirizzo"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(379, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = ":"
        '
        'pMain
        '
        Me.pMain.Controls.Add(Me.lblTitle)
        Me.pMain.Controls.Add(Me.btn2)
        Me.pMain.Controls.Add(Me.btn1)
        Me.pMain.Location = New System.Drawing.Point(1, 0)
        Me.pMain.Name = "pMain"
        Me.pMain.Size = New System.Drawing.Size(491, 332)
        Me.pMain.TabIndex = 17
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTitle.Location = New System.Drawing.Point(0, 234)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(491, 29)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "0105 Porta COM"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn2
        '
        Me.btn2.BackColor = System.Drawing.SystemColors.Control
        Me.btn2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn2.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btn2.Location = New System.Drawing.Point(101, 61)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(128, 128)
        Me.btn2.TabIndex = 0
        Me.btn2.Text = "1956"
        Me.btn2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn2.UseVisualStyleBackColor = False
        '
        'btn1
        '
        Me.btn1.BackColor = System.Drawing.SystemColors.Control
        Me.btn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn1.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btn1.Location = New System.Drawing.Point(284, 61)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(128, 128)
        Me.btn1.TabIndex = 1
        Me.btn1.Text = "1958"
        Me.btn1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn1.UseVisualStyleBackColor = False
        '
        'fRecEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1019, 333)
        Me.Controls.Add(Me.p1)
        Me.Controls.Add(Me.pMain)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "fRecEdit"
        Me.Text = "1291 fRecEdit"
        Me.p1.ResumeLayout(False)
        Me.p1.PerformLayout()
        Me.gProt.ResumeLayout(False)
        Me.gProt.PerformLayout()
        Me.gXREC.ResumeLayout(False)
        Me.gXREC.PerformLayout()
        Me.pMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TT As ToolTip
    Friend WithEvents p1 As Panel
    Friend WithEvents btnSave As Button
    Friend WithEvents btnBack As Button
    Friend WithEvents btnIMG As Button
    Friend WithEvents lblCOM As Label
    Friend WithEvents pMain As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents btn2 As Button
    Friend WithEvents btn1 As Button
    Friend WithEvents txtIp As TextBox
    Friend WithEvents llPing As LinkLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents txtCode As TextBox
    Friend WithEvents llXREC As LinkLabel
    Friend WithEvents txtPort As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents txtPwd As TextBox
    Friend WithEvents chkAuto As CheckBox
    Friend WithEvents gProt As GroupBox
    Friend WithEvents txtAesKey As TextBox
    Friend WithEvents chkAES As CheckBox
    Friend WithEvents cmbProt As ComboBox
    Friend WithEvents gXREC As GroupBox
    Friend WithEvents llIP As LinkLabel
End Class
