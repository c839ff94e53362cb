<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fQuickMail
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
    'Modificarla in Progettazione Windows Form.
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fQuickMail))
        Me.txtTO = New System.Windows.Forms.TextBox()
        Me.lblSBJ = New System.Windows.Forms.Label()
        Me.txtSbj = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblATT = New System.Windows.Forms.Label()
        Me.txtCC = New System.Windows.Forms.TextBox()
        Me.lblCC = New System.Windows.Forms.LinkLabel()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.lblTO = New System.Windows.Forms.Label()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAttach = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCfg = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnCfg = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAttach = New System.Windows.Forms.ToolStripButton()
        Me.btnSend = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.mnu.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTO
        '
        Me.txtTO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTO.Location = New System.Drawing.Point(98, 96)
        Me.txtTO.MinimumSize = New System.Drawing.Size(4, 23)
        Me.txtTO.Multiline = True
        Me.txtTO.Name = "txtTO"
        Me.txtTO.Size = New System.Drawing.Size(632, 23)
        Me.txtTO.TabIndex = 1
        '
        'lblSBJ
        '
        Me.lblSBJ.AutoSize = True
        Me.lblSBJ.Location = New System.Drawing.Point(24, 157)
        Me.lblSBJ.Name = "lblSBJ"
        Me.lblSBJ.Size = New System.Drawing.Size(105, 16)
        Me.lblSBJ.TabIndex = 4
        Me.lblSBJ.Text = "0596 Oggetto:"
        '
        'txtSbj
        '
        Me.txtSbj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSbj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSbj.Location = New System.Drawing.Point(98, 154)
        Me.txtSbj.MinimumSize = New System.Drawing.Size(4, 23)
        Me.txtSbj.Name = "txtSbj"
        Me.txtSbj.Size = New System.Drawing.Size(632, 23)
        Me.txtSbj.TabIndex = 5
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMessage.Location = New System.Drawing.Point(24, 273)
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(707, 187)
        Me.txtMessage.TabIndex = 6
        '
        'lblATT
        '
        Me.lblATT.AutoSize = True
        Me.lblATT.Location = New System.Drawing.Point(24, 188)
        Me.lblATT.Name = "lblATT"
        Me.lblATT.Size = New System.Drawing.Size(90, 16)
        Me.lblATT.TabIndex = 8
        Me.lblATT.Text = "0610 Allega:"
        '
        'txtCC
        '
        Me.txtCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCC.Location = New System.Drawing.Point(98, 125)
        Me.txtCC.MinimumSize = New System.Drawing.Size(4, 23)
        Me.txtCC.Multiline = True
        Me.txtCC.Name = "txtCC"
        Me.txtCC.Size = New System.Drawing.Size(632, 23)
        Me.txtCC.TabIndex = 21
        '
        'lblCC
        '
        Me.lblCC.ActiveLinkColor = System.Drawing.SystemColors.ControlText
        Me.lblCC.AutoSize = True
        Me.lblCC.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblCC.LinkColor = System.Drawing.SystemColors.ControlText
        Me.lblCC.Location = New System.Drawing.Point(24, 128)
        Me.lblCC.Name = "lblCC"
        Me.lblCC.Size = New System.Drawing.Size(32, 16)
        Me.lblCC.TabIndex = 22
        Me.lblCC.TabStop = True
        Me.lblCC.Text = "CC:"
        Me.lblCC.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'lsw
        '
        Me.lsw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(98, 185)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(633, 65)
        Me.lsw.TabIndex = 23
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.List
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "prg")
        Me.iml.Images.SetKeyName(1, "mem")
        Me.iml.Images.SetKeyName(2, "mw")
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'lblTO
        '
        Me.lblTO.AutoSize = True
        Me.lblTO.Location = New System.Drawing.Point(24, 98)
        Me.lblTO.Name = "lblTO"
        Me.lblTO.Size = New System.Drawing.Size(54, 16)
        Me.lblTO.TabIndex = 25
        Me.lblTO.Text = "0708 A"
        '
        'mnu
        '
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(758, 24)
        Me.mnu.TabIndex = 26
        Me.mnu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAttach, Me.mnuSend, Me.ToolStripSeparator2, Me.mnuCfg})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.FileToolStripMenuItem.Text = "0012 File"
        '
        'mnuAttach
        '
        Me.mnuAttach.Name = "mnuAttach"
        Me.mnuAttach.Size = New System.Drawing.Size(180, 22)
        Me.mnuAttach.Text = "0610 Allega"
        '
        'mnuSend
        '
        Me.mnuSend.Name = "mnuSend"
        Me.mnuSend.Size = New System.Drawing.Size(180, 22)
        Me.mnuSend.Text = "0540 Send"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
        '
        'mnuCfg
        '
        Me.mnuCfg.Name = "mnuCfg"
        Me.mnuCfg.Size = New System.Drawing.Size(180, 22)
        Me.mnuCfg.Text = "0810 Configura"
        '
        'tlb
        '
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCfg, Me.ToolStripSeparator3, Me.btnAttach, Me.btnSend})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Size = New System.Drawing.Size(758, 39)
        Me.tlb.TabIndex = 27
        Me.tlb.Text = "ToolStrip1"
        '
        'btnCfg
        '
        Me.btnCfg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCfg.Image = CType(resources.GetObject("btnCfg.Image"), System.Drawing.Image)
        Me.btnCfg.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCfg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCfg.Name = "btnCfg"
        Me.btnCfg.Size = New System.Drawing.Size(36, 36)
        Me.btnCfg.Text = "0810 Configura"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'btnAttach
        '
        Me.btnAttach.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAttach.Image = CType(resources.GetObject("btnAttach.Image"), System.Drawing.Image)
        Me.btnAttach.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAttach.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(36, 36)
        Me.btnAttach.Text = "0610 Allega"
        '
        'btnSend
        '
        Me.btnSend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSend.Image = CType(resources.GetObject("btnSend.Image"), System.Drawing.Image)
        Me.btnSend.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(36, 36)
        Me.btnSend.Text = "0540 Invia"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 253)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "1709 Messaggio"
        '
        'fQuickMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(758, 472)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.lblTO)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.lblCC)
        Me.Controls.Add(Me.txtCC)
        Me.Controls.Add(Me.lblATT)
        Me.Controls.Add(Me.txtSbj)
        Me.Controls.Add(Me.lblSBJ)
        Me.Controls.Add(Me.txtTO)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.mnu
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "fQuickMail"
        Me.Text = "1240 Quick mail"
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtTO As TextBox
    Friend WithEvents lblSBJ As Label
    Friend WithEvents txtSbj As TextBox
    Friend WithEvents txtMessage As TextBox
    Friend WithEvents lblATT As Label
    Friend WithEvents txtCC As TextBox
    Friend WithEvents lblCC As LinkLabel
    Friend WithEvents lsw As ListView
    Friend WithEvents iml As ImageList
    Friend WithEvents OFD As OpenFileDialog
    Friend WithEvents lblTO As Label
    Friend WithEvents mnu As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuAttach As ToolStripMenuItem
    Friend WithEvents mnuSend As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuCfg As ToolStripMenuItem
    Friend WithEvents tlb As ToolStrip
    Friend WithEvents btnCfg As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnAttach As ToolStripButton
    Friend WithEvents btnSend As ToolStripButton
    Friend WithEvents Label1 As Label
End Class
