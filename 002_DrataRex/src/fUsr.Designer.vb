<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fUsr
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fUsr))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1755 Programmazione predefinita", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0045 Files di programmazione", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1390 Memorie eventi (*.mem)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0047 Analisi di sistema (*.pr_)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MyWeb", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup6 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1776 Altri documenti (*.*)", System.Windows.Forms.HorizontalAlignment.Left)
        Me.cmnuDoc = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetTile = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuSetIco = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuTrash = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAtt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPnl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenFav = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTrash = New System.Windows.Forms.ToolStripButton()
        Me.btnDel = New System.Windows.Forms.ToolStripButton()
        Me.btnSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSend = New System.Windows.Forms.ToolStripButton()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.tabdoc = New System.Windows.Forms.TabPage()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cname = New System.Windows.Forms.ColumnHeader()
        Me.cdetail = New System.Windows.Forms.ColumnHeader()
        Me.clastmodified = New System.Windows.Forms.ColumnHeader()
        Me.csize = New System.Windows.Forms.ColumnHeader()
        Me.tabData = New System.Windows.Forms.TabPage()
        Me.pnlOper = New System.Windows.Forms.Panel()
        Me.picEyeNo = New System.Windows.Forms.PictureBox()
        Me.picEye = New System.Windows.Forms.PictureBox()
        Me.cmbLvl = New System.Windows.Forms.ComboBox()
        Me.txtLvl = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.lblUsrOB = New System.Windows.Forms.Label()
        Me.lblPwdOB = New System.Windows.Forms.Label()
        Me.txtUid = New System.Windows.Forms.TextBox()
        Me.pnlCloud = New System.Windows.Forms.Panel()
        Me.picEyeNo2 = New System.Windows.Forms.PictureBox()
        Me.picEye2 = New System.Windows.Forms.PictureBox()
        Me.txtCloudUsr = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblCloud = New System.Windows.Forms.Label()
        Me.txtCloudPwd = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkT2 = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtHASH = New System.Windows.Forms.TextBox()
        Me.chkRptMonth = New System.Windows.Forms.CheckBox()
        Me.chkRptDay = New System.Windows.Forms.CheckBox()
        Me.txtTo2 = New System.Windows.Forms.TextBox()
        Me.txtTo0 = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkT0 = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbs = New System.Windows.Forms.TabControl()
        Me.cmnuDoc.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.tabdoc.SuspendLayout()
        Me.tabData.SuspendLayout()
        Me.pnlOper.SuspendLayout()
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCloud.SuspendLayout()
        CType(Me.picEyeNo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEye2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbs.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmnuDoc
        '
        Me.cmnuDoc.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnuDoc.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuView, Me.cmnuGroup, Me.ToolStripSeparator11, Me.cmnuSend, Me.ToolStripSeparator10, Me.cmnuImport, Me.cmnuOpen, Me.ToolStripSeparator9, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.ToolStripSeparator4, Me.cmnuTrash, Me.cmnuDel, Me.cmnuRen})
        Me.cmnuDoc.Name = "mnuDoc"
        Me.cmnuDoc.OwnerItem = Me.mnuEdit
        Me.cmnuDoc.Size = New System.Drawing.Size(190, 270)
        '
        'cmnuView
        '
        Me.cmnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSetTile, Me.cmnuSetDetail, Me.cmnuSetList, Me.cmnuSetIco})
        Me.cmnuView.Name = "cmnuView"
        Me.cmnuView.Size = New System.Drawing.Size(189, 22)
        Me.cmnuView.Text = "0030 Visualizza"
        '
        'cmnuSetTile
        '
        Me.cmnuSetTile.Name = "cmnuSetTile"
        Me.cmnuSetTile.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetTile.Text = "1767 Titoli"
        '
        'cmnuSetDetail
        '
        Me.cmnuSetDetail.Checked = True
        Me.cmnuSetDetail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnuSetDetail.Name = "cmnuSetDetail"
        Me.cmnuSetDetail.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetDetail.Text = "1768 Dettagli"
        '
        'cmnuSetList
        '
        Me.cmnuSetList.Name = "cmnuSetList"
        Me.cmnuSetList.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetList.Text = "1769 Elenco"
        '
        'cmnuSetIco
        '
        Me.cmnuSetIco.Name = "cmnuSetIco"
        Me.cmnuSetIco.Size = New System.Drawing.Size(159, 22)
        Me.cmnuSetIco.Text = "1770 Icone"
        '
        'cmnuGroup
        '
        Me.cmnuGroup.Checked = True
        Me.cmnuGroup.CheckOnClick = True
        Me.cmnuGroup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmnuGroup.Name = "cmnuGroup"
        Me.cmnuGroup.Size = New System.Drawing.Size(189, 22)
        Me.cmnuGroup.Text = "1766 Raggruppa"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(186, 6)
        '
        'cmnuSend
        '
        Me.cmnuSend.Name = "cmnuSend"
        Me.cmnuSend.Size = New System.Drawing.Size(189, 22)
        Me.cmnuSend.Text = "1240 Send mail"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(186, 6)
        '
        'cmnuImport
        '
        Me.cmnuImport.Name = "cmnuImport"
        Me.cmnuImport.Size = New System.Drawing.Size(189, 22)
        Me.cmnuImport.Text = "0042 Importa"
        '
        'cmnuOpen
        '
        Me.cmnuOpen.Name = "cmnuOpen"
        Me.cmnuOpen.Size = New System.Drawing.Size(189, 22)
        Me.cmnuOpen.Text = "1204 Apri"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(186, 6)
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.Size = New System.Drawing.Size(189, 22)
        Me.cmnuCopy.Text = "0062 Crea copia"
        '
        'cmnuCut
        '
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.Size = New System.Drawing.Size(189, 22)
        Me.cmnuCut.Text = "0109 Taglia"
        Me.cmnuCut.Visible = False
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.Size = New System.Drawing.Size(189, 22)
        Me.cmnuPaste.Text = "0124 Incolla"
        Me.cmnuPaste.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(186, 6)
        '
        'cmnuTrash
        '
        Me.cmnuTrash.Image = CType(resources.GetObject("cmnuTrash.Image"), System.Drawing.Image)
        Me.cmnuTrash.Name = "cmnuTrash"
        Me.cmnuTrash.Size = New System.Drawing.Size(189, 22)
        Me.cmnuTrash.Text = "0026 Elimina"
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.Size = New System.Drawing.Size(189, 22)
        Me.cmnuDel.Text = "0026 Elimina"
        '
        'cmnuRen
        '
        Me.cmnuRen.Name = "cmnuRen"
        Me.cmnuRen.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRen.Size = New System.Drawing.Size(189, 22)
        Me.cmnuRen.Text = "0069 Rinomina"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDown = Me.cmnuDoc
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(111, 20)
        Me.mnuEdit.Text = "0024 modifica"
        '
        'mnuAtt
        '
        Me.mnuAtt.Name = "mnuAtt"
        Me.mnuAtt.Size = New System.Drawing.Size(250, 22)
        Me.mnuAtt.Text = "Eventi attesi"
        '
        'mnuDoc
        '
        Me.mnuDoc.Name = "mnuDoc"
        Me.mnuDoc.Size = New System.Drawing.Size(250, 22)
        Me.mnuDoc.Text = "Documenti"
        '
        'mnuForward
        '
        Me.mnuForward.Name = "mnuForward"
        Me.mnuForward.Size = New System.Drawing.Size(250, 22)
        Me.mnuForward.Text = "Regole per deviazione eventi"
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "Px04")
        Me.iml.Images.SetKeyName(1, "fav")
        Me.iml.Images.SetKeyName(2, "prg")
        Me.iml.Images.SetKeyName(3, "mem")
        Me.iml.Images.SetKeyName(4, "prm")
        Me.iml.Images.SetKeyName(5, "mw")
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
        'mnuPnl
        '
        Me.mnuPnl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenFav, Me.mnuDoc, Me.mnuAtt, Me.mnuForward})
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
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave, Me.btnSep1, Me.btnNew, Me.btnCopy, Me.btnEdit, Me.btnSep2, Me.btnTrash, Me.btnDel, Me.btnSep3, Me.btnSend})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(808, 39)
        Me.tlb.TabIndex = 21
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(36, 36)
        Me.btnSave.Text = "0119 Salva"
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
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
        Me.btnDel.Text = "ToolStripButton1"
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
        'mnu
        '
        Me.mnu.AllowMerge = False
        Me.mnu.BackColor = System.Drawing.SystemColors.Control
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnu.Size = New System.Drawing.Size(808, 24)
        Me.mnu.TabIndex = 24
        Me.mnu.Text = "mnuAnag"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(79, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(149, 22)
        Me.mnuSave.Text = "0119 Salva"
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
        Me.mnuView1.Size = New System.Drawing.Size(199, 22)
        Me.mnuView1.Tag = "tabdata"
        Me.mnuView1.Text = "1109 Dati impianto"
        '
        'mnuView2
        '
        Me.mnuView2.Name = "mnuView2"
        Me.mnuView2.Size = New System.Drawing.Size(199, 22)
        Me.mnuView2.Tag = "tabdoc"
        Me.mnuView2.Text = "0048 Documenti"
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
        'tabdoc
        '
        Me.tabdoc.BackColor = System.Drawing.SystemColors.Window
        Me.tabdoc.Controls.Add(Me.lsw)
        Me.tabdoc.Location = New System.Drawing.Point(4, 29)
        Me.tabdoc.Name = "tabdoc"
        Me.tabdoc.Size = New System.Drawing.Size(800, 335)
        Me.tabdoc.TabIndex = 0
        Me.tabdoc.Text = "0048 Doc"
        '
        'lsw
        '
        Me.lsw.BackColor = System.Drawing.SystemColors.Info
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cname, Me.cdetail, Me.clastmodified, Me.csize})
        Me.lsw.ContextMenuStrip = Me.cmnuDoc
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.lsw.LargeImageList = Me.iml
        Me.lsw.Location = New System.Drawing.Point(0, 0)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(800, 335)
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
        'tabData
        '
        Me.tabData.BackColor = System.Drawing.SystemColors.Control
        Me.tabData.Controls.Add(Me.pnlOper)
        Me.tabData.Controls.Add(Me.pnlCloud)
        Me.tabData.Controls.Add(Me.chkRptMonth)
        Me.tabData.Controls.Add(Me.chkRptDay)
        Me.tabData.Controls.Add(Me.txtTo2)
        Me.tabData.Controls.Add(Me.txtTo0)
        Me.tabData.Controls.Add(Me.txtEmail)
        Me.tabData.Controls.Add(Me.TextBox9)
        Me.tabData.Controls.Add(Me.txtName)
        Me.tabData.Controls.Add(Me.lblTitle)
        Me.tabData.Controls.Add(Me.Label4)
        Me.tabData.Controls.Add(Me.chkT0)
        Me.tabData.Controls.Add(Me.Label15)
        Me.tabData.Controls.Add(Me.Label2)
        Me.tabData.Location = New System.Drawing.Point(4, 29)
        Me.tabData.Name = "tabData"
        Me.tabData.Size = New System.Drawing.Size(800, 335)
        Me.tabData.TabIndex = 3
        Me.tabData.Text = "1109 Dati principali"
        '
        'pnlOper
        '
        Me.pnlOper.Controls.Add(Me.picEyeNo)
        Me.pnlOper.Controls.Add(Me.picEye)
        Me.pnlOper.Controls.Add(Me.cmbLvl)
        Me.pnlOper.Controls.Add(Me.txtLvl)
        Me.pnlOper.Controls.Add(Me.Label1)
        Me.pnlOper.Controls.Add(Me.txtPwd)
        Me.pnlOper.Controls.Add(Me.lblUsrOB)
        Me.pnlOper.Controls.Add(Me.lblPwdOB)
        Me.pnlOper.Controls.Add(Me.txtUid)
        Me.pnlOper.Location = New System.Drawing.Point(8, 135)
        Me.pnlOper.Name = "pnlOper"
        Me.pnlOper.Size = New System.Drawing.Size(379, 154)
        Me.pnlOper.TabIndex = 84
        '
        'picEyeNo
        '
        Me.picEyeNo.BackColor = System.Drawing.Color.White
        Me.picEyeNo.Image = CType(resources.GetObject("picEyeNo.Image"), System.Drawing.Image)
        Me.picEyeNo.Location = New System.Drawing.Point(307, 97)
        Me.picEyeNo.Name = "picEyeNo"
        Me.picEyeNo.Size = New System.Drawing.Size(24, 20)
        Me.picEyeNo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEyeNo.TabIndex = 95
        Me.picEyeNo.TabStop = False
        Me.picEyeNo.Visible = False
        '
        'picEye
        '
        Me.picEye.BackColor = System.Drawing.Color.White
        Me.picEye.Image = CType(resources.GetObject("picEye.Image"), System.Drawing.Image)
        Me.picEye.Location = New System.Drawing.Point(341, 119)
        Me.picEye.Name = "picEye"
        Me.picEye.Size = New System.Drawing.Size(24, 20)
        Me.picEye.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEye.TabIndex = 94
        Me.picEye.TabStop = False
        '
        'cmbLvl
        '
        Me.cmbLvl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLvl.FormattingEnabled = True
        Me.cmbLvl.Items.AddRange(New Object() {"Operator", "Administrator"})
        Me.cmbLvl.Location = New System.Drawing.Point(14, 22)
        Me.cmbLvl.Name = "cmbLvl"
        Me.cmbLvl.Size = New System.Drawing.Size(352, 22)
        Me.cmbLvl.TabIndex = 86
        '
        'txtLvl
        '
        Me.txtLvl.BackColor = System.Drawing.SystemColors.Window
        Me.txtLvl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLvl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLvl.Location = New System.Drawing.Point(220, 0)
        Me.txtLvl.Name = "txtLvl"
        Me.txtLvl.Size = New System.Drawing.Size(98, 22)
        Me.txtLvl.TabIndex = 85
        Me.txtLvl.Tag = "lvl"
        Me.txtLvl.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 14)
        Me.Label1.TabIndex = 84
        Me.Label1.Text = "0898 Profilo"
        '
        'txtPwd
        '
        Me.txtPwd.BackColor = System.Drawing.SystemColors.Window
        Me.txtPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPwd.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(14, 118)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(352, 22)
        Me.txtPwd.TabIndex = 83
        Me.txtPwd.Tag = "pwd"
        '
        'lblUsrOB
        '
        Me.lblUsrOB.AutoSize = True
        Me.lblUsrOB.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsrOB.Location = New System.Drawing.Point(12, 53)
        Me.lblUsrOB.Name = "lblUsrOB"
        Me.lblUsrOB.Size = New System.Drawing.Size(107, 14)
        Me.lblUsrOB.TabIndex = 80
        Me.lblUsrOB.Text = "0063 Username"
        '
        'lblPwdOB
        '
        Me.lblPwdOB.AutoSize = True
        Me.lblPwdOB.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPwdOB.Location = New System.Drawing.Point(12, 101)
        Me.lblPwdOB.Name = "lblPwdOB"
        Me.lblPwdOB.Size = New System.Drawing.Size(105, 14)
        Me.lblPwdOB.TabIndex = 82
        Me.lblPwdOB.Text = "0003 Password"
        '
        'txtUid
        '
        Me.txtUid.BackColor = System.Drawing.SystemColors.Window
        Me.txtUid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUid.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUid.Location = New System.Drawing.Point(14, 69)
        Me.txtUid.Name = "txtUid"
        Me.txtUid.Size = New System.Drawing.Size(352, 22)
        Me.txtUid.TabIndex = 81
        Me.txtUid.Tag = "uid"
        '
        'pnlCloud
        '
        Me.pnlCloud.Controls.Add(Me.picEyeNo2)
        Me.pnlCloud.Controls.Add(Me.picEye2)
        Me.pnlCloud.Controls.Add(Me.txtCloudUsr)
        Me.pnlCloud.Controls.Add(Me.PictureBox1)
        Me.pnlCloud.Controls.Add(Me.lblCloud)
        Me.pnlCloud.Controls.Add(Me.txtCloudPwd)
        Me.pnlCloud.Controls.Add(Me.Label6)
        Me.pnlCloud.Controls.Add(Me.chkT2)
        Me.pnlCloud.Controls.Add(Me.Label8)
        Me.pnlCloud.Controls.Add(Me.txtHASH)
        Me.pnlCloud.Location = New System.Drawing.Point(424, 163)
        Me.pnlCloud.Name = "pnlCloud"
        Me.pnlCloud.Size = New System.Drawing.Size(367, 126)
        Me.pnlCloud.TabIndex = 90
        '
        'picEyeNo2
        '
        Me.picEyeNo2.BackColor = System.Drawing.Color.White
        Me.picEyeNo2.Image = CType(resources.GetObject("picEyeNo2.Image"), System.Drawing.Image)
        Me.picEyeNo2.Location = New System.Drawing.Point(204, 69)
        Me.picEyeNo2.Name = "picEyeNo2"
        Me.picEyeNo2.Size = New System.Drawing.Size(24, 20)
        Me.picEyeNo2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEyeNo2.TabIndex = 97
        Me.picEyeNo2.TabStop = False
        Me.picEyeNo2.Visible = False
        '
        'picEye2
        '
        Me.picEye2.BackColor = System.Drawing.Color.White
        Me.picEye2.Image = CType(resources.GetObject("picEye2.Image"), System.Drawing.Image)
        Me.picEye2.Location = New System.Drawing.Point(238, 91)
        Me.picEye2.Name = "picEye2"
        Me.picEye2.Size = New System.Drawing.Size(24, 20)
        Me.picEye2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEye2.TabIndex = 96
        Me.picEye2.TabStop = False
        '
        'txtCloudUsr
        '
        Me.txtCloudUsr.BackColor = System.Drawing.SystemColors.Window
        Me.txtCloudUsr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloudUsr.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCloudUsr.Location = New System.Drawing.Point(0, 42)
        Me.txtCloudUsr.Name = "txtCloudUsr"
        Me.txtCloudUsr.Size = New System.Drawing.Size(263, 22)
        Me.txtCloudUsr.TabIndex = 73
        Me.txtCloudUsr.Tag = "cloudusr"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(269, 31)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(81, 82)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 89
        Me.PictureBox1.TabStop = False
        '
        'lblCloud
        '
        Me.lblCloud.AutoSize = True
        Me.lblCloud.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloud.Location = New System.Drawing.Point(134, 15)
        Me.lblCloud.Name = "lblCloud"
        Me.lblCloud.Size = New System.Drawing.Size(230, 13)
        Me.lblCloud.TabIndex = 88
        Me.lblCloud.Tag = "NOTE"
        Me.lblCloud.Text = "1952 credenziali per ricezione notifiche"
        Me.lblCloud.Visible = False
        '
        'txtCloudPwd
        '
        Me.txtCloudPwd.BackColor = System.Drawing.SystemColors.Window
        Me.txtCloudPwd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCloudPwd.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCloudPwd.Location = New System.Drawing.Point(0, 90)
        Me.txtCloudPwd.Name = "txtCloudPwd"
        Me.txtCloudPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtCloudPwd.Size = New System.Drawing.Size(263, 22)
        Me.txtCloudPwd.TabIndex = 77
        Me.txtCloudPwd.Tag = "cloudpwd"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(0, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 14)
        Me.Label6.TabIndex = 80
        Me.Label6.Text = "0063 Username"
        '
        'chkT2
        '
        Me.chkT2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkT2.AutoSize = True
        Me.chkT2.Checked = True
        Me.chkT2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkT2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkT2.Location = New System.Drawing.Point(0, 1)
        Me.chkT2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkT2.Name = "chkT2"
        Me.chkT2.Size = New System.Drawing.Size(186, 18)
        Me.chkT2.TabIndex = 74
        Me.chkT2.Tag = ""
        Me.chkT2.Text = "2058 Abilita notifica cloud"
        Me.chkT2.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(0, 73)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 14)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "0003 Password"
        '
        'txtHASH
        '
        Me.txtHASH.BackColor = System.Drawing.SystemColors.Control
        Me.txtHASH.Location = New System.Drawing.Point(1, 119)
        Me.txtHASH.Name = "txtHASH"
        Me.txtHASH.ReadOnly = True
        Me.txtHASH.Size = New System.Drawing.Size(350, 22)
        Me.txtHASH.TabIndex = 87
        Me.txtHASH.Visible = False
        '
        'chkRptMonth
        '
        Me.chkRptMonth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRptMonth.AutoSize = True
        Me.chkRptMonth.Checked = True
        Me.chkRptMonth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRptMonth.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRptMonth.Location = New System.Drawing.Point(661, 7)
        Me.chkRptMonth.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkRptMonth.Name = "chkRptMonth"
        Me.chkRptMonth.Size = New System.Drawing.Size(214, 18)
        Me.chkRptMonth.TabIndex = 86
        Me.chkRptMonth.Tag = ""
        Me.chkRptMonth.Text = "0099 Invia report settimanale"
        Me.chkRptMonth.UseVisualStyleBackColor = True
        Me.chkRptMonth.Visible = False
        '
        'chkRptDay
        '
        Me.chkRptDay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRptDay.AutoSize = True
        Me.chkRptDay.Checked = True
        Me.chkRptDay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRptDay.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRptDay.Location = New System.Drawing.Point(448, 7)
        Me.chkRptDay.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkRptDay.Name = "chkRptDay"
        Me.chkRptDay.Size = New System.Drawing.Size(207, 18)
        Me.chkRptDay.TabIndex = 85
        Me.chkRptDay.Tag = ""
        Me.chkRptDay.Text = "0098 Invia report giornaliero"
        Me.chkRptDay.UseVisualStyleBackColor = True
        Me.chkRptDay.Visible = False
        '
        'txtTo2
        '
        Me.txtTo2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTo2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo2.Location = New System.Drawing.Point(608, 32)
        Me.txtTo2.Name = "txtTo2"
        Me.txtTo2.Size = New System.Drawing.Size(37, 22)
        Me.txtTo2.TabIndex = 76
        Me.txtTo2.Tag = "to2"
        Me.txtTo2.Text = "to2"
        Me.txtTo2.Visible = False
        '
        'txtTo0
        '
        Me.txtTo0.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTo0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTo0.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo0.Location = New System.Drawing.Point(608, 55)
        Me.txtTo0.Name = "txtTo0"
        Me.txtTo0.Size = New System.Drawing.Size(37, 22)
        Me.txtTo0.TabIndex = 71
        Me.txtTo0.Tag = "to0"
        Me.txtTo0.Text = "to0"
        Me.txtTo0.Visible = False
        '
        'txtEmail
        '
        Me.txtEmail.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(424, 85)
        Me.txtEmail.Multiline = True
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(351, 57)
        Me.txtEmail.TabIndex = 14
        Me.txtEmail.Tag = "email"
        '
        'TextBox9
        '
        Me.TextBox9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox9.Location = New System.Drawing.Point(253, 60)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(86, 22)
        Me.TextBox9.TabIndex = 39
        Me.TextBox9.Tag = "id"
        Me.TextBox9.Text = "ID"
        Me.TextBox9.Visible = False
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(22, 85)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(351, 22)
        Me.txtName.TabIndex = 7
        Me.txtName.Tag = "name"
        Me.txtName.Text = "Cliente Demo Spa"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(17, 25)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(145, 25)
        Me.lblTitle.TabIndex = 69
        Me.lblTitle.Tag = "hdr"
        Me.lblTitle.Text = "0035 Cliente"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(419, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(164, 25)
        Me.Label4.TabIndex = 52
        Me.Label4.Tag = "hdr"
        Me.Label4.Text = "1177 Notifiche"
        '
        'chkT0
        '
        Me.chkT0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkT0.AutoSize = True
        Me.chkT0.Checked = True
        Me.chkT0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkT0.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkT0.Location = New System.Drawing.Point(424, 59)
        Me.chkT0.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkT0.Name = "chkT0"
        Me.chkT0.Size = New System.Drawing.Size(178, 18)
        Me.chkT0.TabIndex = 37
        Me.chkT0.Tag = ""
        Me.chkT0.Text = "1121 Abilita notifica mail"
        Me.chkT0.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(634, 71)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(142, 14)
        Me.Label15.TabIndex = 27
        Me.Label15.Tag = "NOTE"
        Me.Label15.Text = "1112 Indirizzo/i email"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(18, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 14)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "0063 Nome"
        '
        'tbs
        '
        Me.tbs.Controls.Add(Me.tabData)
        Me.tbs.Controls.Add(Me.tabdoc)
        Me.tbs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbs.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbs.Location = New System.Drawing.Point(0, 63)
        Me.tbs.Name = "tbs"
        Me.tbs.Padding = New System.Drawing.Point(6, 6)
        Me.tbs.SelectedIndex = 0
        Me.tbs.Size = New System.Drawing.Size(808, 368)
        Me.tbs.TabIndex = 19
        '
        'fUsr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(808, 431)
        Me.Controls.Add(Me.tbs)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "fUsr"
        Me.Text = "0035 Cliente"
        Me.cmnuDoc.ResumeLayout(False)
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tabdoc.ResumeLayout(False)
        Me.tabData.ResumeLayout(False)
        Me.tabData.PerformLayout()
        Me.pnlOper.ResumeLayout(False)
        Me.pnlOper.PerformLayout()
        CType(Me.picEyeNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCloud.ResumeLayout(False)
        Me.pnlCloud.PerformLayout()
        CType(Me.picEyeNo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEye2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents iml As System.Windows.Forms.ImageList
    Friend WithEvents cmnuDoc As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTrash As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPnl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenFav As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAtt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlb As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnTrash As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSetTile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSetDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSetList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSetIco As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmr As System.Windows.Forms.Timer
    Friend WithEvents cmnuSend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabdoc As System.Windows.Forms.TabPage
    Friend WithEvents lsw As System.Windows.Forms.ListView
    Friend WithEvents cname As System.Windows.Forms.ColumnHeader
    Friend WithEvents cdetail As System.Windows.Forms.ColumnHeader
    Friend WithEvents clastmodified As System.Windows.Forms.ColumnHeader
    Friend WithEvents csize As System.Windows.Forms.ColumnHeader
    Friend WithEvents tabData As System.Windows.Forms.TabPage
    Friend WithEvents txtTo0 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkT0 As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbs As System.Windows.Forms.TabControl
    Friend WithEvents chkT2 As System.Windows.Forms.CheckBox
    Friend WithEvents txtCloudUsr As System.Windows.Forms.TextBox
    Friend WithEvents txtTo2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCloudPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtUid As System.Windows.Forms.TextBox
    Friend WithEvents lblUsrOB As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents lblPwdOB As System.Windows.Forms.Label
    Friend WithEvents pnlOper As System.Windows.Forms.Panel
    Friend WithEvents cmbLvl As System.Windows.Forms.ComboBox
    Friend WithEvents txtLvl As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkRptMonth As System.Windows.Forms.CheckBox
    Friend WithEvents chkRptDay As System.Windows.Forms.CheckBox
    Friend WithEvents txtHASH As System.Windows.Forms.TextBox
    Friend WithEvents lblCloud As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlCloud As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents picEyeNo As System.Windows.Forms.PictureBox
    Friend WithEvents picEye As System.Windows.Forms.PictureBox
    Friend WithEvents picEyeNo2 As System.Windows.Forms.PictureBox
    Friend WithEvents picEye2 As System.Windows.Forms.PictureBox
End Class
