Partial Class fAtt
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fAtt))
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPnlAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPnlDel = New System.Windows.Forms.ToolStripButton()
        Me.lswEOL = New System.Windows.Forms.ListView()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.tlbEOL = New System.Windows.Forms.ToolStrip()
        Me.btnEolAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnEolDel = New System.Windows.Forms.ToolStripButton()
        Me.pnlEOL = New System.Windows.Forms.Panel()
        Me.lblObj = New System.Windows.Forms.Label()
        Me.txtObj = New System.Windows.Forms.TextBox()
        Me.lblKeyWords = New System.Windows.Forms.Label()
        Me.txtKeyWords = New System.Windows.Forms.TextBox()
        Me.txtPnl = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPeriod = New System.Windows.Forms.TextBox()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dt0 = New System.Windows.Forms.DateTimePicker()
        Me.txtTM0 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtTM1 = New System.Windows.Forms.TextBox()
        Me.txtTM2 = New System.Windows.Forms.TextBox()
        Me.txtTM3 = New System.Windows.Forms.TextBox()
        Me.txtTM4 = New System.Windows.Forms.TextBox()
        Me.txtTM5 = New System.Windows.Forms.TextBox()
        Me.txtTM6 = New System.Windows.Forms.TextBox()
        Me.txtTM7 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.pnlCalendar = New System.Windows.Forms.Panel()
        Me.chk7 = New System.Windows.Forms.CheckBox()
        Me.chk6 = New System.Windows.Forms.CheckBox()
        Me.chk5 = New System.Windows.Forms.CheckBox()
        Me.chk4 = New System.Windows.Forms.CheckBox()
        Me.chk3 = New System.Windows.Forms.CheckBox()
        Me.chk2 = New System.Windows.Forms.CheckBox()
        Me.chk1 = New System.Windows.Forms.CheckBox()
        Me.pnlPeriod = New System.Windows.Forms.Panel()
        Me.chk0 = New System.Windows.Forms.CheckBox()
        Me.txtDT0 = New System.Windows.Forms.TextBox()
        Me.cmbCondizione = New System.Windows.Forms.ComboBox()
        Me.pnlEOL2 = New System.Windows.Forms.Panel()
        Me.lswEol2 = New System.Windows.Forms.ListView()
        Me.tlbEol2 = New System.Windows.Forms.ToolStrip()
        Me.btnEol2Add = New System.Windows.Forms.ToolStripButton()
        Me.btnEol2Del = New System.Windows.Forms.ToolStripButton()
        Me.lblObj2 = New System.Windows.Forms.Label()
        Me.txtObj2 = New System.Windows.Forms.TextBox()
        Me.lblKeyWords2 = New System.Windows.Forms.Label()
        Me.txtKeyWords2 = New System.Windows.Forms.TextBox()
        Me.txtEol = New System.Windows.Forms.TextBox()
        Me.txtEol2 = New System.Windows.Forms.TextBox()
        Me.txtCondition = New System.Windows.Forms.TextBox()
        Me.txtAux = New System.Windows.Forms.TextBox()
        Me.tbs = New System.Windows.Forms.TabControl()
        Me.tabData = New System.Windows.Forms.TabPage()
        Me.tabPnl = New System.Windows.Forms.TabPage()
        Me.lswPnl = New System.Windows.Forms.ListView()
        Me.cName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cGSM = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmnuPnl = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnu.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.tlbEOL.SuspendLayout()
        Me.pnlEOL.SuspendLayout()
        Me.pnlCalendar.SuspendLayout()
        Me.pnlPeriod.SuspendLayout()
        Me.pnlEOL2.SuspendLayout()
        Me.tlbEol2.SuspendLayout()
        Me.tbs.SuspendLayout()
        Me.tabData.SuspendLayout()
        Me.tabPnl.SuspendLayout()
        Me.cmnuPnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox9
        '
        Me.TextBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox9.Location = New System.Drawing.Point(33, 391)
        Me.TextBox9.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(38, 22)
        Me.TextBox9.TabIndex = 72
        Me.TextBox9.Tag = "id"
        Me.TextBox9.Text = "ID"
        Me.TextBox9.Visible = False
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(34, 44)
        Me.txtName.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(375, 22)
        Me.txtName.TabIndex = 71
        Me.txtName.Tag = "txt"
        Me.txtName.Text = "txt"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(28, 14)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(216, 25)
        Me.lblTitle.TabIndex = 73
        Me.lblTitle.Tag = "hdr"
        Me.lblTitle.Text = "1186 Evento atteso"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(339, 31)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Tag = "NOTE"
        Me.Label2.Text = "0063 Nome"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mnu
        '
        Me.mnu.AllowMerge = False
        Me.mnu.BackColor = System.Drawing.SystemColors.Control
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.mnu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnu.Size = New System.Drawing.Size(861, 24)
        Me.mnu.TabIndex = 75
        Me.mnu.Text = "mnuAnag"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuUndo})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(79, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(180, 22)
        Me.mnuSave.Text = "0119 Salva"
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.Size = New System.Drawing.Size(180, 22)
        Me.mnuUndo.Text = "0120 Undo"
        '
        'mnuEdit
        '
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(111, 20)
        Me.mnuEdit.Text = "0024 modifica"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView1, Me.mnuView2})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(120, 20)
        Me.mnuView.Text = "0030 Visualizza"
        '
        'mnuView1
        '
        Me.mnuView1.Checked = True
        Me.mnuView1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuView1.Name = "mnuView1"
        Me.mnuView1.Size = New System.Drawing.Size(201, 22)
        Me.mnuView1.Tag = "tabdata"
        Me.mnuView1.Text = "1109 Dati principali"
        '
        'mnuView2
        '
        Me.mnuView2.Name = "mnuView2"
        Me.mnuView2.Size = New System.Drawing.Size(201, 22)
        Me.mnuView2.Tag = "tabdoc"
        Me.mnuView2.Text = "1331 Impianti"
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave, Me.btnUndo, Me.btnSep1, Me.btnPnlAdd, Me.btnEdit, Me.btnSep2, Me.btnPnlDel})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(861, 39)
        Me.tlb.TabIndex = 76
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 36)
        Me.btnSave.Text = "0119 Salva"
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(36, 36)
        Me.btnUndo.ToolTipText = "0120 Annulla modifiche"
        '
        'btnSep1
        '
        Me.btnSep1.Name = "btnSep1"
        Me.btnSep1.Size = New System.Drawing.Size(6, 39)
        '
        'btnPnlAdd
        '
        Me.btnPnlAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPnlAdd.Image = CType(resources.GetObject("btnPnlAdd.Image"), System.Drawing.Image)
        Me.btnPnlAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPnlAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPnlAdd.Name = "btnPnlAdd"
        Me.btnPnlAdd.Size = New System.Drawing.Size(36, 36)
        Me.btnPnlAdd.Text = "0023 Nuovo"
        Me.btnPnlAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnEdit
        '
        Me.btnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(36, 36)
        Me.btnEdit.Text = "1204 Apri"
        Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSep2
        '
        Me.btnSep2.Name = "btnSep2"
        Me.btnSep2.Size = New System.Drawing.Size(6, 39)
        '
        'btnPnlDel
        '
        Me.btnPnlDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPnlDel.Image = CType(resources.GetObject("btnPnlDel.Image"), System.Drawing.Image)
        Me.btnPnlDel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPnlDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPnlDel.Name = "btnPnlDel"
        Me.btnPnlDel.Size = New System.Drawing.Size(36, 36)
        Me.btnPnlDel.Text = "ToolStripButton1"
        '
        'lswEOL
        '
        Me.lswEOL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lswEOL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lswEOL.HideSelection = False
        Me.lswEOL.Location = New System.Drawing.Point(0, 25)
        Me.lswEOL.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lswEOL.Name = "lswEOL"
        Me.lswEOL.Size = New System.Drawing.Size(375, 213)
        Me.lswEOL.SmallImageList = Me.iml
        Me.lswEOL.TabIndex = 78
        Me.lswEOL.UseCompatibleStateImageBehavior = False
        Me.lswEOL.View = System.Windows.Forms.View.List
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "Px04")
        '
        'tlbEOL
        '
        Me.tlbEOL.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlbEOL.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbEOL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEolAdd, Me.btnEolDel})
        Me.tlbEOL.Location = New System.Drawing.Point(0, 0)
        Me.tlbEOL.Name = "tlbEOL"
        Me.tlbEOL.Size = New System.Drawing.Size(375, 25)
        Me.tlbEOL.TabIndex = 79
        Me.tlbEOL.Text = "ToolStrip6"
        '
        'btnEolAdd
        '
        Me.btnEolAdd.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEolAdd.AutoToolTip = False
        Me.btnEolAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEolAdd.Image = CType(resources.GetObject("btnEolAdd.Image"), System.Drawing.Image)
        Me.btnEolAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEolAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEolAdd.Name = "btnEolAdd"
        Me.btnEolAdd.Size = New System.Drawing.Size(23, 22)
        Me.btnEolAdd.Tag = "DONOTDELETE"
        Me.btnEolAdd.ToolTipText = "0023 aggiungi"
        '
        'btnEolDel
        '
        Me.btnEolDel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEolDel.AutoToolTip = False
        Me.btnEolDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEolDel.Image = CType(resources.GetObject("btnEolDel.Image"), System.Drawing.Image)
        Me.btnEolDel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEolDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEolDel.Name = "btnEolDel"
        Me.btnEolDel.Size = New System.Drawing.Size(23, 22)
        Me.btnEolDel.Tag = "DONOTDELETE"
        Me.btnEolDel.ToolTipText = "0026 Elimina"
        '
        'pnlEOL
        '
        Me.pnlEOL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlEOL.BackColor = System.Drawing.Color.YellowGreen
        Me.pnlEOL.Controls.Add(Me.lswEOL)
        Me.pnlEOL.Controls.Add(Me.lblObj)
        Me.pnlEOL.Controls.Add(Me.txtObj)
        Me.pnlEOL.Controls.Add(Me.tlbEOL)
        Me.pnlEOL.Controls.Add(Me.lblKeyWords)
        Me.pnlEOL.Controls.Add(Me.txtKeyWords)
        Me.pnlEOL.Location = New System.Drawing.Point(34, 68)
        Me.pnlEOL.Name = "pnlEOL"
        Me.pnlEOL.Size = New System.Drawing.Size(375, 324)
        Me.pnlEOL.TabIndex = 80
        '
        'lblObj
        '
        Me.lblObj.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblObj.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObj.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblObj.Location = New System.Drawing.Point(0, 238)
        Me.lblObj.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblObj.Name = "lblObj"
        Me.lblObj.Size = New System.Drawing.Size(375, 14)
        Me.lblObj.TabIndex = 112
        Me.lblObj.Tag = "NOTE"
        Me.lblObj.Text = "1690 Dettaglio"
        Me.lblObj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtObj
        '
        Me.txtObj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtObj.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtObj.Location = New System.Drawing.Point(0, 252)
        Me.txtObj.Name = "txtObj"
        Me.txtObj.Size = New System.Drawing.Size(375, 22)
        Me.txtObj.TabIndex = 113
        Me.txtObj.Tag = "eoldetail"
        Me.txtObj.Text = "1; 2"
        '
        'lblKeyWords
        '
        Me.lblKeyWords.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblKeyWords.Location = New System.Drawing.Point(0, 274)
        Me.lblKeyWords.Name = "lblKeyWords"
        Me.lblKeyWords.Size = New System.Drawing.Size(375, 28)
        Me.lblKeyWords.TabIndex = 123
        Me.lblKeyWords.Text = "0112 Riconosci evento con parole chiave"
        Me.lblKeyWords.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtKeyWords
        '
        Me.txtKeyWords.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKeyWords.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtKeyWords.Location = New System.Drawing.Point(0, 302)
        Me.txtKeyWords.Name = "txtKeyWords"
        Me.txtKeyWords.Size = New System.Drawing.Size(375, 22)
        Me.txtKeyWords.TabIndex = 124
        Me.txtKeyWords.Tag = "keywords"
        '
        'txtPnl
        '
        Me.txtPnl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtPnl.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPnl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPnl.Location = New System.Drawing.Point(241, 391)
        Me.txtPnl.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtPnl.Name = "txtPnl"
        Me.txtPnl.Size = New System.Drawing.Size(157, 22)
        Me.txtPnl.TabIndex = 122
        Me.txtPnl.Tag = "pnl"
        Me.txtPnl.Text = "pnl"
        Me.txtPnl.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(437, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(286, 25)
        Me.Label1.TabIndex = 81
        Me.Label1.Tag = "hdr"
        Me.Label1.Text = "0061 Condizione di attesa"
        '
        'txtPeriod
        '
        Me.txtPeriod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPeriod.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPeriod.Location = New System.Drawing.Point(742, 43)
        Me.txtPeriod.Name = "txtPeriod"
        Me.txtPeriod.Size = New System.Drawing.Size(67, 22)
        Me.txtPeriod.TabIndex = 83
        Me.txtPeriod.Tag = "period"
        Me.txtPeriod.Text = "period"
        Me.txtPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPeriod
        '
        Me.lblPeriod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(809, 45)
        Me.lblPeriod.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(23, 14)
        Me.lblPeriod.TabIndex = 84
        Me.lblPeriod.Text = "gg"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 54)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(194, 14)
        Me.Label4.TabIndex = 86
        Me.Label4.Text = "1955 Data prossima ricezione"
        '
        'dt0
        '
        Me.dt0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dt0.CustomFormat = "ddd dd MMM yyyy"
        Me.dt0.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dt0.Location = New System.Drawing.Point(206, 51)
        Me.dt0.Name = "dt0"
        Me.dt0.Size = New System.Drawing.Size(167, 22)
        Me.dt0.TabIndex = 87
        '
        'txtTM0
        '
        Me.txtTM0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM0.Location = New System.Drawing.Point(7, 20)
        Me.txtTM0.MaxLength = 255
        Me.txtTM0.Name = "txtTM0"
        Me.txtTM0.Size = New System.Drawing.Size(367, 22)
        Me.txtTM0.TabIndex = 88
        Me.txtTM0.Tag = "tm0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 3)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 14)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "1173 Orario atteso"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(30, 3)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 14)
        Me.Label6.TabIndex = 91
        Me.Label6.Text = "1173 Orario atteso"
        '
        'txtTM1
        '
        Me.txtTM1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM1.Location = New System.Drawing.Point(33, 20)
        Me.txtTM1.Name = "txtTM1"
        Me.txtTM1.Size = New System.Drawing.Size(366, 22)
        Me.txtTM1.TabIndex = 92
        Me.txtTM1.Tag = "tm1"
        Me.txtTM1.Text = "09:00-10:00; 20:00-21:00"
        '
        'txtTM2
        '
        Me.txtTM2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM2.Location = New System.Drawing.Point(33, 48)
        Me.txtTM2.Name = "txtTM2"
        Me.txtTM2.Size = New System.Drawing.Size(366, 22)
        Me.txtTM2.TabIndex = 94
        Me.txtTM2.Tag = "tm2"
        Me.txtTM2.Text = "09:00-10:00; 20:00-21:00"
        '
        'txtTM3
        '
        Me.txtTM3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM3.Location = New System.Drawing.Point(33, 76)
        Me.txtTM3.Name = "txtTM3"
        Me.txtTM3.Size = New System.Drawing.Size(366, 22)
        Me.txtTM3.TabIndex = 96
        Me.txtTM3.Tag = "tm3"
        Me.txtTM3.Text = "09:00-10:00; 20:00-21:00"
        '
        'txtTM4
        '
        Me.txtTM4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM4.Location = New System.Drawing.Point(33, 104)
        Me.txtTM4.Name = "txtTM4"
        Me.txtTM4.Size = New System.Drawing.Size(366, 22)
        Me.txtTM4.TabIndex = 97
        Me.txtTM4.Tag = "tm4"
        Me.txtTM4.Text = "09:00-10:00; 20:00-21:00"
        '
        'txtTM5
        '
        Me.txtTM5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM5.Location = New System.Drawing.Point(33, 132)
        Me.txtTM5.Name = "txtTM5"
        Me.txtTM5.Size = New System.Drawing.Size(366, 22)
        Me.txtTM5.TabIndex = 98
        Me.txtTM5.Tag = "tm5"
        Me.txtTM5.Text = "09:00-10:00; 20:00-21:00"
        '
        'txtTM6
        '
        Me.txtTM6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM6.Location = New System.Drawing.Point(33, 160)
        Me.txtTM6.Name = "txtTM6"
        Me.txtTM6.Size = New System.Drawing.Size(366, 22)
        Me.txtTM6.TabIndex = 99
        Me.txtTM6.Tag = "tm6"
        Me.txtTM6.Text = "09:00-10:00; 20:00-21:00"
        '
        'txtTM7
        '
        Me.txtTM7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTM7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM7.Location = New System.Drawing.Point(33, 188)
        Me.txtTM7.Name = "txtTM7"
        Me.txtTM7.Size = New System.Drawing.Size(366, 22)
        Me.txtTM7.TabIndex = 100
        Me.txtTM7.Tag = "tm7"
        Me.txtTM7.Text = "09:00-10:00; 20:00-21:00"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label7.Location = New System.Drawing.Point(10, 23)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 13)
        Me.Label7.TabIndex = 101
        Me.Label7.Tag = "NOTE"
        Me.Label7.Text = "lun"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label8.Location = New System.Drawing.Point(4, 51)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 13)
        Me.Label8.TabIndex = 102
        Me.Label8.Tag = "NOTE"
        Me.Label8.Text = "mar"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label9.Location = New System.Drawing.Point(4, 78)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 103
        Me.Label9.Tag = "NOTE"
        Me.Label9.Text = "mer"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label10.Location = New System.Drawing.Point(10, 107)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 13)
        Me.Label10.TabIndex = 104
        Me.Label10.Tag = "NOTE"
        Me.Label10.Text = "gio"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label11.Location = New System.Drawing.Point(6, 134)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 105
        Me.Label11.Tag = "NOTE"
        Me.Label11.Text = "ven"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label12.Location = New System.Drawing.Point(7, 162)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 13)
        Me.Label12.TabIndex = 106
        Me.Label12.Tag = "NOTE"
        Me.Label12.Text = "sab"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label13.Location = New System.Drawing.Point(2, 190)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 13)
        Me.Label13.TabIndex = 107
        Me.Label13.Tag = "NOTE"
        Me.Label13.Text = "dom"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlCalendar
        '
        Me.pnlCalendar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCalendar.BackColor = System.Drawing.Color.DeepPink
        Me.pnlCalendar.Controls.Add(Me.chk7)
        Me.pnlCalendar.Controls.Add(Me.chk6)
        Me.pnlCalendar.Controls.Add(Me.chk5)
        Me.pnlCalendar.Controls.Add(Me.chk4)
        Me.pnlCalendar.Controls.Add(Me.chk3)
        Me.pnlCalendar.Controls.Add(Me.chk2)
        Me.pnlCalendar.Controls.Add(Me.chk1)
        Me.pnlCalendar.Controls.Add(Me.txtTM1)
        Me.pnlCalendar.Controls.Add(Me.txtTM7)
        Me.pnlCalendar.Controls.Add(Me.txtTM6)
        Me.pnlCalendar.Controls.Add(Me.txtTM5)
        Me.pnlCalendar.Controls.Add(Me.txtTM4)
        Me.pnlCalendar.Controls.Add(Me.txtTM3)
        Me.pnlCalendar.Controls.Add(Me.txtTM2)
        Me.pnlCalendar.Controls.Add(Me.Label6)
        Me.pnlCalendar.Controls.Add(Me.Label7)
        Me.pnlCalendar.Controls.Add(Me.Label8)
        Me.pnlCalendar.Controls.Add(Me.Label9)
        Me.pnlCalendar.Controls.Add(Me.Label10)
        Me.pnlCalendar.Controls.Add(Me.Label11)
        Me.pnlCalendar.Controls.Add(Me.Label12)
        Me.pnlCalendar.Controls.Add(Me.Label13)
        Me.pnlCalendar.Location = New System.Drawing.Point(410, 79)
        Me.pnlCalendar.Name = "pnlCalendar"
        Me.pnlCalendar.Size = New System.Drawing.Size(440, 220)
        Me.pnlCalendar.TabIndex = 108
        Me.pnlCalendar.Visible = False
        '
        'chk7
        '
        Me.chk7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk7.Image = CType(resources.GetObject("chk7.Image"), System.Drawing.Image)
        Me.chk7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk7.Location = New System.Drawing.Point(403, 188)
        Me.chk7.Name = "chk7"
        Me.chk7.Size = New System.Drawing.Size(37, 24)
        Me.chk7.TabIndex = 115
        Me.chk7.Tag = "p7"
        Me.TT.SetToolTip(Me.chk7, "1953 Segnala fuori fascia come allarme")
        Me.chk7.UseVisualStyleBackColor = True
        '
        'chk6
        '
        Me.chk6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk6.Image = CType(resources.GetObject("chk6.Image"), System.Drawing.Image)
        Me.chk6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk6.Location = New System.Drawing.Point(403, 159)
        Me.chk6.Name = "chk6"
        Me.chk6.Size = New System.Drawing.Size(37, 24)
        Me.chk6.TabIndex = 114
        Me.chk6.Tag = "p6"
        Me.TT.SetToolTip(Me.chk6, "1953 Segnala fuori fascia come allarme")
        Me.chk6.UseVisualStyleBackColor = True
        '
        'chk5
        '
        Me.chk5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk5.Image = CType(resources.GetObject("chk5.Image"), System.Drawing.Image)
        Me.chk5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk5.Location = New System.Drawing.Point(403, 131)
        Me.chk5.Name = "chk5"
        Me.chk5.Size = New System.Drawing.Size(37, 24)
        Me.chk5.TabIndex = 113
        Me.chk5.Tag = "p5"
        Me.TT.SetToolTip(Me.chk5, "1953 Segnala fuori fascia come allarme")
        Me.chk5.UseVisualStyleBackColor = True
        '
        'chk4
        '
        Me.chk4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk4.Image = CType(resources.GetObject("chk4.Image"), System.Drawing.Image)
        Me.chk4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk4.Location = New System.Drawing.Point(403, 103)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(37, 24)
        Me.chk4.TabIndex = 112
        Me.chk4.Tag = "p4"
        Me.TT.SetToolTip(Me.chk4, "1953 Segnala fuori fascia come allarme")
        Me.chk4.UseVisualStyleBackColor = True
        '
        'chk3
        '
        Me.chk3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk3.Image = CType(resources.GetObject("chk3.Image"), System.Drawing.Image)
        Me.chk3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk3.Location = New System.Drawing.Point(403, 76)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(37, 24)
        Me.chk3.TabIndex = 111
        Me.chk3.Tag = "p3"
        Me.TT.SetToolTip(Me.chk3, "1953 Segnala fuori fascia come allarme")
        Me.chk3.UseVisualStyleBackColor = True
        '
        'chk2
        '
        Me.chk2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk2.Image = CType(resources.GetObject("chk2.Image"), System.Drawing.Image)
        Me.chk2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk2.Location = New System.Drawing.Point(403, 47)
        Me.chk2.Name = "chk2"
        Me.chk2.Size = New System.Drawing.Size(37, 24)
        Me.chk2.TabIndex = 110
        Me.chk2.Tag = "p2"
        Me.TT.SetToolTip(Me.chk2, "1953 Segnala fuori fascia come allarme")
        Me.chk2.UseVisualStyleBackColor = True
        '
        'chk1
        '
        Me.chk1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk1.Image = CType(resources.GetObject("chk1.Image"), System.Drawing.Image)
        Me.chk1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk1.Location = New System.Drawing.Point(403, 19)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(37, 24)
        Me.chk1.TabIndex = 108
        Me.chk1.Tag = "p1"
        Me.TT.SetToolTip(Me.chk1, "1953 Segnala fuori fascia come allarme")
        Me.chk1.UseVisualStyleBackColor = True
        '
        'pnlPeriod
        '
        Me.pnlPeriod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPeriod.BackColor = System.Drawing.Color.Gold
        Me.pnlPeriod.Controls.Add(Me.chk0)
        Me.pnlPeriod.Controls.Add(Me.txtTM0)
        Me.pnlPeriod.Controls.Add(Me.Label5)
        Me.pnlPeriod.Controls.Add(Me.Label4)
        Me.pnlPeriod.Controls.Add(Me.dt0)
        Me.pnlPeriod.Controls.Add(Me.txtDT0)
        Me.pnlPeriod.Location = New System.Drawing.Point(436, 77)
        Me.pnlPeriod.Name = "pnlPeriod"
        Me.pnlPeriod.Size = New System.Drawing.Size(414, 175)
        Me.pnlPeriod.TabIndex = 109
        Me.pnlPeriod.Visible = False
        '
        'chk0
        '
        Me.chk0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk0.Image = CType(resources.GetObject("chk0.Image"), System.Drawing.Image)
        Me.chk0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk0.Location = New System.Drawing.Point(377, 19)
        Me.chk0.Name = "chk0"
        Me.chk0.Size = New System.Drawing.Size(37, 24)
        Me.chk0.TabIndex = 118
        Me.chk0.Tag = "p0"
        Me.TT.SetToolTip(Me.chk0, "1953 Segnala fuori fascia come allarme")
        Me.chk0.UseVisualStyleBackColor = True
        '
        'txtDT0
        '
        Me.txtDT0.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDT0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDT0.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDT0.Location = New System.Drawing.Point(224, 78)
        Me.txtDT0.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtDT0.Name = "txtDT0"
        Me.txtDT0.Size = New System.Drawing.Size(150, 22)
        Me.txtDT0.TabIndex = 117
        Me.txtDT0.Tag = "dt0"
        Me.txtDT0.Text = "dt0"
        Me.txtDT0.Visible = False
        '
        'cmbCondizione
        '
        Me.cmbCondizione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCondizione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCondizione.FormattingEnabled = True
        Me.cmbCondizione.Items.AddRange(New Object() {"1167 Atteso con periodicità", "1168 Atteso su calendario", "1169 Atteso come chiusura evento", "1137 Atteso come indesiderato (allarme)"})
        Me.cmbCondizione.Location = New System.Drawing.Point(442, 43)
        Me.cmbCondizione.Name = "cmbCondizione"
        Me.cmbCondizione.Size = New System.Drawing.Size(294, 22)
        Me.cmbCondizione.TabIndex = 110
        '
        'pnlEOL2
        '
        Me.pnlEOL2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlEOL2.BackColor = System.Drawing.Color.YellowGreen
        Me.pnlEOL2.Controls.Add(Me.lswEol2)
        Me.pnlEOL2.Controls.Add(Me.tlbEol2)
        Me.pnlEOL2.Controls.Add(Me.lblObj2)
        Me.pnlEOL2.Controls.Add(Me.txtObj2)
        Me.pnlEOL2.Controls.Add(Me.lblKeyWords2)
        Me.pnlEOL2.Controls.Add(Me.txtKeyWords2)
        Me.pnlEOL2.Location = New System.Drawing.Point(442, 68)
        Me.pnlEOL2.Name = "pnlEOL2"
        Me.pnlEOL2.Size = New System.Drawing.Size(375, 323)
        Me.pnlEOL2.TabIndex = 111
        Me.pnlEOL2.Visible = False
        '
        'lswEol2
        '
        Me.lswEol2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lswEol2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lswEol2.HideSelection = False
        Me.lswEol2.Location = New System.Drawing.Point(0, 25)
        Me.lswEol2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lswEol2.Name = "lswEol2"
        Me.lswEol2.Size = New System.Drawing.Size(375, 212)
        Me.lswEol2.SmallImageList = Me.iml
        Me.lswEol2.TabIndex = 78
        Me.lswEol2.UseCompatibleStateImageBehavior = False
        Me.lswEol2.View = System.Windows.Forms.View.List
        '
        'tlbEol2
        '
        Me.tlbEol2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlbEol2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbEol2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEol2Add, Me.btnEol2Del})
        Me.tlbEol2.Location = New System.Drawing.Point(0, 0)
        Me.tlbEol2.Name = "tlbEol2"
        Me.tlbEol2.Size = New System.Drawing.Size(375, 25)
        Me.tlbEol2.TabIndex = 79
        Me.tlbEol2.Text = "ToolStrip6"
        '
        'btnEol2Add
        '
        Me.btnEol2Add.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEol2Add.AutoToolTip = False
        Me.btnEol2Add.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEol2Add.Image = CType(resources.GetObject("btnEol2Add.Image"), System.Drawing.Image)
        Me.btnEol2Add.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEol2Add.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEol2Add.Name = "btnEol2Add"
        Me.btnEol2Add.Size = New System.Drawing.Size(23, 22)
        Me.btnEol2Add.Tag = "DONOTDELETE"
        Me.btnEol2Add.ToolTipText = "0040 Chiudi"
        '
        'btnEol2Del
        '
        Me.btnEol2Del.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEol2Del.AutoToolTip = False
        Me.btnEol2Del.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEol2Del.Image = CType(resources.GetObject("btnEol2Del.Image"), System.Drawing.Image)
        Me.btnEol2Del.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEol2Del.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEol2Del.Name = "btnEol2Del"
        Me.btnEol2Del.Size = New System.Drawing.Size(23, 22)
        Me.btnEol2Del.Tag = "DONOTDELETE"
        '
        'lblObj2
        '
        Me.lblObj2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblObj2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObj2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblObj2.Location = New System.Drawing.Point(0, 237)
        Me.lblObj2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblObj2.Name = "lblObj2"
        Me.lblObj2.Size = New System.Drawing.Size(375, 14)
        Me.lblObj2.TabIndex = 114
        Me.lblObj2.Tag = "NOTE"
        Me.lblObj2.Text = "1690 Dettaglio"
        Me.lblObj2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtObj2
        '
        Me.txtObj2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtObj2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtObj2.Location = New System.Drawing.Point(0, 251)
        Me.txtObj2.Name = "txtObj2"
        Me.txtObj2.Size = New System.Drawing.Size(375, 22)
        Me.txtObj2.TabIndex = 115
        Me.txtObj2.Tag = "eoldetail2"
        Me.txtObj2.Text = "1; 2"
        '
        'lblKeyWords2
        '
        Me.lblKeyWords2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblKeyWords2.Location = New System.Drawing.Point(0, 273)
        Me.lblKeyWords2.Name = "lblKeyWords2"
        Me.lblKeyWords2.Size = New System.Drawing.Size(375, 28)
        Me.lblKeyWords2.TabIndex = 125
        Me.lblKeyWords2.Text = "0112 Riconosci evento con parole chiave"
        Me.lblKeyWords2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtKeyWords2
        '
        Me.txtKeyWords2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKeyWords2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtKeyWords2.Location = New System.Drawing.Point(0, 301)
        Me.txtKeyWords2.Name = "txtKeyWords2"
        Me.txtKeyWords2.Size = New System.Drawing.Size(375, 22)
        Me.txtKeyWords2.TabIndex = 126
        Me.txtKeyWords2.Tag = "keywords2"
        '
        'txtEol
        '
        Me.txtEol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtEol.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtEol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEol.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEol.Location = New System.Drawing.Point(73, 391)
        Me.txtEol.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtEol.Name = "txtEol"
        Me.txtEol.Size = New System.Drawing.Size(160, 22)
        Me.txtEol.TabIndex = 116
        Me.txtEol.Tag = "eol"
        Me.txtEol.Text = "eol"
        Me.txtEol.Visible = False
        '
        'txtEol2
        '
        Me.txtEol2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtEol2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtEol2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEol2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEol2.Location = New System.Drawing.Point(442, 391)
        Me.txtEol2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtEol2.Name = "txtEol2"
        Me.txtEol2.Size = New System.Drawing.Size(183, 22)
        Me.txtEol2.TabIndex = 118
        Me.txtEol2.Tag = "eol2"
        Me.txtEol2.Text = "eol2"
        Me.txtEol2.Visible = False
        '
        'txtCondition
        '
        Me.txtCondition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtCondition.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtCondition.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCondition.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCondition.Location = New System.Drawing.Point(633, 391)
        Me.txtCondition.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtCondition.Name = "txtCondition"
        Me.txtCondition.Size = New System.Drawing.Size(93, 22)
        Me.txtCondition.TabIndex = 119
        Me.txtCondition.Tag = "condition"
        Me.txtCondition.Text = "condition"
        Me.txtCondition.Visible = False
        '
        'txtAux
        '
        Me.txtAux.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtAux.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAux.Location = New System.Drawing.Point(769, 391)
        Me.txtAux.Name = "txtAux"
        Me.txtAux.Size = New System.Drawing.Size(48, 22)
        Me.txtAux.TabIndex = 120
        Me.txtAux.Visible = False
        '
        'tbs
        '
        Me.tbs.Controls.Add(Me.tabData)
        Me.tbs.Controls.Add(Me.tabPnl)
        Me.tbs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbs.Location = New System.Drawing.Point(0, 63)
        Me.tbs.Name = "tbs"
        Me.tbs.SelectedIndex = 0
        Me.tbs.Size = New System.Drawing.Size(861, 443)
        Me.tbs.TabIndex = 122
        '
        'tabData
        '
        Me.tabData.Controls.Add(Me.pnlEOL2)
        Me.tabData.Controls.Add(Me.txtEol)
        Me.tabData.Controls.Add(Me.txtEol2)
        Me.tabData.Controls.Add(Me.txtPnl)
        Me.tabData.Controls.Add(Me.txtName)
        Me.tabData.Controls.Add(Me.lblTitle)
        Me.tabData.Controls.Add(Me.Label2)
        Me.tabData.Controls.Add(Me.TextBox9)
        Me.tabData.Controls.Add(Me.txtPeriod)
        Me.tabData.Controls.Add(Me.pnlEOL)
        Me.tabData.Controls.Add(Me.Label1)
        Me.tabData.Controls.Add(Me.lblPeriod)
        Me.tabData.Controls.Add(Me.cmbCondizione)
        Me.tabData.Controls.Add(Me.txtAux)
        Me.tabData.Controls.Add(Me.txtCondition)
        Me.tabData.Controls.Add(Me.pnlCalendar)
        Me.tabData.Controls.Add(Me.pnlPeriod)
        Me.tabData.Location = New System.Drawing.Point(4, 23)
        Me.tabData.Name = "tabData"
        Me.tabData.Padding = New System.Windows.Forms.Padding(3)
        Me.tabData.Size = New System.Drawing.Size(853, 416)
        Me.tabData.TabIndex = 0
        Me.tabData.Text = "1109 Dati principali"
        Me.tabData.UseVisualStyleBackColor = True
        '
        'tabPnl
        '
        Me.tabPnl.Controls.Add(Me.lswPnl)
        Me.tabPnl.Location = New System.Drawing.Point(4, 23)
        Me.tabPnl.Name = "tabPnl"
        Me.tabPnl.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPnl.Size = New System.Drawing.Size(853, 416)
        Me.tabPnl.TabIndex = 1
        Me.tabPnl.Text = "1331 Impianti"
        Me.tabPnl.UseVisualStyleBackColor = True
        '
        'lswPnl
        '
        Me.lswPnl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cName, Me.cCode, Me.cGSM})
        Me.lswPnl.ContextMenuStrip = Me.cmnuPnl
        Me.lswPnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lswPnl.FullRowSelect = True
        Me.lswPnl.HideSelection = False
        Me.lswPnl.Location = New System.Drawing.Point(3, 3)
        Me.lswPnl.Name = "lswPnl"
        Me.lswPnl.Size = New System.Drawing.Size(847, 410)
        Me.lswPnl.SmallImageList = Me.iml
        Me.lswPnl.TabIndex = 0
        Me.lswPnl.TileSize = New System.Drawing.Size(168, 48)
        Me.lswPnl.UseCompatibleStateImageBehavior = False
        Me.lswPnl.View = System.Windows.Forms.View.Details
        '
        'cName
        '
        Me.cName.Text = "0063 Nome"
        Me.cName.Width = 300
        '
        'cCode
        '
        Me.cCode.Text = "0322 codice impianto"
        Me.cCode.Width = 150
        '
        'cGSM
        '
        Me.cGSM.Text = "1969 n° gsm"
        Me.cGSM.Width = 150
        '
        'cmnuPnl
        '
        Me.cmnuPnl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuPnl.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAdd, Me.cmnuOpen, Me.ToolStripSeparator9, Me.cmnuDel})
        Me.cmnuPnl.Name = "mnuDoc"
        Me.cmnuPnl.Size = New System.Drawing.Size(155, 76)
        '
        'cmnuAdd
        '
        Me.cmnuAdd.Name = "cmnuAdd"
        Me.cmnuAdd.Size = New System.Drawing.Size(154, 22)
        Me.cmnuAdd.Text = "0023 Nuovo"
        '
        'cmnuOpen
        '
        Me.cmnuOpen.Name = "cmnuOpen"
        Me.cmnuOpen.Size = New System.Drawing.Size(154, 22)
        Me.cmnuOpen.Text = "1204 Apri"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(151, 6)
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.Size = New System.Drawing.Size(154, 22)
        Me.cmnuDel.Text = "0026 elimina"
        '
        'fAtt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 506)
        Me.Controls.Add(Me.tbs)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "fAtt"
        Me.Text = "1186 Evento atteso"
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.tlbEOL.ResumeLayout(False)
        Me.tlbEOL.PerformLayout()
        Me.pnlEOL.ResumeLayout(False)
        Me.pnlEOL.PerformLayout()
        Me.pnlCalendar.ResumeLayout(False)
        Me.pnlCalendar.PerformLayout()
        Me.pnlPeriod.ResumeLayout(False)
        Me.pnlPeriod.PerformLayout()
        Me.pnlEOL2.ResumeLayout(False)
        Me.pnlEOL2.PerformLayout()
        Me.tlbEol2.ResumeLayout(False)
        Me.tlbEol2.PerformLayout()
        Me.tbs.ResumeLayout(False)
        Me.tabData.ResumeLayout(False)
        Me.tabData.PerformLayout()
        Me.tabPnl.ResumeLayout(False)
        Me.cmnuPnl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
