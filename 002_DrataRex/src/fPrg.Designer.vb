Partial Class fPrg
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fPrg))
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnAdvPlus = New System.Windows.Forms.ToolStripButton()
        Me.btnAdvMinus = New System.Windows.Forms.ToolStripButton()
        Me.sepAdv = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnStart = New System.Windows.Forms.ToolStripButton()
        Me.btnStop = New System.Windows.Forms.ToolStripButton()
        Me.sep = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMem = New System.Windows.Forms.ToolStripButton()
        Me.btnMemStop = New System.Windows.Forms.ToolStripButton()
        Me.btnDownload = New System.Windows.Forms.ToolStripButton()
        Me.btnDownloadStop = New System.Windows.Forms.ToolStripButton()
        Me.btnUpload = New System.Windows.Forms.ToolStripButton()
        Me.btnUploadStop = New System.Windows.Forms.ToolStripButton()
        Me.sepT = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTest = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.spPRG = New System.Windows.Forms.SplitContainer()
        Me.sp1 = New System.Windows.Forms.SplitContainer()
        Me.sp2 = New System.Windows.Forms.SplitContainer()
        Me.txtAUX = New System.Windows.Forms.TextBox()
        Me.pGrd = New System.Windows.Forms.Panel()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.tlbLSW = New System.Windows.Forms.ToolStrip()
        Me.unchk = New System.Windows.Forms.ToolStripButton()
        Me.chk = New System.Windows.Forms.ToolStripButton()
        Me.lbl = New System.Windows.Forms.ToolStripLabel()
        Me.cmnuTRW2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuTrw2New = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTrw2Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNewSep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuTrw2Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTrw2Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTrw2Reset = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTrw2Sep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuTrw2Rec = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTrw2Send = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuGRD = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuGrdEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuGrdSep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuGrdRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuGrdSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTxtExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTxtImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepMyWeb = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMyWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloudReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuComm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopSep = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMemStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMemSep = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendNoCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecSep = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepUpdateFW = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUpdateFW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopUpdateFW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdvPlus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdvMinus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewPrg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdvOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewCdir = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewCdir1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewCdir2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewCdir3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewCdir4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewOnlyProgrammedItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbsMain = New System.Windows.Forms.TabControl()
        Me.tabPRG = New System.Windows.Forms.TabPage()
        Me.tabCDIR = New System.Windows.Forms.TabPage()
        Me.spRadio = New System.Windows.Forms.SplitContainer()
        Me.spCDIR = New System.Windows.Forms.SplitContainer()
        Me.spcLeft = New System.Windows.Forms.SplitContainer()
        Me.lsw1 = New System.Windows.Forms.ListView()
        Me.Nome = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Stato = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmnuLsw1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.tlb1 = New System.Windows.Forms.ToolStrip()
        Me.btnObj1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnObj1_Uncheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClose1 = New System.Windows.Forms.ToolStripButton()
        Me.btnView1 = New System.Windows.Forms.ToolStripButton()
        Me.lsw2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmnuLsw2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tlb2 = New System.Windows.Forms.ToolStrip()
        Me.btnObj2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnObj2_Uncheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClose2 = New System.Windows.Forms.ToolStripButton()
        Me.btnView2 = New System.Windows.Forms.ToolStripButton()
        Me.spcRight = New System.Windows.Forms.SplitContainer()
        Me.lsw3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmnuLsw3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tlb3 = New System.Windows.Forms.ToolStrip()
        Me.btnObj3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnObj3_Uncheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClose3 = New System.Windows.Forms.ToolStripButton()
        Me.btnView3 = New System.Windows.Forms.ToolStripButton()
        Me.lsw4 = New System.Windows.Forms.ListView()
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmnuLsw4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tlb4 = New System.Windows.Forms.ToolStrip()
        Me.btnObj4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnObj4_Uncheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClose4 = New System.Windows.Forms.ToolStripButton()
        Me.btnView4 = New System.Windows.Forms.ToolStripButton()
        Me.flp = New System.Windows.Forms.FlowLayoutPanel()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.btnCloseFD = New System.Windows.Forms.ToolStripButton()
        Me.spLog = New System.Windows.Forms.SplitContainer()
        Me.tbsLOG = New System.Windows.Forms.TabControl()
        Me.tabLOG = New System.Windows.Forms.TabPage()
        Me.pRTB = New System.Windows.Forms.Panel()
        Me.RTB = New System.Windows.Forms.RichTextBox()
        Me.tlbLOG = New System.Windows.Forms.ToolStrip()
        Me.btnMonitorClose = New System.Windows.Forms.ToolStripButton()
        Me.btnMonitorClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.iml16 = New System.Windows.Forms.ImageList(Me.components)
        Me.CD = New System.Windows.Forms.ColorDialog()
        Me.cmnuTRW1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuTrw1Rec = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTrw1Send = New System.Windows.Forms.ToolStripMenuItem()
        Me.BGW = New System.ComponentModel.BackgroundWorker()
        Me.tmrSaveData = New System.Windows.Forms.Timer(Me.components)
        Me.BGWConnect = New System.ComponentModel.BackgroundWorker()
        Me.tlb.SuspendLayout()
        CType(Me.spPRG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spPRG.Panel1.SuspendLayout()
        Me.spPRG.Panel2.SuspendLayout()
        Me.spPRG.SuspendLayout()
        CType(Me.sp1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp1.SuspendLayout()
        CType(Me.sp2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp2.Panel1.SuspendLayout()
        Me.sp2.Panel2.SuspendLayout()
        Me.sp2.SuspendLayout()
        Me.tlbLSW.SuspendLayout()
        Me.cmnuTRW2.SuspendLayout()
        Me.cmnuGRD.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.tbsMain.SuspendLayout()
        Me.tabPRG.SuspendLayout()
        Me.tabCDIR.SuspendLayout()
        CType(Me.spRadio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spRadio.Panel1.SuspendLayout()
        Me.spRadio.Panel2.SuspendLayout()
        Me.spRadio.SuspendLayout()
        CType(Me.spCDIR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spCDIR.Panel1.SuspendLayout()
        Me.spCDIR.Panel2.SuspendLayout()
        Me.spCDIR.SuspendLayout()
        CType(Me.spcLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcLeft.Panel1.SuspendLayout()
        Me.spcLeft.Panel2.SuspendLayout()
        Me.spcLeft.SuspendLayout()
        Me.tlb1.SuspendLayout()
        Me.tlb2.SuspendLayout()
        CType(Me.spcRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcRight.Panel1.SuspendLayout()
        Me.spcRight.Panel2.SuspendLayout()
        Me.spcRight.SuspendLayout()
        Me.tlb3.SuspendLayout()
        Me.tlb4.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        CType(Me.spLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spLog.Panel1.SuspendLayout()
        Me.spLog.Panel2.SuspendLayout()
        Me.spLog.SuspendLayout()
        Me.tbsLOG.SuspendLayout()
        Me.tabLOG.SuspendLayout()
        Me.pRTB.SuspendLayout()
        Me.tlbLOG.SuspendLayout()
        Me.cmnuTRW1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlb
        '
        Me.tlb.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAdvPlus, Me.btnAdvMinus, Me.sepAdv, Me.btnPrint, Me.btnSave, Me.ToolStripSeparator2, Me.btnStart, Me.btnStop, Me.sep, Me.btnMem, Me.btnMemStop, Me.btnDownload, Me.btnDownloadStop, Me.btnUpload, Me.btnUploadStop, Me.sepT, Me.btnTest})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(1424, 39)
        Me.tlb.TabIndex = 6
        Me.tlb.Text = "ToolStrip1"
        '
        'btnAdvPlus
        '
        Me.btnAdvPlus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAdvPlus.Image = CType(resources.GetObject("btnAdvPlus.Image"), System.Drawing.Image)
        Me.btnAdvPlus.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAdvPlus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdvPlus.Name = "btnAdvPlus"
        Me.btnAdvPlus.Size = New System.Drawing.Size(36, 36)
        Me.btnAdvPlus.Text = "1989 Mostra"
        '
        'btnAdvMinus
        '
        Me.btnAdvMinus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAdvMinus.Image = CType(resources.GetObject("btnAdvMinus.Image"), System.Drawing.Image)
        Me.btnAdvMinus.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAdvMinus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdvMinus.Name = "btnAdvMinus"
        Me.btnAdvMinus.Size = New System.Drawing.Size(36, 36)
        Me.btnAdvMinus.Text = "1990 Nascondi"
        Me.btnAdvMinus.Visible = False
        '
        'sepAdv
        '
        Me.sepAdv.Name = "sepAdv"
        Me.sepAdv.Size = New System.Drawing.Size(6, 39)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(36, 36)
        Me.btnPrint.ToolTipText = "1750 pdf"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 36)
        Me.btnSave.Text = "0119 Salva"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btnStart
        '
        Me.btnStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStart.Image = CType(resources.GetObject("btnStart.Image"), System.Drawing.Image)
        Me.btnStart.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(36, 36)
        Me.btnStart.Text = "0507 Avvia connessione"
        '
        'btnStop
        '
        Me.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStop.Enabled = False
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(36, 36)
        Me.btnStop.Text = "0509 Interrompi connessione"
        '
        'sep
        '
        Me.sep.Name = "sep"
        Me.sep.Size = New System.Drawing.Size(6, 39)
        '
        'btnMem
        '
        Me.btnMem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMem.Image = CType(resources.GetObject("btnMem.Image"), System.Drawing.Image)
        Me.btnMem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnMem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMem.Name = "btnMem"
        Me.btnMem.Size = New System.Drawing.Size(36, 36)
        Me.btnMem.Text = "0515 Scarica memoria eventi"
        '
        'btnMemStop
        '
        Me.btnMemStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMemStop.Image = CType(resources.GetObject("btnMemStop.Image"), System.Drawing.Image)
        Me.btnMemStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnMemStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMemStop.Name = "btnMemStop"
        Me.btnMemStop.Size = New System.Drawing.Size(36, 36)
        Me.btnMemStop.ToolTipText = "0428 Interrompi operazione"
        '
        'btnDownload
        '
        Me.btnDownload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDownload.Image = CType(resources.GetObject("btnDownload.Image"), System.Drawing.Image)
        Me.btnDownload.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(36, 36)
        Me.btnDownload.Text = "0514 Scarica la programmazione"
        '
        'btnDownloadStop
        '
        Me.btnDownloadStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDownloadStop.Image = CType(resources.GetObject("btnDownloadStop.Image"), System.Drawing.Image)
        Me.btnDownloadStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDownloadStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDownloadStop.Name = "btnDownloadStop"
        Me.btnDownloadStop.Size = New System.Drawing.Size(36, 36)
        Me.btnDownloadStop.ToolTipText = "0428 Interrompi operazione"
        '
        'btnUpload
        '
        Me.btnUpload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpload.Image = CType(resources.GetObject("btnUpload.Image"), System.Drawing.Image)
        Me.btnUpload.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUpload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(36, 36)
        Me.btnUpload.Text = "0513 Invia prog"
        '
        'btnUploadStop
        '
        Me.btnUploadStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUploadStop.Image = CType(resources.GetObject("btnUploadStop.Image"), System.Drawing.Image)
        Me.btnUploadStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUploadStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUploadStop.Name = "btnUploadStop"
        Me.btnUploadStop.Size = New System.Drawing.Size(36, 36)
        Me.btnUploadStop.ToolTipText = "0428 Interrompi operazione"
        '
        'sepT
        '
        Me.sepT.Name = "sepT"
        Me.sepT.Size = New System.Drawing.Size(6, 39)
        '
        'btnTest
        '
        Me.btnTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTest.Image = CType(resources.GetObject("btnTest.Image"), System.Drawing.Image)
        Me.btnTest.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(36, 36)
        Me.btnTest.ToolTipText = "1974 Comandi di test"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(58, 21)
        Me.ToolStripButton1.Text = "Salva"
        '
        'spPRG
        '
        Me.spPRG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spPRG.Location = New System.Drawing.Point(3, 28)
        Me.spPRG.Name = "spPRG"
        '
        'spPRG.Panel1
        '
        Me.spPRG.Panel1.Controls.Add(Me.sp1)
        '
        'spPRG.Panel2
        '
        Me.spPRG.Panel2.Controls.Add(Me.sp2)
        Me.spPRG.Size = New System.Drawing.Size(1138, 638)
        Me.spPRG.SplitterDistance = 472
        Me.spPRG.TabIndex = 7
        '
        'sp1
        '
        Me.sp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp1.Location = New System.Drawing.Point(0, 0)
        Me.sp1.Name = "sp1"
        Me.sp1.Size = New System.Drawing.Size(472, 638)
        Me.sp1.SplitterDistance = 173
        Me.sp1.TabIndex = 0
        '
        'sp2
        '
        Me.sp2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp2.Location = New System.Drawing.Point(0, 0)
        Me.sp2.Name = "sp2"
        Me.sp2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sp2.Panel1
        '
        Me.sp2.Panel1.Controls.Add(Me.txtAUX)
        Me.sp2.Panel1.Controls.Add(Me.pGrd)
        '
        'sp2.Panel2
        '
        Me.sp2.Panel2.Controls.Add(Me.lsw)
        Me.sp2.Panel2.Controls.Add(Me.tlbLSW)
        Me.sp2.Size = New System.Drawing.Size(662, 638)
        Me.sp2.SplitterDistance = 353
        Me.sp2.TabIndex = 0
        '
        'txtAUX
        '
        Me.txtAUX.Location = New System.Drawing.Point(15, 238)
        Me.txtAUX.Name = "txtAUX"
        Me.txtAUX.Size = New System.Drawing.Size(142, 22)
        Me.txtAUX.TabIndex = 1
        Me.txtAUX.Visible = False
        '
        'pGrd
        '
        Me.pGrd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pGrd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pGrd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pGrd.Location = New System.Drawing.Point(0, 0)
        Me.pGrd.Name = "pGrd"
        Me.pGrd.Size = New System.Drawing.Size(662, 353)
        Me.pGrd.TabIndex = 2
        '
        'lsw
        '
        Me.lsw.CheckBoxes = True
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(72, 75)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(193, 108)
        Me.lsw.TabIndex = 0
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.List
        '
        'tlbLSW
        '
        Me.tlbLSW.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbLSW.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.unchk, Me.chk, Me.lbl})
        Me.tlbLSW.Location = New System.Drawing.Point(0, 0)
        Me.tlbLSW.Name = "tlbLSW"
        Me.tlbLSW.Size = New System.Drawing.Size(662, 25)
        Me.tlbLSW.TabIndex = 1
        Me.tlbLSW.Text = "ToolStrip1"
        '
        'unchk
        '
        Me.unchk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.unchk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.unchk.Image = CType(resources.GetObject("unchk.Image"), System.Drawing.Image)
        Me.unchk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.unchk.Name = "unchk"
        Me.unchk.Size = New System.Drawing.Size(23, 22)
        Me.unchk.Text = "1748 Deseleziona tutti"
        '
        'chk
        '
        Me.chk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.chk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.chk.Image = CType(resources.GetObject("chk.Image"), System.Drawing.Image)
        Me.chk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.chk.Name = "chk"
        Me.chk.Size = New System.Drawing.Size(23, 22)
        Me.chk.Text = "1747 Seleziona tutti"
        '
        'lbl
        '
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(148, 22)
        Me.lbl.Text = "1454 Associazioni funzione"
        '
        'cmnuTRW2
        '
        Me.cmnuTRW2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuTRW2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuTrw2New, Me.cmnuTrw2Del, Me.cmnuNewSep, Me.cmnuTrw2Copy, Me.cmnuTrw2Paste, Me.cmnuTrw2Reset, Me.cmnuTrw2Sep, Me.cmnuTrw2Rec, Me.cmnuTrw2Send})
        Me.cmnuTRW2.Name = "cmnuEdit"
        Me.cmnuTRW2.Size = New System.Drawing.Size(299, 170)
        '
        'cmnuTrw2New
        '
        Me.cmnuTrw2New.Name = "cmnuTrw2New"
        Me.cmnuTrw2New.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw2New.Text = "0023 Nuovo"
        '
        'cmnuTrw2Del
        '
        Me.cmnuTrw2Del.Name = "cmnuTrw2Del"
        Me.cmnuTrw2Del.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw2Del.Text = "0026 Elimina"
        '
        'cmnuNewSep
        '
        Me.cmnuNewSep.Name = "cmnuNewSep"
        Me.cmnuNewSep.Size = New System.Drawing.Size(295, 6)
        '
        'cmnuTrw2Copy
        '
        Me.cmnuTrw2Copy.Enabled = False
        Me.cmnuTrw2Copy.Name = "cmnuTrw2Copy"
        Me.cmnuTrw2Copy.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw2Copy.Text = "0025 Copia"
        '
        'cmnuTrw2Paste
        '
        Me.cmnuTrw2Paste.Enabled = False
        Me.cmnuTrw2Paste.Name = "cmnuTrw2Paste"
        Me.cmnuTrw2Paste.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw2Paste.Text = "0124 Incolla"
        '
        'cmnuTrw2Reset
        '
        Me.cmnuTrw2Reset.Name = "cmnuTrw2Reset"
        Me.cmnuTrw2Reset.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw2Reset.Text = "2050 Reset a default"
        '
        'cmnuTrw2Sep
        '
        Me.cmnuTrw2Sep.Name = "cmnuTrw2Sep"
        Me.cmnuTrw2Sep.Size = New System.Drawing.Size(295, 6)
        '
        'cmnuTrw2Rec
        '
        Me.cmnuTrw2Rec.Name = "cmnuTrw2Rec"
        Me.cmnuTrw2Rec.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw2Rec.Text = "1237 Ricevi blocco programmazione"
        '
        'cmnuTrw2Send
        '
        Me.cmnuTrw2Send.Name = "cmnuTrw2Send"
        Me.cmnuTrw2Send.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw2Send.Text = "1236 Invia blocco programmazione"
        '
        'mnuEdit
        '
        Me.mnuEdit.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuEdit.MergeIndex = 1
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(110, 20)
        Me.mnuEdit.Text = "0024 Modifica"
        '
        'cmnuGRD
        '
        Me.cmnuGRD.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuGRD.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuGrdEdit, Me.cmnuGrdSep, Me.cmnuGrdRec, Me.cmnuGrdSend})
        Me.cmnuGRD.Name = "cmnuEdit"
        Me.cmnuGRD.Size = New System.Drawing.Size(299, 76)
        '
        'cmnuGrdEdit
        '
        Me.cmnuGrdEdit.Name = "cmnuGrdEdit"
        Me.cmnuGrdEdit.Size = New System.Drawing.Size(298, 22)
        Me.cmnuGrdEdit.Text = "1204 Apri"
        '
        'cmnuGrdSep
        '
        Me.cmnuGrdSep.Name = "cmnuGrdSep"
        Me.cmnuGrdSep.Size = New System.Drawing.Size(295, 6)
        '
        'cmnuGrdRec
        '
        Me.cmnuGrdRec.Name = "cmnuGrdRec"
        Me.cmnuGrdRec.Size = New System.Drawing.Size(298, 22)
        Me.cmnuGrdRec.Text = "1237 Ricevi blocco programmazione"
        '
        'cmnuGrdSend
        '
        Me.cmnuGrdSend.Name = "cmnuGrdSend"
        Me.cmnuGrdSend.Size = New System.Drawing.Size(298, 22)
        Me.cmnuGrdSend.Text = "1236 Invia blocco programmazione"
        '
        'lblPath
        '
        Me.lblPath.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPath.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(3, 3)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(1138, 25)
        Me.lblPath.TabIndex = 1
        Me.lblPath.Tag = "hdr"
        Me.lblPath.Text = "Label1"
        Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnu
        '
        Me.mnu.AllowMerge = False
        Me.mnu.BackColor = System.Drawing.SystemColors.Control
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuComm, Me.mnuView})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnu.Size = New System.Drawing.Size(1424, 24)
        Me.mnu.TabIndex = 22
        Me.mnu.Text = "mnuAnag"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuPrint, Me.ToolStripSeparator1, Me.mnuTxtExport, Me.mnuTxtImport, Me.mnuSepMyWeb, Me.mnuMyWeb, Me.mnuCloudReg})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(78, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuSave
        '
        Me.mnuSave.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuSave.MergeIndex = 2
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(284, 22)
        Me.mnuSave.Text = "0119 Salva"
        '
        'mnuPrint
        '
        Me.mnuPrint.Image = CType(resources.GetObject("mnuPrint.Image"), System.Drawing.Image)
        Me.mnuPrint.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuPrint.MergeIndex = 4
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(284, 22)
        Me.mnuPrint.Text = "1750 Salva in pdf"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(281, 6)
        Me.ToolStripSeparator1.Visible = False
        '
        'mnuTxtExport
        '
        Me.mnuTxtExport.Name = "mnuTxtExport"
        Me.mnuTxtExport.Size = New System.Drawing.Size(284, 22)
        Me.mnuTxtExport.Text = "1977 Esporta Testi"
        '
        'mnuTxtImport
        '
        Me.mnuTxtImport.Name = "mnuTxtImport"
        Me.mnuTxtImport.Size = New System.Drawing.Size(284, 22)
        Me.mnuTxtImport.Text = "1976 Importa testi"
        '
        'mnuSepMyWeb
        '
        Me.mnuSepMyWeb.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuSepMyWeb.MergeIndex = 5
        Me.mnuSepMyWeb.Name = "mnuSepMyWeb"
        Me.mnuSepMyWeb.Size = New System.Drawing.Size(281, 6)
        '
        'mnuMyWeb
        '
        Me.mnuMyWeb.Image = CType(resources.GetObject("mnuMyWeb.Image"), System.Drawing.Image)
        Me.mnuMyWeb.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuMyWeb.MergeIndex = 6
        Me.mnuMyWeb.Name = "mnuMyWeb"
        Me.mnuMyWeb.Size = New System.Drawing.Size(284, 22)
        Me.mnuMyWeb.Text = "1857 Crea nuovo profilo myweb"
        '
        'mnuCloudReg
        '
        Me.mnuCloudReg.Image = CType(resources.GetObject("mnuCloudReg.Image"), System.Drawing.Image)
        Me.mnuCloudReg.Name = "mnuCloudReg"
        Me.mnuCloudReg.Size = New System.Drawing.Size(284, 22)
        Me.mnuCloudReg.Text = "2483 Registra centrale su Cloud"
        '
        'mnuComm
        '
        Me.mnuComm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStart, Me.mnuStop, Me.mnuStopSep, Me.mnuMem, Me.mnuMemStop, Me.mnuMemSep, Me.mnuSend, Me.mnuSendNoCode, Me.mnuSendStop, Me.mnuRec, Me.mnuRecStop, Me.mnuRecSep, Me.mnuTest, Me.mnuSepUpdateFW, Me.mnuUpdateFW, Me.mnuStopUpdateFW})
        Me.mnuComm.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuComm.MergeIndex = 2
        Me.mnuComm.Name = "mnuComm"
        Me.mnuComm.Size = New System.Drawing.Size(153, 20)
        Me.mnuComm.Text = "2390 Comunicazione"
        '
        'mnuStart
        '
        Me.mnuStart.Name = "mnuStart"
        Me.mnuStart.Size = New System.Drawing.Size(330, 22)
        Me.mnuStart.Text = "0507 Avvia connessione"
        '
        'mnuStop
        '
        Me.mnuStop.Name = "mnuStop"
        Me.mnuStop.Size = New System.Drawing.Size(330, 22)
        Me.mnuStop.Text = "0509 interrompi connessione"
        '
        'mnuStopSep
        '
        Me.mnuStopSep.Name = "mnuStopSep"
        Me.mnuStopSep.Size = New System.Drawing.Size(327, 6)
        '
        'mnuMem
        '
        Me.mnuMem.Name = "mnuMem"
        Me.mnuMem.Size = New System.Drawing.Size(330, 22)
        Me.mnuMem.Text = "0515 Scarica la memoria eventi"
        '
        'mnuMemStop
        '
        Me.mnuMemStop.Name = "mnuMemStop"
        Me.mnuMemStop.Size = New System.Drawing.Size(330, 22)
        Me.mnuMemStop.Text = "0788 Stop memoria"
        '
        'mnuMemSep
        '
        Me.mnuMemSep.Name = "mnuMemSep"
        Me.mnuMemSep.Size = New System.Drawing.Size(327, 6)
        '
        'mnuSend
        '
        Me.mnuSend.Name = "mnuSend"
        Me.mnuSend.Size = New System.Drawing.Size(330, 22)
        Me.mnuSend.Text = "0512 Invia programmazione"
        '
        'mnuSendNoCode
        '
        Me.mnuSendNoCode.Name = "mnuSendNoCode"
        Me.mnuSendNoCode.Size = New System.Drawing.Size(330, 22)
        Me.mnuSendNoCode.Text = "0513 Invia programmazione (no codici)"
        '
        'mnuSendStop
        '
        Me.mnuSendStop.Name = "mnuSendStop"
        Me.mnuSendStop.Size = New System.Drawing.Size(330, 22)
        Me.mnuSendStop.Text = "0784 Interrompi invio programmazione"
        '
        'mnuRec
        '
        Me.mnuRec.Name = "mnuRec"
        Me.mnuRec.Size = New System.Drawing.Size(330, 22)
        Me.mnuRec.Text = "0514 Ricevi programmazione"
        '
        'mnuRecStop
        '
        Me.mnuRecStop.Name = "mnuRecStop"
        Me.mnuRecStop.Size = New System.Drawing.Size(330, 22)
        Me.mnuRecStop.Text = "0786 Interrompi ricezione prg"
        '
        'mnuRecSep
        '
        Me.mnuRecSep.Name = "mnuRecSep"
        Me.mnuRecSep.Size = New System.Drawing.Size(327, 6)
        '
        'mnuTest
        '
        Me.mnuTest.Name = "mnuTest"
        Me.mnuTest.Size = New System.Drawing.Size(330, 22)
        Me.mnuTest.Text = "1974 Comandi di test"
        '
        'mnuSepUpdateFW
        '
        Me.mnuSepUpdateFW.Name = "mnuSepUpdateFW"
        Me.mnuSepUpdateFW.Size = New System.Drawing.Size(327, 6)
        '
        'mnuUpdateFW
        '
        Me.mnuUpdateFW.Name = "mnuUpdateFW"
        Me.mnuUpdateFW.Size = New System.Drawing.Size(330, 22)
        Me.mnuUpdateFW.Text = "2382 Aggiorna Firmware"
        '
        'mnuStopUpdateFW
        '
        Me.mnuStopUpdateFW.Name = "mnuStopUpdateFW"
        Me.mnuStopUpdateFW.Size = New System.Drawing.Size(330, 22)
        Me.mnuStopUpdateFW.Text = "2400 Interrompi aggiornamento fw"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdvPlus, Me.mnuAdvMinus, Me.ToolStripSeparator3, Me.mnuViewPrg, Me.mnuViewCdir, Me.ToolStripSeparator6, Me.mnuLog})
        Me.mnuView.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuView.MergeIndex = 3
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(119, 20)
        Me.mnuView.Text = "0030 Visualizza"
        '
        'mnuAdvPlus
        '
        Me.mnuAdvPlus.Name = "mnuAdvPlus"
        Me.mnuAdvPlus.Size = New System.Drawing.Size(414, 22)
        Me.mnuAdvPlus.Text = "1989 Mostra parametri programmazione avanzata"
        '
        'mnuAdvMinus
        '
        Me.mnuAdvMinus.Name = "mnuAdvMinus"
        Me.mnuAdvMinus.Size = New System.Drawing.Size(414, 22)
        Me.mnuAdvMinus.Text = "1990 Nascondi parametri programmazione avanzata"
        Me.mnuAdvMinus.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(411, 6)
        '
        'mnuViewPrg
        '
        Me.mnuViewPrg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdvOpen})
        Me.mnuViewPrg.Name = "mnuViewPrg"
        Me.mnuViewPrg.Size = New System.Drawing.Size(414, 22)
        Me.mnuViewPrg.Text = "0071 Albero di programmazione"
        '
        'mnuAdvOpen
        '
        Me.mnuAdvOpen.CheckOnClick = True
        Me.mnuAdvOpen.Name = "mnuAdvOpen"
        Me.mnuAdvOpen.Size = New System.Drawing.Size(342, 22)
        Me.mnuAdvOpen.Text = "2094 Apri con programmazione avanzata"
        '
        'mnuViewCdir
        '
        Me.mnuViewCdir.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewCdir1, Me.mnuViewCdir2, Me.mnuViewCdir3, Me.mnuViewCdir4, Me.mnuViewFD, Me.ToolStripSeparator8, Me.mnuViewOnlyProgrammedItems})
        Me.mnuViewCdir.Name = "mnuViewCdir"
        Me.mnuViewCdir.Size = New System.Drawing.Size(414, 22)
        Me.mnuViewCdir.Text = "0072 Pannello interattivo"
        '
        'mnuViewCdir1
        '
        Me.mnuViewCdir1.Checked = True
        Me.mnuViewCdir1.CheckOnClick = True
        Me.mnuViewCdir1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewCdir1.Name = "mnuViewCdir1"
        Me.mnuViewCdir1.Size = New System.Drawing.Size(351, 22)
        Me.mnuViewCdir1.Text = "1777 Pannello 1"
        '
        'mnuViewCdir2
        '
        Me.mnuViewCdir2.Checked = True
        Me.mnuViewCdir2.CheckOnClick = True
        Me.mnuViewCdir2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewCdir2.Name = "mnuViewCdir2"
        Me.mnuViewCdir2.Size = New System.Drawing.Size(351, 22)
        Me.mnuViewCdir2.Text = "1777 Pannello 2"
        '
        'mnuViewCdir3
        '
        Me.mnuViewCdir3.CheckOnClick = True
        Me.mnuViewCdir3.Name = "mnuViewCdir3"
        Me.mnuViewCdir3.Size = New System.Drawing.Size(351, 22)
        Me.mnuViewCdir3.Text = "1777 Pannello 3"
        '
        'mnuViewCdir4
        '
        Me.mnuViewCdir4.CheckOnClick = True
        Me.mnuViewCdir4.Name = "mnuViewCdir4"
        Me.mnuViewCdir4.Size = New System.Drawing.Size(351, 22)
        Me.mnuViewCdir4.Text = "1777 Pannello 4"
        '
        'mnuViewFD
        '
        Me.mnuViewFD.CheckOnClick = True
        Me.mnuViewFD.Name = "mnuViewFD"
        Me.mnuViewFD.Size = New System.Drawing.Size(351, 22)
        Me.mnuViewFD.Text = "2071 Visualizza dispositivi di campo"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(348, 6)
        '
        'mnuViewOnlyProgrammedItems
        '
        Me.mnuViewOnlyProgrammedItems.CheckOnClick = True
        Me.mnuViewOnlyProgrammedItems.Name = "mnuViewOnlyProgrammedItems"
        Me.mnuViewOnlyProgrammedItems.Size = New System.Drawing.Size(351, 22)
        Me.mnuViewOnlyProgrammedItems.Text = "2093 Visualizza solo elementi programmati"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(411, 6)
        '
        'mnuLog
        '
        Me.mnuLog.Checked = True
        Me.mnuLog.CheckOnClick = True
        Me.mnuLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuLog.Name = "mnuLog"
        Me.mnuLog.Size = New System.Drawing.Size(414, 22)
        Me.mnuLog.Text = "1778 Log di comunicazione"
        '
        'tbsMain
        '
        Me.tbsMain.Controls.Add(Me.tabPRG)
        Me.tbsMain.Controls.Add(Me.tabCDIR)
        Me.tbsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbsMain.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbsMain.Location = New System.Drawing.Point(0, 0)
        Me.tbsMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tbsMain.Name = "tbsMain"
        Me.tbsMain.Padding = New System.Drawing.Point(0, 0)
        Me.tbsMain.SelectedIndex = 0
        Me.tbsMain.Size = New System.Drawing.Size(1152, 696)
        Me.tbsMain.TabIndex = 1
        '
        'tabPRG
        '
        Me.tabPRG.Controls.Add(Me.spPRG)
        Me.tabPRG.Controls.Add(Me.lblPath)
        Me.tabPRG.Location = New System.Drawing.Point(4, 23)
        Me.tabPRG.Margin = New System.Windows.Forms.Padding(0)
        Me.tabPRG.Name = "tabPRG"
        Me.tabPRG.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPRG.Size = New System.Drawing.Size(1144, 669)
        Me.tabPRG.TabIndex = 0
        Me.tabPRG.Text = "0071 Albero di programmazione"
        Me.tabPRG.UseVisualStyleBackColor = True
        '
        'tabCDIR
        '
        Me.tabCDIR.Controls.Add(Me.spRadio)
        Me.tabCDIR.Location = New System.Drawing.Point(4, 23)
        Me.tabCDIR.Margin = New System.Windows.Forms.Padding(0)
        Me.tabCDIR.Name = "tabCDIR"
        Me.tabCDIR.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCDIR.Size = New System.Drawing.Size(1144, 669)
        Me.tabCDIR.TabIndex = 1
        Me.tabCDIR.Text = "0072 Pannello interattivo"
        Me.tabCDIR.UseVisualStyleBackColor = True
        '
        'spRadio
        '
        Me.spRadio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spRadio.Location = New System.Drawing.Point(3, 3)
        Me.spRadio.Name = "spRadio"
        Me.spRadio.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spRadio.Panel1
        '
        Me.spRadio.Panel1.Controls.Add(Me.spCDIR)
        '
        'spRadio.Panel2
        '
        Me.spRadio.Panel2.AutoScroll = True
        Me.spRadio.Panel2.Controls.Add(Me.flp)
        Me.spRadio.Panel2.Controls.Add(Me.ToolStrip5)
        Me.spRadio.Size = New System.Drawing.Size(1138, 663)
        Me.spRadio.SplitterDistance = 472
        Me.spRadio.TabIndex = 11
        '
        'spCDIR
        '
        Me.spCDIR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spCDIR.Location = New System.Drawing.Point(0, 0)
        Me.spCDIR.Name = "spCDIR"
        '
        'spCDIR.Panel1
        '
        Me.spCDIR.Panel1.Controls.Add(Me.spcLeft)
        '
        'spCDIR.Panel2
        '
        Me.spCDIR.Panel2.Controls.Add(Me.spcRight)
        Me.spCDIR.Size = New System.Drawing.Size(1138, 472)
        Me.spCDIR.SplitterDistance = 640
        Me.spCDIR.TabIndex = 10
        '
        'spcLeft
        '
        Me.spcLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcLeft.Location = New System.Drawing.Point(0, 0)
        Me.spcLeft.Name = "spcLeft"
        '
        'spcLeft.Panel1
        '
        Me.spcLeft.Panel1.Controls.Add(Me.lsw1)
        Me.spcLeft.Panel1.Controls.Add(Me.tlb1)
        '
        'spcLeft.Panel2
        '
        Me.spcLeft.Panel2.Controls.Add(Me.lsw2)
        Me.spcLeft.Panel2.Controls.Add(Me.tlb2)
        Me.spcLeft.Size = New System.Drawing.Size(640, 472)
        Me.spcLeft.SplitterDistance = 339
        Me.spcLeft.TabIndex = 7
        '
        'lsw1
        '
        Me.lsw1.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lsw1.AutoArrange = False
        Me.lsw1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Nome, Me.Stato})
        Me.lsw1.ContextMenuStrip = Me.cmnuLsw1
        Me.lsw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw1.FullRowSelect = True
        Me.lsw1.HideSelection = False
        Me.lsw1.LargeImageList = Me.iml
        Me.lsw1.Location = New System.Drawing.Point(0, 25)
        Me.lsw1.Name = "lsw1"
        Me.lsw1.Size = New System.Drawing.Size(339, 447)
        Me.lsw1.SmallImageList = Me.iml
        Me.lsw1.TabIndex = 5
        Me.lsw1.TileSize = New System.Drawing.Size(210, 32)
        Me.lsw1.UseCompatibleStateImageBehavior = False
        Me.lsw1.View = System.Windows.Forms.View.Tile
        '
        'Nome
        '
        Me.Nome.Text = "Nome"
        Me.Nome.Width = 146
        '
        'Stato
        '
        Me.Stato.Text = "Stato"
        Me.Stato.Width = 124
        '
        'cmnuLsw1
        '
        Me.cmnuLsw1.Name = "cmnuLsw1"
        Me.cmnuLsw1.Size = New System.Drawing.Size(61, 4)
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "ax16_point_blk.png")
        '
        'tlb1
        '
        Me.tlb1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj1, Me.btnClose1, Me.btnView1})
        Me.tlb1.Location = New System.Drawing.Point(0, 0)
        Me.tlb1.Name = "tlb1"
        Me.tlb1.Size = New System.Drawing.Size(339, 25)
        Me.tlb1.TabIndex = 6
        '
        'btnObj1
        '
        Me.btnObj1.AutoToolTip = False
        Me.btnObj1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj1_Uncheck, Me.ToolStripSeparator11})
        Me.btnObj1.Image = CType(resources.GetObject("btnObj1.Image"), System.Drawing.Image)
        Me.btnObj1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnObj1.Name = "btnObj1"
        Me.btnObj1.Size = New System.Drawing.Size(161, 22)
        Me.btnObj1.Tag = "DONOTDELETE"
        Me.btnObj1.Text = "1775 Seleziona elementi"
        Me.btnObj1.ToolTipText = "1775 Seleziona elementi"
        '
        'btnObj1_Uncheck
        '
        Me.btnObj1_Uncheck.Name = "btnObj1_Uncheck"
        Me.btnObj1_Uncheck.Size = New System.Drawing.Size(169, 22)
        Me.btnObj1_Uncheck.Text = "0663 Elimina tutto"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(166, 6)
        '
        'btnClose1
        '
        Me.btnClose1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose1.AutoToolTip = False
        Me.btnClose1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose1.Image = CType(resources.GetObject("btnClose1.Image"), System.Drawing.Image)
        Me.btnClose1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose1.Name = "btnClose1"
        Me.btnClose1.Size = New System.Drawing.Size(23, 22)
        Me.btnClose1.Tag = "DONOTDELETE"
        Me.btnClose1.ToolTipText = "0040 Chiudi"
        '
        'btnView1
        '
        Me.btnView1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnView1.AutoToolTip = False
        Me.btnView1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnView1.Image = CType(resources.GetObject("btnView1.Image"), System.Drawing.Image)
        Me.btnView1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnView1.Name = "btnView1"
        Me.btnView1.Size = New System.Drawing.Size(23, 22)
        Me.btnView1.Tag = "DONOTDELETE"
        '
        'lsw2
        '
        Me.lsw2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lsw2.ContextMenuStrip = Me.cmnuLsw2
        Me.lsw2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw2.HideSelection = False
        Me.lsw2.LargeImageList = Me.iml
        Me.lsw2.Location = New System.Drawing.Point(0, 25)
        Me.lsw2.Name = "lsw2"
        Me.lsw2.Size = New System.Drawing.Size(297, 447)
        Me.lsw2.SmallImageList = Me.iml
        Me.lsw2.TabIndex = 6
        Me.lsw2.TileSize = New System.Drawing.Size(210, 32)
        Me.lsw2.UseCompatibleStateImageBehavior = False
        Me.lsw2.View = System.Windows.Forms.View.Tile
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Nome"
        Me.ColumnHeader5.Width = 146
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Stato"
        Me.ColumnHeader6.Width = 124
        '
        'cmnuLsw2
        '
        Me.cmnuLsw2.Name = "cmnuLsw1"
        Me.cmnuLsw2.Size = New System.Drawing.Size(61, 4)
        '
        'tlb2
        '
        Me.tlb2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj2, Me.btnClose2, Me.btnView2})
        Me.tlb2.Location = New System.Drawing.Point(0, 0)
        Me.tlb2.Name = "tlb2"
        Me.tlb2.Size = New System.Drawing.Size(297, 25)
        Me.tlb2.TabIndex = 9
        Me.tlb2.Text = "ToolStrip4"
        '
        'btnObj2
        '
        Me.btnObj2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj2_Uncheck, Me.ToolStripSeparator12})
        Me.btnObj2.Image = CType(resources.GetObject("btnObj2.Image"), System.Drawing.Image)
        Me.btnObj2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnObj2.Name = "btnObj2"
        Me.btnObj2.Size = New System.Drawing.Size(161, 22)
        Me.btnObj2.Tag = "DONOTDELETE"
        Me.btnObj2.Text = "1775 Seleziona elementi"
        '
        'btnObj2_Uncheck
        '
        Me.btnObj2_Uncheck.Name = "btnObj2_Uncheck"
        Me.btnObj2_Uncheck.Size = New System.Drawing.Size(169, 22)
        Me.btnObj2_Uncheck.Text = "0663 Elimina tutto"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(166, 6)
        '
        'btnClose2
        '
        Me.btnClose2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose2.AutoToolTip = False
        Me.btnClose2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose2.Image = CType(resources.GetObject("btnClose2.Image"), System.Drawing.Image)
        Me.btnClose2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose2.Name = "btnClose2"
        Me.btnClose2.Size = New System.Drawing.Size(23, 22)
        Me.btnClose2.Tag = "DONOTDELETE"
        Me.btnClose2.ToolTipText = "0040 chiudi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnView2
        '
        Me.btnView2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnView2.AutoToolTip = False
        Me.btnView2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnView2.Image = CType(resources.GetObject("btnView2.Image"), System.Drawing.Image)
        Me.btnView2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnView2.Name = "btnView2"
        Me.btnView2.Size = New System.Drawing.Size(23, 22)
        Me.btnView2.Tag = "DONOTDELETE"
        '
        'spcRight
        '
        Me.spcRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcRight.Location = New System.Drawing.Point(0, 0)
        Me.spcRight.Name = "spcRight"
        '
        'spcRight.Panel1
        '
        Me.spcRight.Panel1.Controls.Add(Me.lsw3)
        Me.spcRight.Panel1.Controls.Add(Me.tlb3)
        '
        'spcRight.Panel2
        '
        Me.spcRight.Panel2.Controls.Add(Me.lsw4)
        Me.spcRight.Panel2.Controls.Add(Me.tlb4)
        Me.spcRight.Size = New System.Drawing.Size(494, 472)
        Me.spcRight.SplitterDistance = 158
        Me.spcRight.TabIndex = 7
        '
        'lsw3
        '
        Me.lsw3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader10, Me.ColumnHeader11})
        Me.lsw3.ContextMenuStrip = Me.cmnuLsw3
        Me.lsw3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw3.HideSelection = False
        Me.lsw3.LargeImageList = Me.iml
        Me.lsw3.Location = New System.Drawing.Point(0, 25)
        Me.lsw3.Name = "lsw3"
        Me.lsw3.Size = New System.Drawing.Size(158, 447)
        Me.lsw3.SmallImageList = Me.iml
        Me.lsw3.TabIndex = 10
        Me.lsw3.TileSize = New System.Drawing.Size(210, 32)
        Me.lsw3.UseCompatibleStateImageBehavior = False
        Me.lsw3.View = System.Windows.Forms.View.Tile
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Nome"
        Me.ColumnHeader10.Width = 146
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Stato"
        Me.ColumnHeader11.Width = 124
        '
        'cmnuLsw3
        '
        Me.cmnuLsw3.Name = "cmnuLsw1"
        Me.cmnuLsw3.Size = New System.Drawing.Size(61, 4)
        '
        'tlb3
        '
        Me.tlb3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj3, Me.btnClose3, Me.btnView3})
        Me.tlb3.Location = New System.Drawing.Point(0, 0)
        Me.tlb3.Name = "tlb3"
        Me.tlb3.Size = New System.Drawing.Size(158, 25)
        Me.tlb3.TabIndex = 9
        Me.tlb3.Text = "ToolStrip5"
        '
        'btnObj3
        '
        Me.btnObj3.AutoToolTip = False
        Me.btnObj3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj3_Uncheck, Me.ToolStripSeparator13})
        Me.btnObj3.Image = CType(resources.GetObject("btnObj3.Image"), System.Drawing.Image)
        Me.btnObj3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnObj3.Name = "btnObj3"
        Me.btnObj3.Size = New System.Drawing.Size(161, 20)
        Me.btnObj3.Tag = "DONOTDELETE"
        Me.btnObj3.Text = "1775 Seleziona elementi"
        Me.btnObj3.ToolTipText = "1775 Seleziona elementi"
        '
        'btnObj3_Uncheck
        '
        Me.btnObj3_Uncheck.Name = "btnObj3_Uncheck"
        Me.btnObj3_Uncheck.Size = New System.Drawing.Size(169, 22)
        Me.btnObj3_Uncheck.Text = "0663 elimina tutto"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(166, 6)
        '
        'btnClose3
        '
        Me.btnClose3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose3.AutoToolTip = False
        Me.btnClose3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose3.Image = CType(resources.GetObject("btnClose3.Image"), System.Drawing.Image)
        Me.btnClose3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose3.Name = "btnClose3"
        Me.btnClose3.Size = New System.Drawing.Size(23, 20)
        Me.btnClose3.Tag = "DONOTDELETE"
        Me.btnClose3.ToolTipText = "0040 Chiudi"
        '
        'btnView3
        '
        Me.btnView3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnView3.AutoToolTip = False
        Me.btnView3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnView3.Image = CType(resources.GetObject("btnView3.Image"), System.Drawing.Image)
        Me.btnView3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnView3.Name = "btnView3"
        Me.btnView3.Size = New System.Drawing.Size(23, 20)
        Me.btnView3.Tag = "DONOTDELETE"
        '
        'lsw4
        '
        Me.lsw4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader15, Me.ColumnHeader16})
        Me.lsw4.ContextMenuStrip = Me.cmnuLsw4
        Me.lsw4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw4.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw4.HideSelection = False
        Me.lsw4.LargeImageList = Me.iml
        Me.lsw4.Location = New System.Drawing.Point(0, 25)
        Me.lsw4.Name = "lsw4"
        Me.lsw4.Size = New System.Drawing.Size(332, 447)
        Me.lsw4.SmallImageList = Me.iml
        Me.lsw4.TabIndex = 10
        Me.lsw4.TileSize = New System.Drawing.Size(210, 32)
        Me.lsw4.UseCompatibleStateImageBehavior = False
        Me.lsw4.View = System.Windows.Forms.View.Tile
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Nome"
        Me.ColumnHeader15.Width = 146
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Stato"
        Me.ColumnHeader16.Width = 124
        '
        'cmnuLsw4
        '
        Me.cmnuLsw4.Name = "cmnuLsw1"
        Me.cmnuLsw4.Size = New System.Drawing.Size(61, 4)
        '
        'tlb4
        '
        Me.tlb4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj4, Me.btnClose4, Me.btnView4})
        Me.tlb4.Location = New System.Drawing.Point(0, 0)
        Me.tlb4.Name = "tlb4"
        Me.tlb4.Size = New System.Drawing.Size(332, 25)
        Me.tlb4.TabIndex = 9
        Me.tlb4.Text = "ToolStrip6"
        '
        'btnObj4
        '
        Me.btnObj4.AutoToolTip = False
        Me.btnObj4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnObj4_Uncheck, Me.ToolStripSeparator14})
        Me.btnObj4.Image = CType(resources.GetObject("btnObj4.Image"), System.Drawing.Image)
        Me.btnObj4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnObj4.Name = "btnObj4"
        Me.btnObj4.Size = New System.Drawing.Size(161, 22)
        Me.btnObj4.Tag = "DONOTDELETE"
        Me.btnObj4.Text = "1775 Seleziona elementi"
        Me.btnObj4.ToolTipText = "1775 Seleziona elementi"
        '
        'btnObj4_Uncheck
        '
        Me.btnObj4_Uncheck.Name = "btnObj4_Uncheck"
        Me.btnObj4_Uncheck.Size = New System.Drawing.Size(169, 22)
        Me.btnObj4_Uncheck.Text = "0663 Elimina tutto"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(166, 6)
        '
        'btnClose4
        '
        Me.btnClose4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose4.AutoToolTip = False
        Me.btnClose4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose4.Image = CType(resources.GetObject("btnClose4.Image"), System.Drawing.Image)
        Me.btnClose4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose4.Name = "btnClose4"
        Me.btnClose4.Size = New System.Drawing.Size(23, 22)
        Me.btnClose4.Tag = "DONOTDELETE"
        Me.btnClose4.ToolTipText = "0040 Chiudi"
        '
        'btnView4
        '
        Me.btnView4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnView4.AutoToolTip = False
        Me.btnView4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnView4.Image = CType(resources.GetObject("btnView4.Image"), System.Drawing.Image)
        Me.btnView4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnView4.Name = "btnView4"
        Me.btnView4.Size = New System.Drawing.Size(23, 22)
        Me.btnView4.Tag = "DONOTDELETE"
        '
        'flp
        '
        Me.flp.Dock = System.Windows.Forms.DockStyle.Top
        Me.flp.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flp.Location = New System.Drawing.Point(0, 25)
        Me.flp.Name = "flp"
        Me.flp.Size = New System.Drawing.Size(1138, 76)
        Me.flp.TabIndex = 2
        '
        'ToolStrip5
        '
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.btnCloseFD})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(1138, 25)
        Me.ToolStrip5.TabIndex = 3
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(157, 22)
        Me.ToolStripLabel1.Text = "2071 Dispositivi di campo"
        '
        'btnCloseFD
        '
        Me.btnCloseFD.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCloseFD.AutoToolTip = False
        Me.btnCloseFD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCloseFD.Image = CType(resources.GetObject("btnCloseFD.Image"), System.Drawing.Image)
        Me.btnCloseFD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCloseFD.Name = "btnCloseFD"
        Me.btnCloseFD.Size = New System.Drawing.Size(23, 22)
        Me.btnCloseFD.Tag = "DONOTDELETE"
        Me.btnCloseFD.ToolTipText = "0040 Chiudi"
        '
        'spLog
        '
        Me.spLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spLog.Location = New System.Drawing.Point(0, 63)
        Me.spLog.Name = "spLog"
        '
        'spLog.Panel1
        '
        Me.spLog.Panel1.Controls.Add(Me.tbsMain)
        '
        'spLog.Panel2
        '
        Me.spLog.Panel2.Controls.Add(Me.tbsLOG)
        Me.spLog.Size = New System.Drawing.Size(1424, 696)
        Me.spLog.SplitterDistance = 1152
        Me.spLog.TabIndex = 23
        '
        'tbsLOG
        '
        Me.tbsLOG.Controls.Add(Me.tabLOG)
        Me.tbsLOG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbsLOG.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbsLOG.Location = New System.Drawing.Point(0, 0)
        Me.tbsLOG.Multiline = True
        Me.tbsLOG.Name = "tbsLOG"
        Me.tbsLOG.Padding = New System.Drawing.Point(0, 0)
        Me.tbsLOG.SelectedIndex = 0
        Me.tbsLOG.Size = New System.Drawing.Size(268, 696)
        Me.tbsLOG.TabIndex = 1
        '
        'tabLOG
        '
        Me.tabLOG.Controls.Add(Me.pRTB)
        Me.tabLOG.Controls.Add(Me.tlbLOG)
        Me.tabLOG.Location = New System.Drawing.Point(4, 25)
        Me.tabLOG.Name = "tabLOG"
        Me.tabLOG.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLOG.Size = New System.Drawing.Size(260, 667)
        Me.tabLOG.TabIndex = 0
        Me.tabLOG.Text = "1778 Log di comunicazione"
        Me.tabLOG.UseVisualStyleBackColor = True
        '
        'pRTB
        '
        Me.pRTB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pRTB.Controls.Add(Me.RTB)
        Me.pRTB.Location = New System.Drawing.Point(6, 44)
        Me.pRTB.Name = "pRTB"
        Me.pRTB.Size = New System.Drawing.Size(152, 269)
        Me.pRTB.TabIndex = 11
        '
        'RTB
        '
        Me.RTB.BackColor = System.Drawing.SystemColors.Control
        Me.RTB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTB.Location = New System.Drawing.Point(28, 37)
        Me.RTB.Name = "RTB"
        Me.RTB.ReadOnly = True
        Me.RTB.Size = New System.Drawing.Size(93, 161)
        Me.RTB.TabIndex = 1
        Me.RTB.TabStop = False
        Me.RTB.Text = ""
        '
        'tlbLOG
        '
        Me.tlbLOG.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbLOG.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnMonitorClose, Me.btnMonitorClear})
        Me.tlbLOG.Location = New System.Drawing.Point(3, 3)
        Me.tlbLOG.Name = "tlbLOG"
        Me.tlbLOG.Size = New System.Drawing.Size(254, 25)
        Me.tlbLOG.TabIndex = 10
        Me.tlbLOG.Text = "ToolStrip6"
        '
        'btnMonitorClose
        '
        Me.btnMonitorClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnMonitorClose.AutoToolTip = False
        Me.btnMonitorClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMonitorClose.Image = CType(resources.GetObject("btnMonitorClose.Image"), System.Drawing.Image)
        Me.btnMonitorClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMonitorClose.Name = "btnMonitorClose"
        Me.btnMonitorClose.Size = New System.Drawing.Size(23, 22)
        Me.btnMonitorClose.Tag = "DONOTDELETE"
        Me.btnMonitorClose.ToolTipText = "0040 Chiudi"
        '
        'btnMonitorClear
        '
        Me.btnMonitorClear.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnMonitorClear.AutoToolTip = False
        Me.btnMonitorClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMonitorClear.Image = CType(resources.GetObject("btnMonitorClear.Image"), System.Drawing.Image)
        Me.btnMonitorClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMonitorClear.Name = "btnMonitorClear"
        Me.btnMonitorClear.Size = New System.Drawing.Size(23, 22)
        Me.btnMonitorClear.Tag = "DONOTDELETE"
        Me.btnMonitorClear.ToolTipText = "3043 pulisci monitor"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(193, 22)
        '
        'iml16
        '
        Me.iml16.ImageStream = CType(resources.GetObject("iml16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml16.TransparentColor = System.Drawing.Color.Transparent
        Me.iml16.Images.SetKeyName(0, "ax16_point_blk.png")
        Me.iml16.Images.SetKeyName(1, "ax16_point.png")
        '
        'CD
        '
        Me.CD.AnyColor = True
        Me.CD.FullOpen = True
        '
        'cmnuTRW1
        '
        Me.cmnuTRW1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuTRW1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuTrw1Rec, Me.cmnuTrw1Send})
        Me.cmnuTRW1.Name = "cmnuEdit"
        Me.cmnuTRW1.Size = New System.Drawing.Size(299, 48)
        '
        'cmnuTrw1Rec
        '
        Me.cmnuTrw1Rec.Name = "cmnuTrw1Rec"
        Me.cmnuTrw1Rec.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw1Rec.Text = "1237 Ricevi blocco programmazione"
        '
        'cmnuTrw1Send
        '
        Me.cmnuTrw1Send.Name = "cmnuTrw1Send"
        Me.cmnuTrw1Send.Size = New System.Drawing.Size(298, 22)
        Me.cmnuTrw1Send.Text = "1236 Invia blocco programmazione"
        '
        'BGW
        '
        Me.BGW.WorkerSupportsCancellation = True
        '
        'tmrSaveData
        '
        Me.tmrSaveData.Interval = 15
        '
        'BGWConnect
        '
        Me.BGWConnect.WorkerSupportsCancellation = True
        '
        'fPrg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1424, 759)
        Me.Controls.Add(Me.spLog)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Name = "fPrg"
        Me.Text = "1738 Programmazione"
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.spPRG.Panel1.ResumeLayout(False)
        Me.spPRG.Panel2.ResumeLayout(False)
        CType(Me.spPRG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spPRG.ResumeLayout(False)
        CType(Me.sp1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp1.ResumeLayout(False)
        Me.sp2.Panel1.ResumeLayout(False)
        Me.sp2.Panel1.PerformLayout()
        Me.sp2.Panel2.ResumeLayout(False)
        Me.sp2.Panel2.PerformLayout()
        CType(Me.sp2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp2.ResumeLayout(False)
        Me.tlbLSW.ResumeLayout(False)
        Me.tlbLSW.PerformLayout()
        Me.cmnuTRW2.ResumeLayout(False)
        Me.cmnuGRD.ResumeLayout(False)
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tbsMain.ResumeLayout(False)
        Me.tabPRG.ResumeLayout(False)
        Me.tabCDIR.ResumeLayout(False)
        Me.spRadio.Panel1.ResumeLayout(False)
        Me.spRadio.Panel2.ResumeLayout(False)
        Me.spRadio.Panel2.PerformLayout()
        CType(Me.spRadio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spRadio.ResumeLayout(False)
        Me.spCDIR.Panel1.ResumeLayout(False)
        Me.spCDIR.Panel2.ResumeLayout(False)
        CType(Me.spCDIR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spCDIR.ResumeLayout(False)
        Me.spcLeft.Panel1.ResumeLayout(False)
        Me.spcLeft.Panel1.PerformLayout()
        Me.spcLeft.Panel2.ResumeLayout(False)
        Me.spcLeft.Panel2.PerformLayout()
        CType(Me.spcLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcLeft.ResumeLayout(False)
        Me.tlb1.ResumeLayout(False)
        Me.tlb1.PerformLayout()
        Me.tlb2.ResumeLayout(False)
        Me.tlb2.PerformLayout()
        Me.spcRight.Panel1.ResumeLayout(False)
        Me.spcRight.Panel1.PerformLayout()
        Me.spcRight.Panel2.ResumeLayout(False)
        Me.spcRight.Panel2.PerformLayout()
        CType(Me.spcRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcRight.ResumeLayout(False)
        Me.tlb3.ResumeLayout(False)
        Me.tlb3.PerformLayout()
        Me.tlb4.ResumeLayout(False)
        Me.tlb4.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.spLog.Panel1.ResumeLayout(False)
        Me.spLog.Panel2.ResumeLayout(False)
        CType(Me.spLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spLog.ResumeLayout(False)
        Me.tbsLOG.ResumeLayout(False)
        Me.tabLOG.ResumeLayout(False)
        Me.tabLOG.PerformLayout()
        Me.pRTB.ResumeLayout(False)
        Me.tlbLOG.ResumeLayout(False)
        Me.tlbLOG.PerformLayout()
        Me.cmnuTRW1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
