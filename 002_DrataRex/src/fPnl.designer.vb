Partial Class fPnl
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fPnl))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1755 Programmazione predefinita", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0045 Files di programmazione", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1390 Memorie eventi (*.mem)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0047 Analisi di sistema (*.pr_)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MyWeb", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup6 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1776 Altri documenti (*.*)", System.Windows.Forms.HorizontalAlignment.Left)
        Me.cmnuDoc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuViewDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetTile = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetIco = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFav = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuNewDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNew = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuNewPrg = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNewMW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuConvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuTrash = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAtt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDocDOC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuForward2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.tabatt = New System.Windows.Forms.TabPage()
        Me.chk7 = New System.Windows.Forms.CheckBox()
        Me.txtFW1 = New System.Windows.Forms.TextBox()
        Me.txtFW0 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtKeyWords = New System.Windows.Forms.TextBox()
        Me.chk6 = New System.Windows.Forms.CheckBox()
        Me.chk5 = New System.Windows.Forms.CheckBox()
        Me.chk4 = New System.Windows.Forms.CheckBox()
        Me.chk3 = New System.Windows.Forms.CheckBox()
        Me.chk2 = New System.Windows.Forms.CheckBox()
        Me.chk1 = New System.Windows.Forms.CheckBox()
        Me.chk8 = New System.Windows.Forms.CheckBox()
        Me.chk0 = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtTM0 = New System.Windows.Forms.TextBox()
        Me.txtEOL0 = New System.Windows.Forms.TextBox()
        Me.txtEOL1 = New System.Windows.Forms.TextBox()
        Me.chkEOL1 = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkEOL0 = New System.Windows.Forms.CheckBox()
        Me.txtTM1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlEol = New System.Windows.Forms.Panel()
        Me.txtAuxAtt = New System.Windows.Forms.TextBox()
        Me.lswEOL = New System.Windows.Forms.ListView()
        Me.tlbEOL = New System.Windows.Forms.ToolStrip()
        Me.btnEolAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnEolDel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tabdoc = New System.Windows.Forms.TabPage()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cdetail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clastmodified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.csize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.iml32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbs = New System.Windows.Forms.TabControl()
        Me.tabdata = New System.Windows.Forms.TabPage()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbCID = New System.Windows.Forms.ComboBox()
        Me.cmb = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.llCust = New System.Windows.Forms.LinkLabel()
        Me.txtAUX = New System.Windows.Forms.TextBox()
        Me.lblCMB = New System.Windows.Forms.Label()
        Me.lblCUST = New System.Windows.Forms.Label()
        Me.txtIDR = New System.Windows.Forms.TextBox()
        Me.lblFLD = New System.Windows.Forms.LinkLabel()
        Me.btnEditFav = New System.Windows.Forms.Button()
        Me.btnNewFav = New System.Windows.Forms.Button()
        Me.btnDelCust = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.txtGSM = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnGoNET = New System.Windows.Forms.Button()
        Me.btnFindCust = New System.Windows.Forms.Button()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnNavigate = New System.Windows.Forms.Button()
        Me.txtMW = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPrg = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewFav = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditFav = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCust = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStartCOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStartNET = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuCustFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCustDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTrash = New System.Windows.Forms.ToolStripButton()
        Me.btnDel = New System.Windows.Forms.ToolStripButton()
        Me.btnSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSend = New System.Windows.Forms.ToolStripButton()
        Me.mnuPnl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenFav = New System.Windows.Forms.ToolStripMenuItem()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.FSW = New System.IO.FileSystemWatcher()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmnuDoc.SuspendLayout()
        Me.cmnuNew.SuspendLayout()
        Me.tabatt.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlEol.SuspendLayout()
        Me.tlbEOL.SuspendLayout()
        Me.tabdoc.SuspendLayout()
        Me.tbs.SuspendLayout()
        Me.tabdata.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.cmnuData.SuspendLayout()
        Me.tlb.SuspendLayout()
        CType(Me.FSW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmnuDoc
        '
        Me.cmnuDoc.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuDoc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuViewDoc, Me.cmnuGroup, Me.ToolStripSeparator11, Me.cmnuFav, Me.cmnuSend, Me.ToolStripSeparator10, Me.cmnuNewDoc, Me.cmnuOpen, Me.ToolStripSeparator9, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.cmnuConvert, Me.ToolStripSeparator4, Me.cmnuImport, Me.cmnuExport, Me.ToolStripSeparator1, Me.cmnuTrash, Me.cmnuDel, Me.cmnuRen})
        Me.cmnuDoc.Name = "mnuDoc"
        Me.cmnuDoc.Size = New System.Drawing.Size(258, 364)
        '
        'cmnuViewDoc
        '
        Me.cmnuViewDoc.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSetDetail, Me.cmnuSetTile, Me.cmnuSetIco, Me.cmnuSetList})
        Me.cmnuViewDoc.Name = "cmnuViewDoc"
        Me.cmnuViewDoc.Size = New System.Drawing.Size(257, 22)
        Me.cmnuViewDoc.Text = "0030 Visualizza"
        '
        'cmnuSetDetail
        '
        Me.cmnuSetDetail.Checked = True
        Me.cmnuSetDetail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnuSetDetail.Name = "cmnuSetDetail"
        Me.cmnuSetDetail.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetDetail.Text = "1768 Dettagli"
        '
        'cmnuSetTile
        '
        Me.cmnuSetTile.Name = "cmnuSetTile"
        Me.cmnuSetTile.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetTile.Text = "1767 Titoli"
        '
        'cmnuSetIco
        '
        Me.cmnuSetIco.Name = "cmnuSetIco"
        Me.cmnuSetIco.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetIco.Text = "1770 Icone"
        '
        'cmnuSetList
        '
        Me.cmnuSetList.Name = "cmnuSetList"
        Me.cmnuSetList.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetList.Text = "1769 Elenco"
        '
        'cmnuGroup
        '
        Me.cmnuGroup.Checked = True
        Me.cmnuGroup.CheckOnClick = True
        Me.cmnuGroup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnuGroup.Name = "cmnuGroup"
        Me.cmnuGroup.Size = New System.Drawing.Size(257, 22)
        Me.cmnuGroup.Text = "1766 Raggruppa"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(254, 6)
        '
        'cmnuFav
        '
        Me.cmnuFav.Image = CType(resources.GetObject("cmnuFav.Image"), System.Drawing.Image)
        Me.cmnuFav.Name = "cmnuFav"
        Me.cmnuFav.Size = New System.Drawing.Size(257, 22)
        Me.cmnuFav.Text = "0074 Imposta come preferita"
        '
        'cmnuSend
        '
        Me.cmnuSend.Name = "cmnuSend"
        Me.cmnuSend.Size = New System.Drawing.Size(257, 22)
        Me.cmnuSend.Text = "1240 Send mail"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(254, 6)
        '
        'cmnuNewDoc
        '
        Me.cmnuNewDoc.DropDown = Me.cmnuNew
        Me.cmnuNewDoc.Name = "cmnuNewDoc"
        Me.cmnuNewDoc.Size = New System.Drawing.Size(257, 22)
        Me.cmnuNewDoc.Text = "0023 Nuovo"
        '
        'cmnuNew
        '
        Me.cmnuNew.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuNew.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuNewPrg, Me.cmnuNewMW})
        Me.cmnuNew.Name = "mnuDoc"
        Me.cmnuNew.OwnerItem = Me.cmnuNewDoc
        Me.cmnuNew.Size = New System.Drawing.Size(217, 48)
        '
        'cmnuNewPrg
        '
        Me.cmnuNewPrg.Name = "cmnuNewPrg"
        Me.cmnuNewPrg.Size = New System.Drawing.Size(216, 22)
        Me.cmnuNewPrg.Text = "0013 Programmazione"
        '
        'cmnuNewMW
        '
        Me.cmnuNewMW.Name = "cmnuNewMW"
        Me.cmnuNewMW.Size = New System.Drawing.Size(216, 22)
        Me.cmnuNewMW.Text = "1855 Profilo MyWeb"
        '
        'mnuNewDoc
        '
        Me.mnuNewDoc.DropDown = Me.cmnuNew
        Me.mnuNewDoc.Name = "mnuNewDoc"
        Me.mnuNewDoc.Size = New System.Drawing.Size(295, 22)
        Me.mnuNewDoc.Text = "1765 Nuova"
        '
        'cmnuOpen
        '
        Me.cmnuOpen.Name = "cmnuOpen"
        Me.cmnuOpen.Size = New System.Drawing.Size(257, 22)
        Me.cmnuOpen.Text = "1204 Apri"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(254, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.Size = New System.Drawing.Size(257, 22)
        Me.cmnuCopy.Text = "0062 Crea copia"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.Size = New System.Drawing.Size(257, 22)
        Me.cmnuCut.Text = "0109 Taglia"
        Me.cmnuCut.Visible = False
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.Size = New System.Drawing.Size(257, 22)
        Me.cmnuPaste.Text = "0124 Incolla"
        Me.cmnuPaste.Visible = False
        '
        'cmnuConvert
        '
        Me.cmnuConvert.Name = "cmnuConvert"
        Me.cmnuConvert.Size = New System.Drawing.Size(257, 22)
        Me.cmnuConvert.Text = "2314 Trasforma in..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(254, 6)
        '
        'cmnuImport
        '
        Me.cmnuImport.Name = "cmnuImport"
        Me.cmnuImport.Size = New System.Drawing.Size(257, 22)
        Me.cmnuImport.Text = "0042 Importa"
        '
        'cmnuExport
        '
        Me.cmnuExport.Name = "cmnuExport"
        Me.cmnuExport.Size = New System.Drawing.Size(257, 22)
        Me.cmnuExport.Text = "0077 Esporta"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(254, 6)
        '
        'cmnuTrash
        '
        Me.cmnuTrash.Name = "cmnuTrash"
        Me.cmnuTrash.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuTrash.Size = New System.Drawing.Size(257, 22)
        Me.cmnuTrash.Text = "1904 Elimina (cestino)"
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDel.Size = New System.Drawing.Size(257, 22)
        Me.cmnuDel.Text = "0026 elimina"
        '
        'cmnuRen
        '
        Me.cmnuRen.Name = "cmnuRen"
        Me.cmnuRen.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRen.Size = New System.Drawing.Size(257, 22)
        Me.cmnuRen.Text = "0069 Rinomina"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDown = Me.cmnuDoc
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(97, 20)
        Me.mnuEdit.Text = "0024 Modifica"
        '
        'mnuAtt
        '
        Me.mnuAtt.Name = "mnuAtt"
        Me.mnuAtt.Size = New System.Drawing.Size(250, 22)
        Me.mnuAtt.Text = "Eventi attesi"
        '
        'mnuDocDOC
        '
        Me.mnuDocDOC.Name = "mnuDocDOC"
        Me.mnuDocDOC.Size = New System.Drawing.Size(250, 22)
        Me.mnuDocDOC.Text = "Documenti"
        '
        'mnuForward2
        '
        Me.mnuForward2.Name = "mnuForward2"
        Me.mnuForward2.Size = New System.Drawing.Size(250, 22)
        Me.mnuForward2.Text = "Regole per deviazione eventi"
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "fav0")
        Me.iml.Images.SetKeyName(1, "prg0")
        Me.iml.Images.SetKeyName(2, "mem0")
        Me.iml.Images.SetKeyName(3, "mw0")
        Me.iml.Images.SetKeyName(4, "fav")
        Me.iml.Images.SetKeyName(5, "prg")
        Me.iml.Images.SetKeyName(6, "mem")
        Me.iml.Images.SetKeyName(7, "mw")
        '
        'tabatt
        '
        Me.tabatt.BackColor = System.Drawing.SystemColors.Window
        Me.tabatt.Controls.Add(Me.chk7)
        Me.tabatt.Controls.Add(Me.txtFW1)
        Me.tabatt.Controls.Add(Me.txtFW0)
        Me.tabatt.Controls.Add(Me.Panel1)
        Me.tabatt.Controls.Add(Me.chk8)
        Me.tabatt.Controls.Add(Me.chk0)
        Me.tabatt.Controls.Add(Me.Label8)
        Me.tabatt.Controls.Add(Me.Label10)
        Me.tabatt.Controls.Add(Me.txtTM0)
        Me.tabatt.Controls.Add(Me.txtEOL0)
        Me.tabatt.Controls.Add(Me.txtEOL1)
        Me.tabatt.Controls.Add(Me.chkEOL1)
        Me.tabatt.Controls.Add(Me.Label9)
        Me.tabatt.Controls.Add(Me.chkEOL0)
        Me.tabatt.Controls.Add(Me.txtTM1)
        Me.tabatt.Controls.Add(Me.Label7)
        Me.tabatt.Controls.Add(Me.pnlEol)
        Me.tabatt.Location = New System.Drawing.Point(4, 29)
        Me.tabatt.Name = "tabatt"
        Me.tabatt.Padding = New System.Windows.Forms.Padding(3)
        Me.tabatt.Size = New System.Drawing.Size(892, 347)
        Me.tabatt.TabIndex = 1
        Me.tabatt.Text = "1954 programmazione avanzata"
        '
        'chk7
        '
        Me.chk7.AutoSize = True
        Me.chk7.Location = New System.Drawing.Point(459, 278)
        Me.chk7.Name = "chk7"
        Me.chk7.Size = New System.Drawing.Size(191, 18)
        Me.chk7.TabIndex = 100
        Me.chk7.Text = "2963 Notifica eventi attesi"
        Me.chk7.UseVisualStyleBackColor = True
        '
        'txtFW1
        '
        Me.txtFW1.BackColor = System.Drawing.SystemColors.Window
        Me.txtFW1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFW1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFW1.Location = New System.Drawing.Point(761, 299)
        Me.txtFW1.Name = "txtFW1"
        Me.txtFW1.Size = New System.Drawing.Size(31, 22)
        Me.txtFW1.TabIndex = 99
        Me.txtFW1.Tag = "fw1"
        Me.txtFW1.Visible = False
        '
        'txtFW0
        '
        Me.txtFW0.BackColor = System.Drawing.SystemColors.Window
        Me.txtFW0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFW0.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFW0.Location = New System.Drawing.Point(769, 66)
        Me.txtFW0.Name = "txtFW0"
        Me.txtFW0.Size = New System.Drawing.Size(31, 22)
        Me.txtFW0.TabIndex = 98
        Me.txtFW0.Tag = "fw0"
        Me.txtFW0.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtKeyWords)
        Me.Panel1.Controls.Add(Me.chk6)
        Me.Panel1.Controls.Add(Me.chk5)
        Me.Panel1.Controls.Add(Me.chk4)
        Me.Panel1.Controls.Add(Me.chk3)
        Me.Panel1.Controls.Add(Me.chk2)
        Me.Panel1.Controls.Add(Me.chk1)
        Me.Panel1.Location = New System.Drawing.Point(467, 91)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(336, 168)
        Me.Panel1.TabIndex = 97
        '
        'txtKeyWords
        '
        Me.txtKeyWords.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtKeyWords.Location = New System.Drawing.Point(11, 141)
        Me.txtKeyWords.Name = "txtKeyWords"
        Me.txtKeyWords.Size = New System.Drawing.Size(314, 22)
        Me.txtKeyWords.TabIndex = 102
        Me.txtKeyWords.Tag = "keywords"
        '
        'chk6
        '
        Me.chk6.AutoSize = True
        Me.chk6.Location = New System.Drawing.Point(11, 123)
        Me.chk6.Name = "chk6"
        Me.chk6.Size = New System.Drawing.Size(260, 18)
        Me.chk6.TabIndex = 101
        Me.chk6.Text = "2962 Eventi contenenti parole chiave"
        Me.chk6.UseVisualStyleBackColor = True
        '
        'chk5
        '
        Me.chk5.AutoSize = True
        Me.chk5.Location = New System.Drawing.Point(11, 84)
        Me.chk5.Name = "chk5"
        Me.chk5.Size = New System.Drawing.Size(145, 18)
        Me.chk5.TabIndex = 100
        Me.chk5.Text = "1959 Codici utente"
        Me.chk5.UseVisualStyleBackColor = True
        '
        'chk4
        '
        Me.chk4.AutoSize = True
        Me.chk4.Location = New System.Drawing.Point(11, 64)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(116, 18)
        Me.chk4.TabIndex = 99
        Me.chk4.Text = "0332 Autotest"
        Me.chk4.UseVisualStyleBackColor = True
        '
        'chk3
        '
        Me.chk3.AutoSize = True
        Me.chk3.Location = New System.Drawing.Point(11, 45)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(238, 18)
        Me.chk3.TabIndex = 98
        Me.chk3.Text = "0526 Accensioni e gli spegnimenti"
        Me.chk3.UseVisualStyleBackColor = True
        '
        'chk2
        '
        Me.chk2.AutoSize = True
        Me.chk2.Location = New System.Drawing.Point(11, 25)
        Me.chk2.Name = "chk2"
        Me.chk2.Size = New System.Drawing.Size(198, 18)
        Me.chk2.TabIndex = 97
        Me.chk2.Text = "0525 Segnalazioni tecniche"
        Me.chk2.UseVisualStyleBackColor = True
        '
        'chk1
        '
        Me.chk1.AutoSize = True
        Me.chk1.Location = New System.Drawing.Point(11, 5)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(166, 18)
        Me.chk1.TabIndex = 96
        Me.chk1.Text = "0524 Eventi di allarme"
        Me.chk1.UseVisualStyleBackColor = True
        '
        'chk8
        '
        Me.chk8.AutoSize = True
        Me.chk8.Location = New System.Drawing.Point(459, 298)
        Me.chk8.Name = "chk8"
        Me.chk8.Size = New System.Drawing.Size(289, 18)
        Me.chk8.TabIndex = 96
        Me.chk8.Text = "2964 Notifica mancato arrivo eventi attesi"
        Me.chk8.UseVisualStyleBackColor = True
        '
        'chk0
        '
        Me.chk0.AutoSize = True
        Me.chk0.Location = New System.Drawing.Point(459, 67)
        Me.chk0.Name = "chk0"
        Me.chk0.Size = New System.Drawing.Size(248, 18)
        Me.chk0.TabIndex = 95
        Me.chk0.Text = "2965 Notifica tutti gli eventi ricevuti"
        Me.chk0.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(27, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(183, 23)
        Me.Label8.TabIndex = 87
        Me.Label8.Tag = "hdr"
        Me.Label8.Text = "1178 Eventi attesi"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(365, 97)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 14)
        Me.Label10.TabIndex = 86
        Me.Label10.Text = "min"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTM0
        '
        Me.txtTM0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM0.Location = New System.Drawing.Point(287, 67)
        Me.txtTM0.Name = "txtTM0"
        Me.txtTM0.Size = New System.Drawing.Size(72, 22)
        Me.txtTM0.TabIndex = 82
        Me.txtTM0.Tag = "tm0"
        Me.txtTM0.Text = "240"
        Me.txtTM0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEOL0
        '
        Me.txtEOL0.BackColor = System.Drawing.SystemColors.Window
        Me.txtEOL0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEOL0.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEOL0.Location = New System.Drawing.Point(102, 45)
        Me.txtEOL0.Name = "txtEOL0"
        Me.txtEOL0.Size = New System.Drawing.Size(31, 22)
        Me.txtEOL0.TabIndex = 70
        Me.txtEOL0.Tag = "eol0"
        Me.txtEOL0.Visible = False
        '
        'txtEOL1
        '
        Me.txtEOL1.BackColor = System.Drawing.SystemColors.Window
        Me.txtEOL1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEOL1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEOL1.Location = New System.Drawing.Point(151, 45)
        Me.txtEOL1.Name = "txtEOL1"
        Me.txtEOL1.Size = New System.Drawing.Size(31, 22)
        Me.txtEOL1.TabIndex = 71
        Me.txtEOL1.Tag = "eol1"
        Me.txtEOL1.Visible = False
        '
        'chkEOL1
        '
        Me.chkEOL1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEOL1.AutoSize = True
        Me.chkEOL1.Checked = True
        Me.chkEOL1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEOL1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEOL1.Location = New System.Drawing.Point(31, 95)
        Me.chkEOL1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkEOL1.Name = "chkEOL1"
        Me.chkEOL1.Size = New System.Drawing.Size(269, 18)
        Me.chkEOL1.TabIndex = 6
        Me.chkEOL1.Text = "1190 Attendi ripristini da allarme entro"
        Me.chkEOL1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(455, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(215, 23)
        Me.Label9.TabIndex = 48
        Me.Label9.Tag = "hdr"
        Me.Label9.Text = "1177 Notifiche eventi"
        '
        'chkEOL0
        '
        Me.chkEOL0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEOL0.AutoSize = True
        Me.chkEOL0.Checked = True
        Me.chkEOL0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEOL0.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEOL0.Location = New System.Drawing.Point(31, 67)
        Me.chkEOL0.Name = "chkEOL0"
        Me.chkEOL0.Size = New System.Drawing.Size(242, 18)
        Me.chkEOL0.TabIndex = 7
        Me.chkEOL0.Text = "1148 Attendi ripristini tecnici entro"
        Me.chkEOL0.UseVisualStyleBackColor = True
        '
        'txtTM1
        '
        Me.txtTM1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTM1.Location = New System.Drawing.Point(287, 92)
        Me.txtTM1.Name = "txtTM1"
        Me.txtTM1.Size = New System.Drawing.Size(72, 22)
        Me.txtTM1.TabIndex = 84
        Me.txtTM1.Tag = "tm1"
        Me.txtTM1.Text = "240"
        Me.txtTM1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(365, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 14)
        Me.Label7.TabIndex = 83
        Me.Label7.Text = "min"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlEol
        '
        Me.pnlEol.Controls.Add(Me.txtAuxAtt)
        Me.pnlEol.Controls.Add(Me.lswEOL)
        Me.pnlEol.Controls.Add(Me.tlbEOL)
        Me.pnlEol.Location = New System.Drawing.Point(31, 134)
        Me.pnlEol.Name = "pnlEol"
        Me.pnlEol.Size = New System.Drawing.Size(362, 208)
        Me.pnlEol.TabIndex = 81
        '
        'txtAuxAtt
        '
        Me.txtAuxAtt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAuxAtt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAuxAtt.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuxAtt.Location = New System.Drawing.Point(136, -3)
        Me.txtAuxAtt.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtAuxAtt.Name = "txtAuxAtt"
        Me.txtAuxAtt.Size = New System.Drawing.Size(160, 22)
        Me.txtAuxAtt.TabIndex = 117
        Me.txtAuxAtt.Tag = ""
        Me.txtAuxAtt.Visible = False
        '
        'lswEOL
        '
        Me.lswEOL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lswEOL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lswEOL.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lswEOL.HideSelection = False
        Me.lswEOL.Location = New System.Drawing.Point(0, 25)
        Me.lswEOL.Name = "lswEOL"
        Me.lswEOL.Size = New System.Drawing.Size(362, 183)
        Me.lswEOL.SmallImageList = Me.iml
        Me.lswEOL.TabIndex = 0
        Me.lswEOL.UseCompatibleStateImageBehavior = False
        Me.lswEOL.View = System.Windows.Forms.View.List
        '
        'tlbEOL
        '
        Me.tlbEOL.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlbEOL.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbEOL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEolAdd, Me.btnEolDel, Me.ToolStripLabel1})
        Me.tlbEOL.Location = New System.Drawing.Point(0, 0)
        Me.tlbEOL.Name = "tlbEOL"
        Me.tlbEOL.Size = New System.Drawing.Size(362, 25)
        Me.tlbEOL.TabIndex = 80
        Me.tlbEOL.Text = "ToolStrip6"
        '
        'btnEolAdd
        '
        Me.btnEolAdd.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEolAdd.AutoToolTip = False
        Me.btnEolAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEolAdd.Image = CType(resources.GetObject("btnEolAdd.Image"), System.Drawing.Image)
        Me.btnEolAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEolAdd.Name = "btnEolAdd"
        Me.btnEolAdd.Size = New System.Drawing.Size(23, 22)
        Me.btnEolAdd.Tag = "DONOTDELETE"
        Me.btnEolAdd.ToolTipText = "0023 Nuovo"
        '
        'btnEolDel
        '
        Me.btnEolDel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnEolDel.AutoToolTip = False
        Me.btnEolDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEolDel.Image = CType(resources.GetObject("btnEolDel.Image"), System.Drawing.Image)
        Me.btnEolDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEolDel.Name = "btnEolDel"
        Me.btnEolDel.Size = New System.Drawing.Size(23, 22)
        Me.btnEolDel.Tag = "DONOTDELETE"
        Me.btnEolDel.Text = "0026 Elimina"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(122, 22)
        Me.ToolStripLabel1.Text = "1178 Eventi Attesi"
        '
        'tabdoc
        '
        Me.tabdoc.BackColor = System.Drawing.SystemColors.Window
        Me.tabdoc.Controls.Add(Me.lsw)
        Me.tabdoc.Location = New System.Drawing.Point(4, 29)
        Me.tabdoc.Name = "tabdoc"
        Me.tabdoc.Size = New System.Drawing.Size(892, 347)
        Me.tabdoc.TabIndex = 0
        Me.tabdoc.Text = "0048 Doc"
        '
        'lsw
        '
        Me.lsw.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lsw.BackColor = System.Drawing.SystemColors.Info
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cname, Me.cdetail, Me.clastmodified, Me.csize})
        Me.lsw.ContextMenuStrip = Me.cmnuDoc
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw.FullRowSelect = True
        ListViewGroup1.Header = "1755 Programmazione predefinita"
        ListViewGroup1.Name = "gfav"
        ListViewGroup2.Header = "0045 Files di programmazione"
        ListViewGroup2.Name = "gprg"
        ListViewGroup3.Header = "1390 Memorie eventi (*.mem)"
        ListViewGroup3.Name = "gmem"
        ListViewGroup4.Header = "0047 Analisi di sistema (*.pr_)"
        ListViewGroup4.Name = "gana"
        ListViewGroup5.Header = "MyWeb"
        ListViewGroup5.Name = "gmw"
        ListViewGroup6.Header = "1776 Altri documenti (*.*)"
        ListViewGroup6.Name = "gdoc"
        Me.lsw.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4, ListViewGroup5, ListViewGroup6})
        Me.lsw.HideSelection = False
        Me.lsw.LargeImageList = Me.iml32
        Me.lsw.Location = New System.Drawing.Point(0, 0)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(892, 347)
        Me.lsw.SmallImageList = Me.iml
        Me.lsw.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsw.TabIndex = 18
        Me.lsw.TileSize = New System.Drawing.Size(284, 74)
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'cname
        '
        Me.cname.Text = "0012 File"
        Me.cname.Width = 382
        '
        'cdetail
        '
        Me.cdetail.Text = "1768 Dettagli"
        Me.cdetail.Width = 180
        '
        'clastmodified
        '
        Me.clastmodified.Text = "0050 Ultima modifica"
        Me.clastmodified.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.clastmodified.Width = 120
        '
        'csize
        '
        Me.csize.Text = "0049 Dimensione"
        Me.csize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.csize.Width = 115
        '
        'iml32
        '
        Me.iml32.ImageStream = CType(resources.GetObject("iml32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml32.TransparentColor = System.Drawing.Color.Transparent
        Me.iml32.Images.SetKeyName(0, "fav")
        Me.iml32.Images.SetKeyName(1, "prg")
        Me.iml32.Images.SetKeyName(2, "mem")
        Me.iml32.Images.SetKeyName(3, "mw")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 23)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'tbs
        '
        Me.tbs.Controls.Add(Me.tabdata)
        Me.tbs.Controls.Add(Me.tabdoc)
        Me.tbs.Controls.Add(Me.tabatt)
        Me.tbs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbs.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbs.Location = New System.Drawing.Point(0, 63)
        Me.tbs.Name = "tbs"
        Me.tbs.Padding = New System.Drawing.Point(6, 6)
        Me.tbs.SelectedIndex = 0
        Me.tbs.Size = New System.Drawing.Size(900, 380)
        Me.tbs.TabIndex = 19
        '
        'tabdata
        '
        Me.tabdata.BackColor = System.Drawing.SystemColors.Control
        Me.tabdata.Controls.Add(Me.TextBox1)
        Me.tabdata.Controls.Add(Me.Label11)
        Me.tabdata.Controls.Add(Me.cmbCID)
        Me.tabdata.Controls.Add(Me.cmb)
        Me.tabdata.Controls.Add(Me.Label1)
        Me.tabdata.Controls.Add(Me.llCust)
        Me.tabdata.Controls.Add(Me.txtAUX)
        Me.tabdata.Controls.Add(Me.lblCMB)
        Me.tabdata.Controls.Add(Me.lblCUST)
        Me.tabdata.Controls.Add(Me.txtIDR)
        Me.tabdata.Controls.Add(Me.lblFLD)
        Me.tabdata.Controls.Add(Me.btnEditFav)
        Me.tabdata.Controls.Add(Me.btnNewFav)
        Me.tabdata.Controls.Add(Me.btnDelCust)
        Me.tabdata.Controls.Add(Me.Label6)
        Me.tabdata.Controls.Add(Me.Label5)
        Me.tabdata.Controls.Add(Me.Label4)
        Me.tabdata.Controls.Add(Me.txtCode)
        Me.tabdata.Controls.Add(Me.txtGSM)
        Me.tabdata.Controls.Add(Me.Label13)
        Me.tabdata.Controls.Add(Me.Label16)
        Me.tabdata.Controls.Add(Me.btnGoNET)
        Me.tabdata.Controls.Add(Me.btnFindCust)
        Me.tabdata.Controls.Add(Me.txtIP)
        Me.tabdata.Controls.Add(Me.Label15)
        Me.tabdata.Controls.Add(Me.btnNavigate)
        Me.tabdata.Controls.Add(Me.txtMW)
        Me.tabdata.Controls.Add(Me.Label14)
        Me.tabdata.Controls.Add(Me.Label2)
        Me.tabdata.Controls.Add(Me.Label3)
        Me.tabdata.Controls.Add(Me.txtPrg)
        Me.tabdata.Controls.Add(Me.txtID)
        Me.tabdata.Controls.Add(Me.txtName)
        Me.tabdata.Location = New System.Drawing.Point(4, 29)
        Me.tabdata.Name = "tabdata"
        Me.tabdata.Size = New System.Drawing.Size(892, 347)
        Me.tabdata.TabIndex = 3
        Me.tabdata.Text = "1109 Dati generali"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(315, 322)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(81, 22)
        Me.TextBox1.TabIndex = 72
        Me.TextBox1.Tag = "cid"
        Me.TextBox1.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(38, 302)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(207, 14)
        Me.Label11.TabIndex = 71
        Me.Label11.Text = "3147 Tipo protocollo Contact-ID"
        '
        'cmbCID
        '
        Me.cmbCID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCID.FormattingEnabled = True
        Me.cmbCID.Items.AddRange(New Object() {"Taltavio", "Standard"})
        Me.cmbCID.Location = New System.Drawing.Point(273, 299)
        Me.cmbCID.Name = "cmbCID"
        Me.cmbCID.Size = New System.Drawing.Size(123, 22)
        Me.cmbCID.TabIndex = 70
        Me.cmbCID.Tag = "cid"
        '
        'cmb
        '
        Me.cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb.FormattingEnabled = True
        Me.cmb.Location = New System.Drawing.Point(455, 65)
        Me.cmb.Name = "cmb"
        Me.cmb.Size = New System.Drawing.Size(291, 22)
        Me.cmb.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(35, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(149, 23)
        Me.Label1.TabIndex = 69
        Me.Label1.Tag = "hdr"
        Me.Label1.Text = "0034 impianto"
        '
        'llCust
        '
        Me.llCust.AutoEllipsis = True
        Me.llCust.BackColor = System.Drawing.SystemColors.Control
        Me.llCust.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llCust.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llCust.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.llCust.Location = New System.Drawing.Point(150, 137)
        Me.llCust.Name = "llCust"
        Me.llCust.Size = New System.Drawing.Size(173, 16)
        Me.llCust.TabIndex = 68
        Me.llCust.TabStop = True
        Me.llCust.Tag = "NOTE"
        Me.llCust.Text = "1757 APRI SCHEDA CLIENTE"
        Me.llCust.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.llCust.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'txtAUX
        '
        Me.txtAUX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAUX.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAUX.Location = New System.Drawing.Point(607, 125)
        Me.txtAUX.Name = "txtAUX"
        Me.txtAUX.Size = New System.Drawing.Size(108, 22)
        Me.txtAUX.TabIndex = 66
        Me.txtAUX.Visible = False
        '
        'lblCMB
        '
        Me.lblCMB.AutoSize = True
        Me.lblCMB.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCMB.Image = CType(resources.GetObject("lblCMB.Image"), System.Drawing.Image)
        Me.lblCMB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCMB.Location = New System.Drawing.Point(455, 50)
        Me.lblCMB.Name = "lblCMB"
        Me.lblCMB.Size = New System.Drawing.Size(76, 13)
        Me.lblCMB.TabIndex = 65
        Me.lblCMB.Tag = "NOTE"
        Me.lblCMB.Text = "   DETTAGLI"
        Me.lblCMB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCUST
        '
        Me.lblCUST.BackColor = System.Drawing.SystemColors.Window
        Me.lblCUST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCUST.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCUST.Location = New System.Drawing.Point(38, 115)
        Me.lblCUST.Name = "lblCUST"
        Me.lblCUST.Size = New System.Drawing.Size(285, 22)
        Me.lblCUST.TabIndex = 1
        Me.lblCUST.Text = "CLIENTE"
        Me.lblCUST.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIDR
        '
        Me.txtIDR.BackColor = System.Drawing.SystemColors.Window
        Me.txtIDR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIDR.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIDR.Location = New System.Drawing.Point(313, 156)
        Me.txtIDR.Name = "txtIDR"
        Me.txtIDR.Size = New System.Drawing.Size(81, 22)
        Me.txtIDR.TabIndex = 63
        Me.txtIDR.Tag = "idr"
        Me.txtIDR.Visible = False
        '
        'lblFLD
        '
        Me.lblFLD.AutoEllipsis = True
        Me.lblFLD.BackColor = System.Drawing.SystemColors.Control
        Me.lblFLD.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFLD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFLD.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblFLD.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFLD.Location = New System.Drawing.Point(544, 88)
        Me.lblFLD.Name = "lblFLD"
        Me.lblFLD.Size = New System.Drawing.Size(202, 18)
        Me.lblFLD.TabIndex = 62
        Me.lblFLD.TabStop = True
        Me.lblFLD.Tag = "NOTE"
        Me.lblFLD.Text = "1756 APRI PERCORSO FILE"
        Me.lblFLD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFLD.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'btnEditFav
        '
        Me.btnEditFav.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditFav.Image = CType(resources.GetObject("btnEditFav.Image"), System.Drawing.Image)
        Me.btnEditFav.Location = New System.Drawing.Point(785, 61)
        Me.btnEditFav.Name = "btnEditFav"
        Me.btnEditFav.Size = New System.Drawing.Size(28, 28)
        Me.btnEditFav.TabIndex = 9
        Me.TT.SetToolTip(Me.btnEditFav, "1204 Apri")
        Me.btnEditFav.UseVisualStyleBackColor = True
        '
        'btnNewFav
        '
        Me.btnNewFav.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewFav.Image = CType(resources.GetObject("btnNewFav.Image"), System.Drawing.Image)
        Me.btnNewFav.Location = New System.Drawing.Point(752, 61)
        Me.btnNewFav.Name = "btnNewFav"
        Me.btnNewFav.Size = New System.Drawing.Size(28, 28)
        Me.btnNewFav.TabIndex = 10
        Me.TT.SetToolTip(Me.btnNewFav, "1759 Nuova programmazione")
        Me.btnNewFav.UseVisualStyleBackColor = True
        '
        'btnDelCust
        '
        Me.btnDelCust.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelCust.Image = CType(resources.GetObject("btnDelCust.Image"), System.Drawing.Image)
        Me.btnDelCust.Location = New System.Drawing.Point(362, 112)
        Me.btnDelCust.Name = "btnDelCust"
        Me.btnDelCust.Size = New System.Drawing.Size(28, 28)
        Me.btnDelCust.TabIndex = 3
        Me.TT.SetToolTip(Me.btnDelCust, "1760 Elimina associazione")
        Me.btnDelCust.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(38, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 14)
        Me.Label6.TabIndex = 54
        Me.Label6.Tag = ""
        Me.Label6.Text = "0035 Cliente"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(452, 183)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(218, 23)
        Me.Label5.TabIndex = 53
        Me.Label5.Tag = "hdr"
        Me.Label5.Text = "1758 Gestione di rete"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(35, 183)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(221, 23)
        Me.Label4.TabIndex = 52
        Me.Label4.Tag = "hdr"
        Me.Label4.Text = "0122 Ricezione eventi"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCode.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(273, 267)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(123, 22)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = "code"
        Me.txtCode.Text = "000001"
        Me.txtCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGSM
        '
        Me.txtGSM.BackColor = System.Drawing.SystemColors.Window
        Me.txtGSM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGSM.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGSM.Location = New System.Drawing.Point(41, 235)
        Me.txtGSM.Name = "txtGSM"
        Me.txtGSM.Size = New System.Drawing.Size(355, 22)
        Me.txtGSM.TabIndex = 5
        Me.txtGSM.Tag = "gsm"
        Me.txtGSM.Text = "+39 000 0000000"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(38, 269)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(143, 14)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "0322 Codice impianto"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(41, 218)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(123, 14)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "1297 Numero GSM"
        '
        'btnGoNET
        '
        Me.btnGoNET.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGoNET.Image = CType(resources.GetObject("btnGoNET.Image"), System.Drawing.Image)
        Me.btnGoNET.Location = New System.Drawing.Point(785, 232)
        Me.btnGoNET.Name = "btnGoNET"
        Me.btnGoNET.Size = New System.Drawing.Size(28, 28)
        Me.btnGoNET.TabIndex = 14
        Me.TT.SetToolTip(Me.btnGoNET, "0507 Avvio connessione")
        Me.btnGoNET.UseVisualStyleBackColor = True
        '
        'btnFindCust
        '
        Me.btnFindCust.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindCust.Image = CType(resources.GetObject("btnFindCust.Image"), System.Drawing.Image)
        Me.btnFindCust.Location = New System.Drawing.Point(329, 112)
        Me.btnFindCust.Name = "btnFindCust"
        Me.btnFindCust.Size = New System.Drawing.Size(28, 28)
        Me.btnFindCust.TabIndex = 2
        Me.TT.SetToolTip(Me.btnFindCust, "1761 Apri rubrica")
        Me.btnFindCust.UseVisualStyleBackColor = True
        '
        'txtIP
        '
        Me.txtIP.BackColor = System.Drawing.SystemColors.Window
        Me.txtIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIP.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP.Location = New System.Drawing.Point(455, 235)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(327, 22)
        Me.txtIP.TabIndex = 13
        Me.txtIP.Tag = "ip"
        Me.txtIP.Text = "http://www.axelweb.example:8080"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(455, 219)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(145, 14)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "1296 Indirizzo IP/DNS"
        '
        'btnNavigate
        '
        Me.btnNavigate.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnNavigate.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.HotTrack
        Me.btnNavigate.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnNavigate.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNavigate.Image = CType(resources.GetObject("btnNavigate.Image"), System.Drawing.Image)
        Me.btnNavigate.Location = New System.Drawing.Point(785, 282)
        Me.btnNavigate.Name = "btnNavigate"
        Me.btnNavigate.Size = New System.Drawing.Size(28, 28)
        Me.btnNavigate.TabIndex = 12
        Me.TT.SetToolTip(Me.btnNavigate, "3044 Avvia il browser")
        Me.btnNavigate.UseVisualStyleBackColor = True
        '
        'txtMW
        '
        Me.txtMW.BackColor = System.Drawing.SystemColors.Window
        Me.txtMW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMW.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMW.Location = New System.Drawing.Point(455, 285)
        Me.txtMW.Name = "txtMW"
        Me.txtMW.Size = New System.Drawing.Size(327, 22)
        Me.txtMW.TabIndex = 11
        Me.txtMW.Tag = "tel"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(455, 269)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 14)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "URL MyWeb"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(38, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 14)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "0063 Nome"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(452, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(335, 23)
        Me.Label3.TabIndex = 47
        Me.Label3.Tag = "hdr"
        Me.Label3.Text = "1755 Programmazione predefinita"
        '
        'txtPrg
        '
        Me.txtPrg.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPrg.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrg.Location = New System.Drawing.Point(520, 125)
        Me.txtPrg.Name = "txtPrg"
        Me.txtPrg.Size = New System.Drawing.Size(81, 22)
        Me.txtPrg.TabIndex = 46
        Me.txtPrg.Tag = "prg"
        Me.txtPrg.Text = "Taltavio Srl"
        Me.txtPrg.Visible = False
        '
        'txtID
        '
        Me.txtID.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtID.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID.Location = New System.Drawing.Point(219, 41)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(86, 22)
        Me.txtID.TabIndex = 39
        Me.txtID.Tag = "id"
        Me.txtID.Text = "ID"
        Me.txtID.Visible = False
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(38, 65)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(356, 22)
        Me.txtName.TabIndex = 0
        Me.txtName.Tag = "name"
        Me.txtName.Text = "Taltavio Srl"
        '
        'mnu
        '
        Me.mnu.AllowDrop = True
        Me.mnu.AllowMerge = False
        Me.mnu.BackColor = System.Drawing.SystemColors.Control
        Me.mnu.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnu.Size = New System.Drawing.Size(900, 24)
        Me.mnu.TabIndex = 24
        Me.mnu.Text = "mnuAnag"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewDoc, Me.mnuNewFav, Me.mnuUndo, Me.mnuSave, Me.ToolStripSeparator13, Me.mnuEditFav, Me.mnuEditCust, Me.mnuStartCOM, Me.mnuStartNET})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(70, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuNewFav
        '
        Me.mnuNewFav.Name = "mnuNewFav"
        Me.mnuNewFav.Size = New System.Drawing.Size(295, 22)
        Me.mnuNewFav.Text = "1759 Nuova programmazione"
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.Size = New System.Drawing.Size(295, 22)
        Me.mnuUndo.Text = "0120 Undo"
        '
        'mnuSave
        '
        Me.mnuSave.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuSave.MergeIndex = 2
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(295, 22)
        Me.mnuSave.Text = "0119 Salva"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(292, 6)
        '
        'mnuEditFav
        '
        Me.mnuEditFav.Name = "mnuEditFav"
        Me.mnuEditFav.Size = New System.Drawing.Size(295, 22)
        Me.mnuEditFav.Text = "1764 Apri programmazione predefinita"
        '
        'mnuEditCust
        '
        Me.mnuEditCust.Name = "mnuEditCust"
        Me.mnuEditCust.Size = New System.Drawing.Size(295, 22)
        Me.mnuEditCust.Text = "1757 Apri scheda cliente"
        '
        'mnuStartCOM
        '
        Me.mnuStartCOM.Name = "mnuStartCOM"
        Me.mnuStartCOM.Size = New System.Drawing.Size(295, 22)
        Me.mnuStartCOM.Text = "1762 Avvia connessione telefonica"
        Me.mnuStartCOM.Visible = False
        '
        'mnuStartNET
        '
        Me.mnuStartNET.Name = "mnuStartNET"
        Me.mnuStartNET.Size = New System.Drawing.Size(295, 22)
        Me.mnuStartNET.Text = "1763 Avvia connessione di rete"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView1, Me.mnuView2, Me.mnuView3})
        Me.mnuView.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuView.MergeIndex = 2
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(107, 20)
        Me.mnuView.Text = "0030 Visualizza"
        '
        'mnuView1
        '
        Me.mnuView1.Name = "mnuView1"
        Me.mnuView1.Size = New System.Drawing.Size(259, 22)
        Me.mnuView1.Text = "1109 Dati principali"
        '
        'mnuView2
        '
        Me.mnuView2.Checked = True
        Me.mnuView2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuView2.Name = "mnuView2"
        Me.mnuView2.Size = New System.Drawing.Size(259, 22)
        Me.mnuView2.Text = "0048 Documenti"
        '
        'mnuView3
        '
        Me.mnuView3.Name = "mnuView3"
        Me.mnuView3.Size = New System.Drawing.Size(259, 22)
        Me.mnuView3.Text = "1954 Programmazione avanzata"
        '
        'cmnuData
        '
        Me.cmnuData.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuData.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuCustFind, Me.cmnuCustDel})
        Me.cmnuData.Name = "cmnuData"
        Me.cmnuData.Size = New System.Drawing.Size(285, 48)
        '
        'cmnuCustFind
        '
        Me.cmnuCustFind.Name = "cmnuCustFind"
        Me.cmnuCustFind.Size = New System.Drawing.Size(284, 22)
        Me.cmnuCustFind.Text = "1761 Associa cliente"
        '
        'cmnuCustDel
        '
        Me.cmnuCustDel.Name = "cmnuCustDel"
        Me.cmnuCustDel.Size = New System.Drawing.Size(284, 22)
        Me.cmnuCustDel.Text = "1760 Elimina associazione cliente"
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave, Me.btnUndo, Me.btnSep1, Me.btnNew, Me.btnCopy, Me.btnEdit, Me.btnSep2, Me.btnTrash, Me.btnDel, Me.btnSep3, Me.btnSend})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(900, 39)
        Me.tlb.TabIndex = 21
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
        Me.btnUndo.Text = "ToolStripButton1"
        Me.btnUndo.ToolTipText = "0120 Undo"
        '
        'btnSep1
        '
        Me.btnSep1.Name = "btnSep1"
        Me.btnSep1.Size = New System.Drawing.Size(6, 39)
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(36, 36)
        Me.btnNew.Text = "0023 Nuovo"
        Me.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(36, 36)
        Me.btnCopy.Text = "0062 Crea copia"
        Me.btnCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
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
        'btnTrash
        '
        Me.btnTrash.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTrash.Image = CType(resources.GetObject("btnTrash.Image"), System.Drawing.Image)
        Me.btnTrash.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnTrash.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTrash.Name = "btnTrash"
        Me.btnTrash.Size = New System.Drawing.Size(36, 36)
        Me.btnTrash.Text = "0026 Elimina"
        Me.btnTrash.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnDel
        '
        Me.btnDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDel.Image = CType(resources.GetObject("btnDel.Image"), System.Drawing.Image)
        Me.btnDel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(36, 36)
        Me.btnDel.Text = "0026 Elimina"
        '
        'btnSep3
        '
        Me.btnSep3.Name = "btnSep3"
        Me.btnSep3.Size = New System.Drawing.Size(6, 39)
        '
        'btnSend
        '
        Me.btnSend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSend.Image = CType(resources.GetObject("btnSend.Image"), System.Drawing.Image)
        Me.btnSend.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(36, 36)
        Me.btnSend.Text = "1240 SEND MAIL"
        '
        'mnuPnl
        '
        Me.mnuPnl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenFav, Me.mnuDocDOC, Me.mnuAtt, Me.mnuForward2})
        Me.mnuPnl.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuPnl.MergeIndex = 1
        Me.mnuPnl.Name = "mnuPnl"
        Me.mnuPnl.Size = New System.Drawing.Size(135, 20)
        Me.mnuPnl.Text = "Scheda impianto 0034"
        '
        'mnuOpenFav
        '
        Me.mnuOpenFav.Name = "mnuOpenFav"
        Me.mnuOpenFav.Size = New System.Drawing.Size(250, 22)
        Me.mnuOpenFav.Text = "Apri programmazione predefinita"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Checked = True
        Me.ToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(199, 22)
        Me.ToolStripMenuItem1.Tag = "tabdata"
        Me.ToolStripMenuItem1.Text = "1109 Dati impianto"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(199, 22)
        Me.ToolStripMenuItem2.Tag = "tabdoc"
        Me.ToolStripMenuItem2.Text = "0048 Documenti"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(199, 22)
        Me.ToolStripMenuItem3.Tag = "tabeol"
        Me.ToolStripMenuItem3.Text = "1178 EOL"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(199, 22)
        Me.ToolStripMenuItem4.Tag = "tabatt"
        Me.ToolStripMenuItem4.Text = "1177 Att"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(165, 22)
        Me.ToolStripMenuItem14.Text = "Programmazione"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(165, 22)
        Me.ToolStripMenuItem15.Text = "Analisi di sistema"
        '
        'tmr
        '
        Me.tmr.Interval = 15
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'FSW
        '
        Me.FSW.EnableRaisingEvents = True
        Me.FSW.SynchronizingObject = Me
        '
        'fPnl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 443)
        Me.Controls.Add(Me.tbs)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "fPnl"
        Me.Text = "0034 Scheda impianto"
        Me.cmnuDoc.ResumeLayout(False)
        Me.cmnuNew.ResumeLayout(False)
        Me.tabatt.ResumeLayout(False)
        Me.tabatt.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlEol.ResumeLayout(False)
        Me.pnlEol.PerformLayout()
        Me.tlbEOL.ResumeLayout(False)
        Me.tlbEOL.PerformLayout()
        Me.tabdoc.ResumeLayout(False)
        Me.tbs.ResumeLayout(False)
        Me.tabdata.ResumeLayout(False)
        Me.tabdata.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.cmnuData.ResumeLayout(False)
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        CType(Me.FSW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
