Partial Class fMyWeb
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMyWeb))
        Me.iml40 = New System.Windows.Forms.ImageList(Me.components)
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnImg = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnImport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDownload = New System.Windows.Forms.ToolStripButton()
        Me.btnUpload = New System.Windows.Forms.ToolStripButton()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNewS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuRenS = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuImgS = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuHdnS = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPriorityS = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPriority1S = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPriority2S = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPriority0S = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDelS = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuStyle = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuStato = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuClick = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuHome = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFirst = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuUP = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDOWN = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuLast = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblGOTO = New System.Windows.Forms.Label()
        Me.tbs = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.sp1 = New System.Windows.Forms.SplitContainer()
        Me.pnl1 = New System.Windows.Forms.Panel()
        Me.SB1 = New System.Windows.Forms.StatusStrip()
        Me.lbl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PB1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.trw1 = New System.Windows.Forms.TreeView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.btnLast1 = New System.Windows.Forms.ToolStripButton()
        Me.btnDown1 = New System.Windows.Forms.ToolStripButton()
        Me.btnUp1 = New System.Windows.Forms.ToolStripButton()
        Me.btnFirst1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDel1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEdit1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnRen1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnHome = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCopy1 = New System.Windows.Forms.ToolStripButton()
        Me.btnNew1 = New System.Windows.Forms.ToolStripButton()
        Me.sp2 = New System.Windows.Forms.SplitContainer()
        Me.sp3 = New System.Windows.Forms.SplitContainer()
        Me.pnl2 = New System.Windows.Forms.Panel()
        Me.lsw2 = New System.Windows.Forms.ListView()
        Me.cTxt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ccObj = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cAction = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tlb2 = New System.Windows.Forms.ToolStrip()
        Me.lbl2 = New System.Windows.Forms.ToolStripLabel()
        Me.btnLast2 = New System.Windows.Forms.ToolStripButton()
        Me.btnDown2 = New System.Windows.Forms.ToolStripButton()
        Me.btnUp2 = New System.Windows.Forms.ToolStripButton()
        Me.btnFirst2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDel2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEdit2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmnu2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnu2Ren = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnu2Sty = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu2Obj = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu2Reset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnu2Click = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCopy2 = New System.Windows.Forms.ToolStripButton()
        Me.btnNew2 = New System.Windows.Forms.ToolStripButton()
        Me.pnl3 = New System.Windows.Forms.Panel()
        Me.lsw3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.lbl3 = New System.Windows.Forms.ToolStripLabel()
        Me.btnLast3 = New System.Windows.Forms.ToolStripButton()
        Me.btnDown3 = New System.Windows.Forms.ToolStripButton()
        Me.btnUp3 = New System.Windows.Forms.ToolStripButton()
        Me.btnFirst3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDel3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEdit3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnCopy3 = New System.Windows.Forms.ToolStripButton()
        Me.btnNew3 = New System.Windows.Forms.ToolStripButton()
        Me.PB2 = New System.Windows.Forms.ProgressBar()
        Me.pGRD = New System.Windows.Forms.Panel()
        Me.PB3 = New System.Windows.Forms.ProgressBar()
        Me.pWB = New System.Windows.Forms.Panel()
        Me.tlb4 = New System.Windows.Forms.ToolStrip()
        Me.lbl4 = New System.Windows.Forms.ToolStripLabel()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.spSTY = New System.Windows.Forms.SplitContainer()
        Me.pTRW2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.trw2 = New System.Windows.Forms.TreeView()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.lbl5 = New System.Windows.Forms.ToolStripLabel()
        Me.btnDelS1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRenS1 = New System.Windows.Forms.ToolStripButton()
        Me.btnNewS1 = New System.Windows.Forms.ToolStripButton()
        Me.pGrd2 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lsw4 = New System.Windows.Forms.ListView()
        Me.cTxt2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cHdn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cLvl = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.lbl6 = New System.Windows.Forms.ToolStripLabel()
        Me.btnDelS2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditS2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnRenS2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImgS2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnHdnS2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPriorityS2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPriority1S2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPriority2S2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPriority0S2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNewS2 = New System.Windows.Forms.ToolStripButton()
        Me.txtIMG2 = New System.Windows.Forms.TextBox()
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.tlb.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.cmnuS.SuspendLayout()
        Me.cmnu.SuspendLayout()
        Me.tbs.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.sp1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp1.Panel1.SuspendLayout()
        Me.sp1.Panel2.SuspendLayout()
        Me.sp1.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.SB1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.sp2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp2.Panel1.SuspendLayout()
        Me.sp2.Panel2.SuspendLayout()
        Me.sp2.SuspendLayout()
        CType(Me.sp3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp3.Panel1.SuspendLayout()
        Me.sp3.Panel2.SuspendLayout()
        Me.sp3.SuspendLayout()
        Me.pnl2.SuspendLayout()
        Me.tlb2.SuspendLayout()
        Me.cmnu2.SuspendLayout()
        Me.pnl3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pWB.SuspendLayout()
        Me.tlb4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.spSTY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spSTY.Panel1.SuspendLayout()
        Me.spSTY.Panel2.SuspendLayout()
        Me.spSTY.SuspendLayout()
        Me.pTRW2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.pGrd2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.SuspendLayout()
        '
        'iml40
        '
        Me.iml40.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.iml40.ImageSize = New System.Drawing.Size(24, 24)
        Me.iml40.TransparentColor = System.Drawing.Color.Transparent
        '
        'tlb
        '
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnImg, Me.ToolStripSeparator17, Me.btnImport, Me.ToolStripSeparator18, Me.btnDownload, Me.btnUpload})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(4)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(1325, 47)
        Me.tlb.TabIndex = 8
        Me.tlb.Text = "ToolStrip2"
        '
        'btnImg
        '
        Me.btnImg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImg.Image = CType(resources.GetObject("btnImg.Image"), System.Drawing.Image)
        Me.btnImg.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnImg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImg.Name = "btnImg"
        Me.btnImg.Size = New System.Drawing.Size(36, 36)
        Me.btnImg.Text = "1014 Libreria immagini"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 39)
        '
        'btnImport
        '
        Me.btnImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImport.Image = CType(resources.GetObject("btnImport.Image"), System.Drawing.Image)
        Me.btnImport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(36, 36)
        Me.btnImport.Text = "0640 Importazione guidata"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 39)
        '
        'btnDownload
        '
        Me.btnDownload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDownload.Image = CType(resources.GetObject("btnDownload.Image"), System.Drawing.Image)
        Me.btnDownload.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(36, 36)
        Me.btnDownload.Text = "1910 Scarica il progetto dalla centrale"
        '
        'btnUpload
        '
        Me.btnUpload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpload.Image = CType(resources.GetObject("btnUpload.Image"), System.Drawing.Image)
        Me.btnUpload.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUpload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(36, 36)
        Me.btnUpload.Text = "2408 Carica in centrale"
        '
        'mnu
        '
        Me.mnu.AllowMerge = False
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.VisualizzaToolStripMenuItem})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(1325, 24)
        Me.mnu.TabIndex = 1
        Me.mnu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUpload, Me.mnuDownload})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(76, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuUpload
        '
        Me.mnuUpload.Name = "mnuUpload"
        Me.mnuUpload.Size = New System.Drawing.Size(312, 22)
        Me.mnuUpload.Text = "2408 Carica in centrale"
        '
        'mnuDownload
        '
        Me.mnuDownload.Name = "mnuDownload"
        Me.mnuDownload.Size = New System.Drawing.Size(312, 22)
        Me.mnuDownload.Text = "1910 Scarica il progetto dalla centrale"
        '
        'mnuEdit
        '
        Me.mnuEdit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuEdit.MergeIndex = 1
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(105, 20)
        Me.mnuEdit.Text = "0024 Modifica"
        '
        'VisualizzaToolStripMenuItem
        '
        Me.VisualizzaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView1, Me.mnuView2})
        Me.VisualizzaToolStripMenuItem.Name = "VisualizzaToolStripMenuItem"
        Me.VisualizzaToolStripMenuItem.Size = New System.Drawing.Size(117, 20)
        Me.VisualizzaToolStripMenuItem.Text = "0030 Visualizza"
        '
        'mnuView1
        '
        Me.mnuView1.Checked = True
        Me.mnuView1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuView1.Name = "mnuView1"
        Me.mnuView1.Size = New System.Drawing.Size(165, 22)
        Me.mnuView1.Text = "1894 Progetto"
        '
        'mnuView2
        '
        Me.mnuView2.Name = "mnuView2"
        Me.mnuView2.Size = New System.Drawing.Size(165, 22)
        Me.mnuView2.Text = "1909 Stili"
        '
        'cmnuS
        '
        Me.cmnuS.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNewS, Me.ToolStripSeparator9, Me.cmnuRenS, Me.cmnuImgS, Me.cmnuHdnS, Me.cmnuPriorityS, Me.cmnuSep3, Me.cmnuDelS})
        Me.cmnuS.Name = "cmnuPages"
        Me.cmnuS.Size = New System.Drawing.Size(173, 148)
        '
        'cmnuNewS
        '
        Me.cmnuNewS.Name = "cmnuNewS"
        Me.cmnuNewS.Size = New System.Drawing.Size(172, 22)
        Me.cmnuNewS.Text = "0023 Nuovo"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(169, 6)
        '
        'cmnuRenS
        '
        Me.cmnuRenS.Name = "cmnuRenS"
        Me.cmnuRenS.Size = New System.Drawing.Size(172, 22)
        Me.cmnuRenS.Text = "0069 Rinomina"
        '
        'cmnuImgS
        '
        Me.cmnuImgS.Name = "cmnuImgS"
        Me.cmnuImgS.Size = New System.Drawing.Size(172, 22)
        Me.cmnuImgS.Text = "0950 Immagine"
        '
        'cmnuHdnS
        '
        Me.cmnuHdnS.CheckOnClick = True
        Me.cmnuHdnS.Name = "cmnuHdnS"
        Me.cmnuHdnS.Size = New System.Drawing.Size(172, 22)
        Me.cmnuHdnS.Text = "1892 Nascosto"
        '
        'cmnuPriorityS
        '
        Me.cmnuPriorityS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuPriority1S, Me.cmnuPriority2S, Me.cmnuPriority0S})
        Me.cmnuPriorityS.Name = "cmnuPriorityS"
        Me.cmnuPriorityS.Size = New System.Drawing.Size(172, 22)
        Me.cmnuPriorityS.Text = "0280 Priorità"
        '
        'cmnuPriority1S
        '
        Me.cmnuPriority1S.Name = "cmnuPriority1S"
        Me.cmnuPriority1S.Size = New System.Drawing.Size(178, 22)
        Me.cmnuPriority1S.Text = "0382 Allarme"
        '
        'cmnuPriority2S
        '
        Me.cmnuPriority2S.Name = "cmnuPriority2S"
        Me.cmnuPriority2S.Size = New System.Drawing.Size(178, 22)
        Me.cmnuPriority2S.Text = "2356 Attenzione"
        '
        'cmnuPriority0S
        '
        Me.cmnuPriority0S.Name = "cmnuPriority0S"
        Me.cmnuPriority0S.Size = New System.Drawing.Size(178, 22)
        Me.cmnuPriority0S.Text = "0571 Default"
        '
        'cmnuSep3
        '
        Me.cmnuSep3.Name = "cmnuSep3"
        Me.cmnuSep3.Size = New System.Drawing.Size(169, 6)
        '
        'cmnuDelS
        '
        Me.cmnuDelS.Name = "cmnuDelS"
        Me.cmnuDelS.Size = New System.Drawing.Size(172, 22)
        Me.cmnuDelS.Text = "0026 Elimina"
        '
        'cmnu
        '
        Me.cmnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuImport, Me.cmnuNew, Me.cmnuCopy, Me.ToolStripSeparator2, Me.cmnuEdit, Me.cmnuDel, Me.ToolStripSeparator10, Me.cmnuFirst, Me.cmnuUP, Me.cmnuDOWN, Me.cmnuLast})
        Me.cmnu.Name = "cmnuPage"
        Me.cmnu.Size = New System.Drawing.Size(276, 214)
        '
        'cmnuImport
        '
        Me.cmnuImport.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuImport.Image = CType(resources.GetObject("cmnuImport.Image"), System.Drawing.Image)
        Me.cmnuImport.Name = "cmnuImport"
        Me.cmnuImport.Size = New System.Drawing.Size(275, 22)
        Me.cmnuImport.Text = "0640 Importazione guidata"
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.Size = New System.Drawing.Size(275, 22)
        Me.cmnuNew.Text = "0023 Nuovo"
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.Size = New System.Drawing.Size(275, 22)
        Me.cmnuCopy.Text = "0025 Copia"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(272, 6)
        '
        'cmnuEdit
        '
        Me.cmnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRen, Me.cmnuSep1, Me.cmnuStyle, Me.cmnuStato, Me.cmnuReset, Me.cmnuSep2, Me.cmnuClick, Me.cmnuHome, Me.cmnuInfo})
        Me.cmnuEdit.Name = "cmnuEdit"
        Me.cmnuEdit.Size = New System.Drawing.Size(275, 22)
        Me.cmnuEdit.Text = "0024 Modifica"
        '
        'cmnuRen
        '
        Me.cmnuRen.Name = "cmnuRen"
        Me.cmnuRen.Size = New System.Drawing.Size(167, 22)
        Me.cmnuRen.Text = "0069 Rinomina"
        '
        'cmnuSep1
        '
        Me.cmnuSep1.Name = "cmnuSep1"
        Me.cmnuSep1.Size = New System.Drawing.Size(164, 6)
        '
        'cmnuStyle
        '
        Me.cmnuStyle.Name = "cmnuStyle"
        Me.cmnuStyle.Size = New System.Drawing.Size(167, 22)
        Me.cmnuStyle.Text = "1851 Stile"
        '
        'cmnuStato
        '
        Me.cmnuStato.Name = "cmnuStato"
        Me.cmnuStato.Size = New System.Drawing.Size(167, 22)
        Me.cmnuStato.Text = "2035 Stato"
        '
        'cmnuReset
        '
        Me.cmnuReset.Name = "cmnuReset"
        Me.cmnuReset.Size = New System.Drawing.Size(167, 22)
        Me.cmnuReset.Text = "1752 Reset"
        '
        'cmnuSep2
        '
        Me.cmnuSep2.Name = "cmnuSep2"
        Me.cmnuSep2.Size = New System.Drawing.Size(164, 6)
        '
        'cmnuClick
        '
        Me.cmnuClick.Name = "cmnuClick"
        Me.cmnuClick.Size = New System.Drawing.Size(167, 22)
        Me.cmnuClick.Text = "0967 Click"
        '
        'cmnuHome
        '
        Me.cmnuHome.Image = CType(resources.GetObject("cmnuHome.Image"), System.Drawing.Image)
        Me.cmnuHome.Name = "cmnuHome"
        Me.cmnuHome.Size = New System.Drawing.Size(167, 22)
        Me.cmnuHome.Text = "1911 Home"
        '
        'cmnuInfo
        '
        Me.cmnuInfo.Image = CType(resources.GetObject("cmnuInfo.Image"), System.Drawing.Image)
        Me.cmnuInfo.Name = "cmnuInfo"
        Me.cmnuInfo.Size = New System.Drawing.Size(167, 22)
        Me.cmnuInfo.Text = "1912 Info"
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.Size = New System.Drawing.Size(275, 22)
        Me.cmnuDel.Text = "0026 Elimina"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(272, 6)
        '
        'cmnuFirst
        '
        Me.cmnuFirst.Name = "cmnuFirst"
        Me.cmnuFirst.Size = New System.Drawing.Size(275, 22)
        Me.cmnuFirst.Text = "1980 Sposta in prima posizione"
        '
        'cmnuUP
        '
        Me.cmnuUP.Name = "cmnuUP"
        Me.cmnuUP.Size = New System.Drawing.Size(275, 22)
        Me.cmnuUP.Text = "0608 Sposta su"
        '
        'cmnuDOWN
        '
        Me.cmnuDOWN.Name = "cmnuDOWN"
        Me.cmnuDOWN.Size = New System.Drawing.Size(275, 22)
        Me.cmnuDOWN.Text = "0609 Sposta giù"
        '
        'cmnuLast
        '
        Me.cmnuLast.Name = "cmnuLast"
        Me.cmnuLast.Size = New System.Drawing.Size(275, 22)
        Me.cmnuLast.Text = "1981 Sposta in ultima posizione"
        '
        'lblGOTO
        '
        Me.lblGOTO.AutoSize = True
        Me.lblGOTO.Location = New System.Drawing.Point(299, 440)
        Me.lblGOTO.Name = "lblGOTO"
        Me.lblGOTO.Size = New System.Drawing.Size(110, 13)
        Me.lblGOTO.TabIndex = 0
        Me.lblGOTO.Text = "1893 Vai a pagina"
        Me.lblGOTO.Visible = False
        '
        'tbs
        '
        Me.tbs.Controls.Add(Me.TabPage1)
        Me.tbs.Controls.Add(Me.TabPage2)
        Me.tbs.Location = New System.Drawing.Point(12, 89)
        Me.tbs.Name = "tbs"
        Me.tbs.SelectedIndex = 0
        Me.tbs.Size = New System.Drawing.Size(1156, 512)
        Me.tbs.TabIndex = 0
        Me.tbs.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.sp1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1148, 486)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1894 PROGETTO"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'sp1
        '
        Me.sp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp1.Location = New System.Drawing.Point(3, 3)
        Me.sp1.Name = "sp1"
        '
        'sp1.Panel1
        '
        Me.sp1.Panel1.Controls.Add(Me.pnl1)
        '
        'sp1.Panel2
        '
        Me.sp1.Panel2.Controls.Add(Me.sp2)
        Me.sp1.Size = New System.Drawing.Size(1142, 480)
        Me.sp1.SplitterDistance = 282
        Me.sp1.SplitterWidth = 5
        Me.sp1.TabIndex = 0
        Me.sp1.TabStop = False
        Me.sp1.Visible = False
        '
        'pnl1
        '
        Me.pnl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.SB1)
        Me.pnl1.Controls.Add(Me.trw1)
        Me.pnl1.Controls.Add(Me.ToolStrip2)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 0)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(282, 480)
        Me.pnl1.TabIndex = 4
        '
        'SB1
        '
        Me.SB1.BackColor = System.Drawing.SystemColors.Control
        Me.SB1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl, Me.PB1})
        Me.SB1.Location = New System.Drawing.Point(0, 456)
        Me.SB1.Name = "SB1"
        Me.SB1.Size = New System.Drawing.Size(280, 22)
        Me.SB1.TabIndex = 4
        Me.SB1.Text = "StatusStrip1"
        '
        'lbl
        '
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(163, 17)
        Me.lbl.Spring = True
        Me.lbl.Text = "lbl"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PB1
        '
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(100, 16)
        '
        'trw1
        '
        Me.trw1.BackColor = System.Drawing.SystemColors.Window
        Me.trw1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trw1.LabelEdit = True
        Me.trw1.Location = New System.Drawing.Point(22, 160)
        Me.trw1.Name = "trw1"
        Me.trw1.Size = New System.Drawing.Size(220, 112)
        Me.trw1.TabIndex = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.btnLast1, Me.btnDown1, Me.btnUp1, Me.btnFirst1, Me.ToolStripSeparator16, Me.btnDel1, Me.ToolStripSeparator15, Me.btnEdit1, Me.btnCopy1, Me.btnNew1})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(280, 25)
        Me.ToolStrip2.TabIndex = 3
        Me.ToolStrip2.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(83, 22)
        Me.ToolStripLabel1.Text = "1896 PAGINE"
        Me.ToolStripLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripLabel1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnLast1
        '
        Me.btnLast1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnLast1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLast1.Image = CType(resources.GetObject("btnLast1.Image"), System.Drawing.Image)
        Me.btnLast1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLast1.Name = "btnLast1"
        Me.btnLast1.Size = New System.Drawing.Size(23, 22)
        Me.btnLast1.Text = "1981 Last"
        '
        'btnDown1
        '
        Me.btnDown1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDown1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDown1.Image = CType(resources.GetObject("btnDown1.Image"), System.Drawing.Image)
        Me.btnDown1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDown1.Name = "btnDown1"
        Me.btnDown1.Size = New System.Drawing.Size(23, 22)
        Me.btnDown1.Text = "0609 Down"
        '
        'btnUp1
        '
        Me.btnUp1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnUp1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUp1.Image = CType(resources.GetObject("btnUp1.Image"), System.Drawing.Image)
        Me.btnUp1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUp1.Name = "btnUp1"
        Me.btnUp1.Size = New System.Drawing.Size(23, 22)
        Me.btnUp1.Text = "0608 Up"
        '
        'btnFirst1
        '
        Me.btnFirst1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnFirst1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFirst1.Image = CType(resources.GetObject("btnFirst1.Image"), System.Drawing.Image)
        Me.btnFirst1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFirst1.Name = "btnFirst1"
        Me.btnFirst1.Size = New System.Drawing.Size(23, 22)
        Me.btnFirst1.Text = "1980 First"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'btnDel1
        '
        Me.btnDel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDel1.Image = CType(resources.GetObject("btnDel1.Image"), System.Drawing.Image)
        Me.btnDel1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDel1.Name = "btnDel1"
        Me.btnDel1.Size = New System.Drawing.Size(23, 22)
        Me.btnDel1.Text = "0026 Elimina"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'btnEdit1
        '
        Me.btnEdit1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEdit1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEdit1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRen1, Me.btnHome, Me.btnInfo})
        Me.btnEdit1.Image = CType(resources.GetObject("btnEdit1.Image"), System.Drawing.Image)
        Me.btnEdit1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit1.Name = "btnEdit1"
        Me.btnEdit1.Size = New System.Drawing.Size(29, 22)
        Me.btnEdit1.Text = "0024 modifica"
        '
        'btnRen1
        '
        Me.btnRen1.Name = "btnRen1"
        Me.btnRen1.Size = New System.Drawing.Size(213, 22)
        Me.btnRen1.Text = "0069 Rinomina"
        '
        'btnHome
        '
        Me.btnHome.Name = "btnHome"
        Me.btnHome.Size = New System.Drawing.Size(213, 22)
        Me.btnHome.Text = "1911 Imposta come Home"
        '
        'btnInfo
        '
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(213, 22)
        Me.btnInfo.Text = "1912 Imposta come Info"
        '
        'btnCopy1
        '
        Me.btnCopy1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCopy1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy1.Image = CType(resources.GetObject("btnCopy1.Image"), System.Drawing.Image)
        Me.btnCopy1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy1.Name = "btnCopy1"
        Me.btnCopy1.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy1.Text = "0025 Copia"
        '
        'btnNew1
        '
        Me.btnNew1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnNew1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew1.Image = CType(resources.GetObject("btnNew1.Image"), System.Drawing.Image)
        Me.btnNew1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew1.Name = "btnNew1"
        Me.btnNew1.Size = New System.Drawing.Size(23, 20)
        Me.btnNew1.Text = "0023 Nuovo"
        Me.btnNew1.ToolTipText = "0023 Nuovo"
        '
        'sp2
        '
        Me.sp2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp2.Location = New System.Drawing.Point(0, 0)
        Me.sp2.Name = "sp2"
        '
        'sp2.Panel1
        '
        Me.sp2.Panel1.Controls.Add(Me.sp3)
        Me.sp2.Panel1.Controls.Add(Me.PB2)
        Me.sp2.Panel1.Controls.Add(Me.pGRD)
        '
        'sp2.Panel2
        '
        Me.sp2.Panel2.Controls.Add(Me.PB3)
        Me.sp2.Panel2.Controls.Add(Me.pWB)
        Me.sp2.Size = New System.Drawing.Size(855, 480)
        Me.sp2.SplitterDistance = 510
        Me.sp2.SplitterWidth = 5
        Me.sp2.TabIndex = 0
        Me.sp2.TabStop = False
        '
        'sp3
        '
        Me.sp3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sp3.Location = New System.Drawing.Point(0, 0)
        Me.sp3.Name = "sp3"
        Me.sp3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sp3.Panel1
        '
        Me.sp3.Panel1.Controls.Add(Me.pnl2)
        '
        'sp3.Panel2
        '
        Me.sp3.Panel2.Controls.Add(Me.pnl3)
        Me.sp3.Size = New System.Drawing.Size(510, 465)
        Me.sp3.SplitterDistance = 289
        Me.sp3.TabIndex = 2
        Me.sp3.TabStop = False
        '
        'pnl2
        '
        Me.pnl2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl2.Controls.Add(Me.lsw2)
        Me.pnl2.Controls.Add(Me.tlb2)
        Me.pnl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl2.Location = New System.Drawing.Point(0, 0)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(510, 289)
        Me.pnl2.TabIndex = 3
        '
        'lsw2
        '
        Me.lsw2.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsw2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cTxt, Me.ccObj, Me.cAction})
        Me.lsw2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lsw2.FullRowSelect = True
        Me.lsw2.GridLines = True
        Me.lsw2.HideSelection = False
        Me.lsw2.LabelEdit = True
        Me.lsw2.LargeImageList = Me.iml40
        Me.lsw2.Location = New System.Drawing.Point(51, 55)
        Me.lsw2.Name = "lsw2"
        Me.lsw2.Size = New System.Drawing.Size(420, 172)
        Me.lsw2.SmallImageList = Me.iml40
        Me.lsw2.TabIndex = 0
        Me.lsw2.TileSize = New System.Drawing.Size(600, 80)
        Me.lsw2.UseCompatibleStateImageBehavior = False
        Me.lsw2.View = System.Windows.Forms.View.Details
        '
        'cTxt
        '
        Me.cTxt.Text = "0063 Nome"
        Me.cTxt.Width = 200
        '
        'ccObj
        '
        Me.ccObj.Text = "1198 Associato a"
        Me.ccObj.Width = 200
        '
        'cAction
        '
        Me.cAction.Text = "0967 Azione al click"
        Me.cAction.Width = 200
        '
        'tlb2
        '
        Me.tlb2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl2, Me.btnLast2, Me.btnDown2, Me.btnUp2, Me.btnFirst2, Me.ToolStripSeparator4, Me.btnDel2, Me.ToolStripSeparator11, Me.btnEdit2, Me.btnCopy2, Me.btnNew2})
        Me.tlb2.Location = New System.Drawing.Point(0, 0)
        Me.tlb2.Name = "tlb2"
        Me.tlb2.Size = New System.Drawing.Size(508, 25)
        Me.tlb2.TabIndex = 2
        Me.tlb2.Text = "ToolStrip1"
        '
        'lbl2
        '
        Me.lbl2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(144, 22)
        Me.lbl2.Text = "1905 ELEMENTI PAGINA"
        Me.lbl2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLast2
        '
        Me.btnLast2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnLast2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLast2.Image = CType(resources.GetObject("btnLast2.Image"), System.Drawing.Image)
        Me.btnLast2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLast2.Name = "btnLast2"
        Me.btnLast2.Size = New System.Drawing.Size(23, 22)
        Me.btnLast2.Text = "1981 Last"
        '
        'btnDown2
        '
        Me.btnDown2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDown2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDown2.Image = CType(resources.GetObject("btnDown2.Image"), System.Drawing.Image)
        Me.btnDown2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDown2.Name = "btnDown2"
        Me.btnDown2.Size = New System.Drawing.Size(23, 22)
        Me.btnDown2.Text = "0609 Down"
        '
        'btnUp2
        '
        Me.btnUp2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnUp2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUp2.Image = CType(resources.GetObject("btnUp2.Image"), System.Drawing.Image)
        Me.btnUp2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUp2.Name = "btnUp2"
        Me.btnUp2.Size = New System.Drawing.Size(23, 22)
        Me.btnUp2.Text = "0608 Up"
        '
        'btnFirst2
        '
        Me.btnFirst2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnFirst2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFirst2.Image = CType(resources.GetObject("btnFirst2.Image"), System.Drawing.Image)
        Me.btnFirst2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFirst2.Name = "btnFirst2"
        Me.btnFirst2.Size = New System.Drawing.Size(23, 22)
        Me.btnFirst2.Text = "1980 First"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnDel2
        '
        Me.btnDel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDel2.Image = CType(resources.GetObject("btnDel2.Image"), System.Drawing.Image)
        Me.btnDel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDel2.Name = "btnDel2"
        Me.btnDel2.Size = New System.Drawing.Size(23, 22)
        Me.btnDel2.Text = "0026 Elimina"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'btnEdit2
        '
        Me.btnEdit2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEdit2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEdit2.DropDown = Me.cmnu2
        Me.btnEdit2.Image = CType(resources.GetObject("btnEdit2.Image"), System.Drawing.Image)
        Me.btnEdit2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit2.Name = "btnEdit2"
        Me.btnEdit2.Size = New System.Drawing.Size(29, 22)
        Me.btnEdit2.Text = "0024 modifica"
        '
        'cmnu2
        '
        Me.cmnu2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnu2Ren, Me.ToolStripSeparator20, Me.cmnu2Sty, Me.cmnu2Obj, Me.cmnu2Reset, Me.ToolStripSeparator21, Me.cmnu2Click})
        Me.cmnu2.Name = "cmnu2"
        Me.cmnu2.OwnerItem = Me.btnEdit3
        Me.cmnu2.Size = New System.Drawing.Size(209, 126)
        '
        'cmnu2Ren
        '
        Me.cmnu2Ren.Name = "cmnu2Ren"
        Me.cmnu2Ren.Size = New System.Drawing.Size(208, 22)
        Me.cmnu2Ren.Text = "0069 Rinomina"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(205, 6)
        '
        'cmnu2Sty
        '
        Me.cmnu2Sty.Name = "cmnu2Sty"
        Me.cmnu2Sty.Size = New System.Drawing.Size(208, 22)
        Me.cmnu2Sty.Text = "1851 Stile"
        '
        'cmnu2Obj
        '
        Me.cmnu2Obj.Name = "cmnu2Obj"
        Me.cmnu2Obj.Size = New System.Drawing.Size(208, 22)
        Me.cmnu2Obj.Text = "2035 Stato associato"
        '
        'cmnu2Reset
        '
        Me.cmnu2Reset.Name = "cmnu2Reset"
        Me.cmnu2Reset.Size = New System.Drawing.Size(208, 22)
        Me.cmnu2Reset.Text = "1752 Reset"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(205, 6)
        '
        'cmnu2Click
        '
        Me.cmnu2Click.Name = "cmnu2Click"
        Me.cmnu2Click.Size = New System.Drawing.Size(208, 22)
        Me.cmnu2Click.Text = "0967 Azione al click"
        '
        'btnCopy2
        '
        Me.btnCopy2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCopy2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy2.Image = CType(resources.GetObject("btnCopy2.Image"), System.Drawing.Image)
        Me.btnCopy2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy2.Name = "btnCopy2"
        Me.btnCopy2.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy2.Text = "0025 Copia"
        '
        'btnNew2
        '
        Me.btnNew2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnNew2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew2.Image = CType(resources.GetObject("btnNew2.Image"), System.Drawing.Image)
        Me.btnNew2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew2.Name = "btnNew2"
        Me.btnNew2.Size = New System.Drawing.Size(23, 22)
        Me.btnNew2.Text = "0023 Nuovo"
        '
        'pnl3
        '
        Me.pnl3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnl3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl3.Controls.Add(Me.lsw3)
        Me.pnl3.Controls.Add(Me.ToolStrip1)
        Me.pnl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl3.Location = New System.Drawing.Point(0, 0)
        Me.pnl3.Name = "pnl3"
        Me.pnl3.Size = New System.Drawing.Size(510, 172)
        Me.pnl3.TabIndex = 4
        '
        'lsw3
        '
        Me.lsw3.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsw3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lsw3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lsw3.FullRowSelect = True
        Me.lsw3.GridLines = True
        Me.lsw3.HideSelection = False
        Me.lsw3.LabelEdit = True
        Me.lsw3.LargeImageList = Me.iml40
        Me.lsw3.Location = New System.Drawing.Point(18, 42)
        Me.lsw3.Name = "lsw3"
        Me.lsw3.Size = New System.Drawing.Size(522, 99)
        Me.lsw3.SmallImageList = Me.iml40
        Me.lsw3.TabIndex = 2
        Me.lsw3.TileSize = New System.Drawing.Size(600, 80)
        Me.lsw3.UseCompatibleStateImageBehavior = False
        Me.lsw3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "0063 Nome"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "1198 Associato a"
        Me.ColumnHeader2.Width = 200
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "0967 Azione al click"
        Me.ColumnHeader3.Width = 200
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl3, Me.btnLast3, Me.btnDown3, Me.btnUp3, Me.btnFirst3, Me.ToolStripSeparator14, Me.btnDel3, Me.ToolStripSeparator13, Me.btnEdit3, Me.btnCopy3, Me.btnNew3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(508, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'lbl3
        '
        Me.lbl3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(96, 22)
        Me.lbl3.Text = "0869 COMANDI"
        '
        'btnLast3
        '
        Me.btnLast3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnLast3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLast3.Image = CType(resources.GetObject("btnLast3.Image"), System.Drawing.Image)
        Me.btnLast3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLast3.Name = "btnLast3"
        Me.btnLast3.Size = New System.Drawing.Size(23, 22)
        Me.btnLast3.Text = "1981 Last"
        '
        'btnDown3
        '
        Me.btnDown3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDown3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDown3.Image = CType(resources.GetObject("btnDown3.Image"), System.Drawing.Image)
        Me.btnDown3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDown3.Name = "btnDown3"
        Me.btnDown3.Size = New System.Drawing.Size(23, 22)
        Me.btnDown3.Text = "0609 Down"
        '
        'btnUp3
        '
        Me.btnUp3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnUp3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUp3.Image = CType(resources.GetObject("btnUp3.Image"), System.Drawing.Image)
        Me.btnUp3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUp3.Name = "btnUp3"
        Me.btnUp3.Size = New System.Drawing.Size(23, 22)
        Me.btnUp3.Text = "0608 Up"
        '
        'btnFirst3
        '
        Me.btnFirst3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnFirst3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFirst3.Image = CType(resources.GetObject("btnFirst3.Image"), System.Drawing.Image)
        Me.btnFirst3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFirst3.Name = "btnFirst3"
        Me.btnFirst3.Size = New System.Drawing.Size(23, 22)
        Me.btnFirst3.Text = "1980 First"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'btnDel3
        '
        Me.btnDel3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDel3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDel3.Image = CType(resources.GetObject("btnDel3.Image"), System.Drawing.Image)
        Me.btnDel3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDel3.Name = "btnDel3"
        Me.btnDel3.Size = New System.Drawing.Size(23, 22)
        Me.btnDel3.Text = "0026 Elimina"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'btnEdit3
        '
        Me.btnEdit3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEdit3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEdit3.DropDown = Me.cmnu2
        Me.btnEdit3.Image = CType(resources.GetObject("btnEdit3.Image"), System.Drawing.Image)
        Me.btnEdit3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit3.Name = "btnEdit3"
        Me.btnEdit3.Size = New System.Drawing.Size(29, 22)
        Me.btnEdit3.Text = "0024 modifica"
        '
        'btnCopy3
        '
        Me.btnCopy3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCopy3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy3.Image = CType(resources.GetObject("btnCopy3.Image"), System.Drawing.Image)
        Me.btnCopy3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy3.Name = "btnCopy3"
        Me.btnCopy3.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy3.Text = "0025 Copia"
        '
        'btnNew3
        '
        Me.btnNew3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnNew3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew3.Image = CType(resources.GetObject("btnNew3.Image"), System.Drawing.Image)
        Me.btnNew3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew3.Name = "btnNew3"
        Me.btnNew3.Size = New System.Drawing.Size(23, 22)
        Me.btnNew3.Text = "0023 Nuovo"
        '
        'PB2
        '
        Me.PB2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PB2.Location = New System.Drawing.Point(0, 465)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(510, 15)
        Me.PB2.TabIndex = 0
        '
        'pGRD
        '
        Me.pGRD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pGRD.Location = New System.Drawing.Point(0, 0)
        Me.pGRD.Name = "pGRD"
        Me.pGRD.Size = New System.Drawing.Size(572, 466)
        Me.pGRD.TabIndex = 1
        '
        'PB3
        '
        Me.PB3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PB3.Location = New System.Drawing.Point(0, 464)
        Me.PB3.Name = "PB3"
        Me.PB3.Size = New System.Drawing.Size(340, 16)
        Me.PB3.TabIndex = 1
        '
        'pWB
        '
        Me.pWB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pWB.Controls.Add(Me.tlb4)
        Me.pWB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pWB.Location = New System.Drawing.Point(0, 0)
        Me.pWB.Name = "pWB"
        Me.pWB.Size = New System.Drawing.Size(340, 480)
        Me.pWB.TabIndex = 2
        '
        'tlb4
        '
        Me.tlb4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl4, Me.btnRefresh})
        Me.tlb4.Location = New System.Drawing.Point(0, 0)
        Me.tlb4.Name = "tlb4"
        Me.tlb4.Size = New System.Drawing.Size(338, 25)
        Me.tlb4.TabIndex = 3
        Me.tlb4.Text = "ToolStrip1"
        '
        'lbl4
        '
        Me.lbl4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(106, 22)
        Me.lbl4.Text = "0510 ANTEPRIMA"
        '
        'btnRefresh
        '
        Me.btnRefresh.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(23, 22)
        Me.btnRefresh.Text = "0672 Refresh"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.spSTY)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1148, 486)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "1909 STILI"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'spSTY
        '
        Me.spSTY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spSTY.Location = New System.Drawing.Point(3, 3)
        Me.spSTY.Name = "spSTY"
        '
        'spSTY.Panel1
        '
        Me.spSTY.Panel1.Controls.Add(Me.pTRW2)
        '
        'spSTY.Panel2
        '
        Me.spSTY.Panel2.Controls.Add(Me.pGrd2)
        Me.spSTY.Size = New System.Drawing.Size(1142, 480)
        Me.spSTY.SplitterDistance = 282
        Me.spSTY.SplitterWidth = 5
        Me.spSTY.TabIndex = 0
        '
        'pTRW2
        '
        Me.pTRW2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pTRW2.Controls.Add(Me.Panel1)
        Me.pTRW2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pTRW2.Location = New System.Drawing.Point(0, 0)
        Me.pTRW2.Name = "pTRW2"
        Me.pTRW2.Size = New System.Drawing.Size(282, 480)
        Me.pTRW2.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.trw2)
        Me.Panel1.Controls.Add(Me.ToolStrip4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(280, 478)
        Me.Panel1.TabIndex = 5
        '
        'trw2
        '
        Me.trw2.BackColor = System.Drawing.SystemColors.Window
        Me.trw2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trw2.ImageIndex = 0
        Me.trw2.ImageList = Me.iml
        Me.trw2.LabelEdit = True
        Me.trw2.Location = New System.Drawing.Point(22, 160)
        Me.trw2.Name = "trw2"
        Me.trw2.SelectedImageIndex = 0
        Me.trw2.Size = New System.Drawing.Size(220, 112)
        Me.trw2.TabIndex = 0
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "ax16_point_blk.png")
        Me.iml.Images.SetKeyName(1, "home")
        Me.iml.Images.SetKeyName(2, "info")
        Me.iml.Images.SetKeyName(3, cCustom)
        Me.iml.Images.SetKeyName(4, "pg")
        '
        'ToolStrip4
        '
        Me.ToolStrip4.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl5, Me.btnDelS1, Me.ToolStripSeparator3, Me.btnRenS1, Me.btnNewS1})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(278, 25)
        Me.ToolStrip4.TabIndex = 3
        Me.ToolStrip4.Text = "0069 Rinomina"
        '
        'lbl5
        '
        Me.lbl5.BackColor = System.Drawing.Color.Transparent
        Me.lbl5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl5.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(60, 22)
        Me.lbl5.Text = "1909 Stili"
        Me.lbl5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnDelS1
        '
        Me.btnDelS1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDelS1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelS1.Image = CType(resources.GetObject("btnDelS1.Image"), System.Drawing.Image)
        Me.btnDelS1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelS1.Name = "btnDelS1"
        Me.btnDelS1.Size = New System.Drawing.Size(23, 22)
        Me.btnDelS1.Text = "0026 Elimina"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnRenS1
        '
        Me.btnRenS1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnRenS1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRenS1.Image = CType(resources.GetObject("btnRenS1.Image"), System.Drawing.Image)
        Me.btnRenS1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRenS1.Name = "btnRenS1"
        Me.btnRenS1.Size = New System.Drawing.Size(23, 22)
        Me.btnRenS1.Text = "0069 Rinomina"
        '
        'btnNewS1
        '
        Me.btnNewS1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnNewS1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewS1.Image = CType(resources.GetObject("btnNewS1.Image"), System.Drawing.Image)
        Me.btnNewS1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewS1.Name = "btnNewS1"
        Me.btnNewS1.Size = New System.Drawing.Size(23, 22)
        Me.btnNewS1.Text = "0023 Nuovo"
        Me.btnNewS1.ToolTipText = "0023 Nuovo"
        '
        'pGrd2
        '
        Me.pGrd2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pGrd2.Controls.Add(Me.Panel2)
        Me.pGrd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pGrd2.Location = New System.Drawing.Point(0, 0)
        Me.pGrd2.Name = "pGrd2"
        Me.pGrd2.Size = New System.Drawing.Size(855, 480)
        Me.pGrd2.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lsw4)
        Me.Panel2.Controls.Add(Me.ToolStrip5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(853, 478)
        Me.Panel2.TabIndex = 6
        '
        'lsw4
        '
        Me.lsw4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cTxt2, Me.cName, Me.cHdn, Me.cLvl})
        Me.lsw4.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lsw4.FullRowSelect = True
        Me.lsw4.GridLines = True
        Me.lsw4.HideSelection = False
        Me.lsw4.LabelEdit = True
        Me.lsw4.LargeImageList = Me.iml40
        Me.lsw4.Location = New System.Drawing.Point(63, 100)
        Me.lsw4.MultiSelect = False
        Me.lsw4.Name = "lsw4"
        Me.lsw4.Size = New System.Drawing.Size(821, 172)
        Me.lsw4.SmallImageList = Me.iml40
        Me.lsw4.TabIndex = 4
        Me.lsw4.TileSize = New System.Drawing.Size(600, 80)
        Me.lsw4.UseCompatibleStateImageBehavior = False
        Me.lsw4.View = System.Windows.Forms.View.Details
        '
        'cTxt2
        '
        Me.cTxt2.DisplayIndex = 1
        Me.cTxt2.Text = "0984 testo secondario"
        Me.cTxt2.Width = 300
        '
        'cName
        '
        Me.cName.DisplayIndex = 0
        Me.cName.Text = "0958 Stato"
        Me.cName.Width = 150
        '
        'cHdn
        '
        Me.cHdn.Text = "1892 Nascosto"
        Me.cHdn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cHdn.Width = 150
        '
        'cLvl
        '
        Me.cLvl.Text = "0280 Priorità"
        Me.cLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cLvl.Width = 150
        '
        'ToolStrip5
        '
        Me.ToolStrip5.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl6, Me.btnDelS2, Me.ToolStripSeparator7, Me.btnEditS2, Me.btnNewS2})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(851, 25)
        Me.ToolStrip5.TabIndex = 3
        Me.ToolStrip5.Text = "ToolStrip1"
        '
        'lbl6
        '
        Me.lbl6.BackColor = System.Drawing.Color.Transparent
        Me.lbl6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lbl6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl6.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(64, 22)
        Me.lbl6.Text = "1851 Stile"
        Me.lbl6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnDelS2
        '
        Me.btnDelS2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnDelS2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelS2.Image = CType(resources.GetObject("btnDelS2.Image"), System.Drawing.Image)
        Me.btnDelS2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelS2.Name = "btnDelS2"
        Me.btnDelS2.Size = New System.Drawing.Size(23, 22)
        Me.btnDelS2.Text = "0026 Elimina"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'btnEditS2
        '
        Me.btnEditS2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEditS2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditS2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRenS2, Me.btnImgS2, Me.btnHdnS2, Me.btnPriorityS2})
        Me.btnEditS2.Image = CType(resources.GetObject("btnEditS2.Image"), System.Drawing.Image)
        Me.btnEditS2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditS2.Name = "btnEditS2"
        Me.btnEditS2.Size = New System.Drawing.Size(29, 22)
        Me.btnEditS2.Text = "0024 modifica"
        '
        'btnRenS2
        '
        Me.btnRenS2.Name = "btnRenS2"
        Me.btnRenS2.Size = New System.Drawing.Size(155, 22)
        Me.btnRenS2.Text = "0069 Rinomina"
        '
        'btnImgS2
        '
        Me.btnImgS2.Name = "btnImgS2"
        Me.btnImgS2.Size = New System.Drawing.Size(155, 22)
        Me.btnImgS2.Text = "0950 immagine"
        '
        'btnHdnS2
        '
        Me.btnHdnS2.CheckOnClick = True
        Me.btnHdnS2.Name = "btnHdnS2"
        Me.btnHdnS2.Size = New System.Drawing.Size(155, 22)
        Me.btnHdnS2.Text = "1892 Nascosto"
        '
        'btnPriorityS2
        '
        Me.btnPriorityS2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPriority1S2, Me.btnPriority2S2, Me.btnPriority0S2})
        Me.btnPriorityS2.Name = "btnPriorityS2"
        Me.btnPriorityS2.Size = New System.Drawing.Size(155, 22)
        Me.btnPriorityS2.Text = "0280 Priorità"
        '
        'btnPriority1S2
        '
        Me.btnPriority1S2.Name = "btnPriority1S2"
        Me.btnPriority1S2.Size = New System.Drawing.Size(158, 22)
        Me.btnPriority1S2.Text = "0382 Allarme"
        '
        'btnPriority2S2
        '
        Me.btnPriority2S2.Name = "btnPriority2S2"
        Me.btnPriority2S2.Size = New System.Drawing.Size(158, 22)
        Me.btnPriority2S2.Text = "2356 Attenzione"
        '
        'btnPriority0S2
        '
        Me.btnPriority0S2.Name = "btnPriority0S2"
        Me.btnPriority0S2.Size = New System.Drawing.Size(158, 22)
        Me.btnPriority0S2.Text = "0571 Default"
        '
        'btnNewS2
        '
        Me.btnNewS2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnNewS2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewS2.Image = CType(resources.GetObject("btnNewS2.Image"), System.Drawing.Image)
        Me.btnNewS2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewS2.Name = "btnNewS2"
        Me.btnNewS2.Size = New System.Drawing.Size(23, 22)
        Me.btnNewS2.Text = "0023 Nuovo"
        Me.btnNewS2.ToolTipText = "0023 Nuovo"
        '
        'txtIMG2
        '
        Me.txtIMG2.BackColor = System.Drawing.SystemColors.Window
        Me.txtIMG2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIMG2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIMG2.Location = New System.Drawing.Point(752, 33)
        Me.txtIMG2.Name = "txtIMG2"
        Me.txtIMG2.Size = New System.Drawing.Size(62, 23)
        Me.txtIMG2.TabIndex = 228
        Me.txtIMG2.Tag = "img2"
        Me.txtIMG2.Text = "img2"
        Me.txtIMG2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtIMG2.Visible = False
        '
        'tmr
        '
        Me.tmr.Interval = 300
        '
        'fMyWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1325, 662)
        Me.Controls.Add(Me.txtIMG2)
        Me.Controls.Add(Me.tbs)
        Me.Controls.Add(Me.lblGOTO)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "fMyWeb"
        Me.Text = "1855 Progetto MyWeb"
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.cmnuS.ResumeLayout(False)
        Me.cmnu.ResumeLayout(False)
        Me.tbs.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.sp1.Panel1.ResumeLayout(False)
        Me.sp1.Panel2.ResumeLayout(False)
        CType(Me.sp1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp1.ResumeLayout(False)
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.SB1.ResumeLayout(False)
        Me.SB1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.sp2.Panel1.ResumeLayout(False)
        Me.sp2.Panel2.ResumeLayout(False)
        CType(Me.sp2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp2.ResumeLayout(False)
        Me.sp3.Panel1.ResumeLayout(False)
        Me.sp3.Panel2.ResumeLayout(False)
        CType(Me.sp3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp3.ResumeLayout(False)
        Me.pnl2.ResumeLayout(False)
        Me.pnl2.PerformLayout()
        Me.tlb2.ResumeLayout(False)
        Me.tlb2.PerformLayout()
        Me.cmnu2.ResumeLayout(False)
        Me.pnl3.ResumeLayout(False)
        Me.pnl3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pWB.ResumeLayout(False)
        Me.pWB.PerformLayout()
        Me.tlb4.ResumeLayout(False)
        Me.tlb4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.spSTY.Panel1.ResumeLayout(False)
        Me.spSTY.Panel2.ResumeLayout(False)
        CType(Me.spSTY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spSTY.ResumeLayout(False)
        Me.pTRW2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.pGrd2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
