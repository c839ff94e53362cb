<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep = New System.Windows.Forms.ToolStripSeparator()
        Me.ApriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuOpenAnag = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuPanels = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCust = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRec1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuEol = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDbEol = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuNotifiche = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuAtt = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDbAtt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuAttUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuRecStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRecStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuRecStartAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrash = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrash2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIcon16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIcon32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIcon48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMDI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCfgLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCfgTTS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCfgMailing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaltavioCloud = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCfgRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImages = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEOL = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProtocolloCONTACTIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProtocolloSIAAXIAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TALTAVIOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMdm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXREC = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOper = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCloseMdiChild = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFW = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.GestioneBackupImpiantiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWinCascata = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWinVert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWinHor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuInfoSW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLic = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOpen = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmnuRec2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuEol2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDbEol2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuNotifiche2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuRecStart2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRecStop2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuRecStartAuto2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ddRec = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuArchive = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnSep = New System.Windows.Forms.ToolStripSeparator()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ddCust = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ddPanels = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ddATT = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmnuRec3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAtt2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDbAtt2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuAttUpdate2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ddTrash = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.icoNotify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.EventiAttesiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrLic2 = New System.Windows.Forms.Timer(Me.components)
        Me.mnu.SuspendLayout()
        Me.cmnuOpenAnag.SuspendLayout()
        Me.cmnuRec1.SuspendLayout()
        Me.cmnuRec2.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.cmnuRec3.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu
        '
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.GripMargin = New System.Windows.Forms.Padding(0)
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuWin, Me.mnuInfo, Me.mnuLic})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.MdiWindowListItem = Me.mnuWin
        Me.mnu.Name = "mnu"
        Me.mnu.Padding = New System.Windows.Forms.Padding(0)
        Me.mnu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnu.ShowItemToolTips = True
        Me.mnu.Size = New System.Drawing.Size(984, 32)
        Me.mnu.Stretch = False
        Me.mnu.TabIndex = 4
        Me.mnu.Text = "mnu"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSep, Me.ApriToolStripMenuItem, Me.mnuRec, Me.mnuTrash, Me.ToolStripSeparator5, Me.mnuConfig, Me.ToolStripSeparator7, Me.mnuCloseMdiChild, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Padding = New System.Windows.Forms.Padding(6, 7, 6, 7)
        Me.mnuFile.Size = New System.Drawing.Size(80, 32)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuSep
        '
        Me.mnuSep.Name = "mnuSep"
        Me.mnuSep.Size = New System.Drawing.Size(320, 6)
        '
        'ApriToolStripMenuItem
        '
        Me.ApriToolStripMenuItem.DropDown = Me.cmnuOpenAnag
        Me.ApriToolStripMenuItem.Name = "ApriToolStripMenuItem"
        Me.ApriToolStripMenuItem.Size = New System.Drawing.Size(323, 22)
        Me.ApriToolStripMenuItem.Text = "0056 Anagrafiche"
        '
        'cmnuOpenAnag
        '
        Me.cmnuOpenAnag.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuPanels, Me.cmnuCust})
        Me.cmnuOpenAnag.Name = "cmnuOpenAnag"
        Me.cmnuOpenAnag.OwnerItem = Me.btnOpen
        Me.cmnuOpenAnag.Size = New System.Drawing.Size(184, 48)
        '
        'cmnuPanels
        '
        Me.cmnuPanels.Name = "cmnuPanels"
        Me.cmnuPanels.Size = New System.Drawing.Size(183, 22)
        Me.cmnuPanels.Text = "1331 Elenco impianti"
        '
        'cmnuCust
        '
        Me.cmnuCust.Name = "cmnuCust"
        Me.cmnuCust.Size = New System.Drawing.Size(183, 22)
        Me.cmnuCust.Text = "0058 Elenco clienti"
        '
        'mnuRec
        '
        Me.mnuRec.DropDown = Me.cmnuRec1
        Me.mnuRec.Name = "mnuRec"
        Me.mnuRec.Size = New System.Drawing.Size(323, 22)
        Me.mnuRec.Text = "1890 Servizio ricezione e notifica eventi"
        '
        'cmnuRec1
        '
        Me.cmnuRec1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuEol, Me.cmnuDbEol, Me.cmnuNotifiche, Me.ToolStripSeparator11, Me.cmnuAtt, Me.cmnuDbAtt, Me.ToolStripSeparator9, Me.cmnuAttUpdate, Me.ToolStripSeparator16, Me.cmnuRecStart, Me.cmnuRecStop, Me.ToolStripSeparator14, Me.cmnuRecStartAuto})
        Me.cmnuRec1.Name = "cmnu1"
        Me.cmnuRec1.OwnerItem = Me.mnuRec
        Me.cmnuRec1.Size = New System.Drawing.Size(302, 226)
        '
        'cmnuEol
        '
        Me.cmnuEol.Name = "cmnuEol"
        Me.cmnuEol.Size = New System.Drawing.Size(301, 22)
        Me.cmnuEol.Tag = "0589 Eventi in linea"
        Me.cmnuEol.Text = "0589 Eventi in linea"
        '
        'cmnuDbEol
        '
        Me.cmnuDbEol.Name = "cmnuDbEol"
        Me.cmnuDbEol.Size = New System.Drawing.Size(301, 22)
        Me.cmnuDbEol.Tag = "0017 Archivio eventi"
        Me.cmnuDbEol.Text = "0017 Archivio eventi"
        '
        'cmnuNotifiche
        '
        Me.cmnuNotifiche.Name = "cmnuNotifiche"
        Me.cmnuNotifiche.Size = New System.Drawing.Size(301, 22)
        Me.cmnuNotifiche.Tag = "1967 Archivio notifiche"
        Me.cmnuNotifiche.Text = "1967 Archivio notifiche"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(298, 6)
        '
        'cmnuAtt
        '
        Me.cmnuAtt.Name = "cmnuAtt"
        Me.cmnuAtt.Size = New System.Drawing.Size(301, 22)
        Me.cmnuAtt.Tag = "1178 Eventi attesi"
        Me.cmnuAtt.Text = "1178 Eventi attesi"
        '
        'cmnuDbAtt
        '
        Me.cmnuDbAtt.Name = "cmnuDbAtt"
        Me.cmnuDbAtt.Size = New System.Drawing.Size(301, 22)
        Me.cmnuDbAtt.Tag = "2380 Archivio eventi attesi"
        Me.cmnuDbAtt.Text = "2380 Archivio eventi attesi"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(298, 6)
        '
        'cmnuAttUpdate
        '
        Me.cmnuAttUpdate.Name = "cmnuAttUpdate"
        Me.cmnuAttUpdate.Size = New System.Drawing.Size(301, 22)
        Me.cmnuAttUpdate.Tag = "0833 Aggiorna tabella odierna eventi attesi"
        Me.cmnuAttUpdate.Text = "0833 Aggiorna tabella odierna eventi attesi"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(298, 6)
        '
        'cmnuRecStart
        '
        Me.cmnuRecStart.Enabled = False
        Me.cmnuRecStart.Image = CType(resources.GetObject("cmnuRecStart.Image"), System.Drawing.Image)
        Me.cmnuRecStart.Name = "cmnuRecStart"
        Me.cmnuRecStart.Size = New System.Drawing.Size(301, 22)
        Me.cmnuRecStart.Tag = "1964 Avvia servizio"
        Me.cmnuRecStart.Text = "1964 Avvia servizio"
        '
        'cmnuRecStop
        '
        Me.cmnuRecStop.Enabled = False
        Me.cmnuRecStop.Image = CType(resources.GetObject("cmnuRecStop.Image"), System.Drawing.Image)
        Me.cmnuRecStop.Name = "cmnuRecStop"
        Me.cmnuRecStop.Size = New System.Drawing.Size(301, 22)
        Me.cmnuRecStop.Tag = "1965 Arresta servizio"
        Me.cmnuRecStop.Text = "1965 Arresta servizio"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(298, 6)
        '
        'cmnuRecStartAuto
        '
        Me.cmnuRecStartAuto.CheckOnClick = True
        Me.cmnuRecStartAuto.Name = "cmnuRecStartAuto"
        Me.cmnuRecStartAuto.Size = New System.Drawing.Size(301, 22)
        Me.cmnuRecStartAuto.Tag = "1966 Avvia il servizio all'avvio del computer"
        Me.cmnuRecStartAuto.Text = "1966 Avvia il servizio all'avvio del computer"
        '
        'mnuTrash
        '
        Me.mnuTrash.Image = CType(resources.GetObject("mnuTrash.Image"), System.Drawing.Image)
        Me.mnuTrash.Name = "mnuTrash"
        Me.mnuTrash.Size = New System.Drawing.Size(323, 22)
        Me.mnuTrash.Text = "1847 Apri cestino"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(320, 6)
        '
        'mnuConfig
        '
        Me.mnuConfig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLang, Me.mnuTrash2, Me.ToolStripSeparator8, Me.ToolStripMenuItem2, Me.mnuMDI, Me.ToolStripSeparator12, Me.mnuCfgLayout, Me.mnuCfgTTS, Me.mnuCfgMailing, Me.mnuTaltavioCloud, Me.mnuCfgRec, Me.ToolStripSeparator6, Me.mnuImages, Me.sep4, Me.mnuEOL, Me.mnuMdm, Me.mnuXREC, Me.sep9, Me.mnuOper})
        Me.mnuConfig.Image = CType(resources.GetObject("mnuConfig.Image"), System.Drawing.Image)
        Me.mnuConfig.Name = "mnuConfig"
        Me.mnuConfig.Size = New System.Drawing.Size(323, 22)
        Me.mnuConfig.Text = "1062 impostazioni di sistema"
        '
        'mnuLang
        '
        Me.mnuLang.Name = "mnuLang"
        Me.mnuLang.Size = New System.Drawing.Size(308, 22)
        Me.mnuLang.Text = "0107 Lingua di sistema"
        '
        'mnuTrash2
        '
        Me.mnuTrash2.Checked = True
        Me.mnuTrash2.CheckOnClick = True
        Me.mnuTrash2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuTrash2.Name = "mnuTrash2"
        Me.mnuTrash2.Size = New System.Drawing.Size(308, 22)
        Me.mnuTrash2.Text = "1915 Cestino attivo"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(305, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIcon16, Me.mnuIcon32, Me.mnuIcon48})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(308, 22)
        Me.ToolStripMenuItem2.Text = "1916 Visualizza icone"
        Me.ToolStripMenuItem2.Visible = False
        '
        'mnuIcon16
        '
        Me.mnuIcon16.CheckOnClick = True
        Me.mnuIcon16.Name = "mnuIcon16"
        Me.mnuIcon16.Size = New System.Drawing.Size(152, 22)
        Me.mnuIcon16.Text = "1917 Piccole"
        '
        'mnuIcon32
        '
        Me.mnuIcon32.CheckOnClick = True
        Me.mnuIcon32.Name = "mnuIcon32"
        Me.mnuIcon32.Size = New System.Drawing.Size(152, 22)
        Me.mnuIcon32.Text = "1918 Medie"
        '
        'mnuIcon48
        '
        Me.mnuIcon48.CheckOnClick = True
        Me.mnuIcon48.Name = "mnuIcon48"
        Me.mnuIcon48.Size = New System.Drawing.Size(152, 22)
        Me.mnuIcon48.Text = "1919 Grandi"
        '
        'mnuMDI
        '
        Me.mnuMDI.Checked = True
        Me.mnuMDI.CheckOnClick = True
        Me.mnuMDI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuMDI.Name = "mnuMDI"
        Me.mnuMDI.Size = New System.Drawing.Size(308, 22)
        Me.mnuMDI.Text = "1914 Strumenti su finestra principale"
        Me.mnuMDI.Visible = False
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(305, 6)
        Me.ToolStripSeparator12.Visible = False
        '
        'mnuCfgLayout
        '
        Me.mnuCfgLayout.Name = "mnuCfgLayout"
        Me.mnuCfgLayout.Size = New System.Drawing.Size(308, 22)
        Me.mnuCfgLayout.Text = "1238 Layout documenti"
        '
        'mnuCfgTTS
        '
        Me.mnuCfgTTS.Name = "mnuCfgTTS"
        Me.mnuCfgTTS.Size = New System.Drawing.Size(308, 22)
        Me.mnuCfgTTS.Text = "2376 Configurazione sintesi vocale"
        '
        'mnuCfgMailing
        '
        Me.mnuCfgMailing.Image = CType(resources.GetObject("mnuCfgMailing.Image"), System.Drawing.Image)
        Me.mnuCfgMailing.Name = "mnuCfgMailing"
        Me.mnuCfgMailing.Size = New System.Drawing.Size(308, 22)
        Me.mnuCfgMailing.Text = "1753 Configurazione SMTP"
        '
        'mnuTaltavioCloud
        '
        Me.mnuTaltavioCloud.Image = CType(resources.GetObject("mnuTaltavioCloud.Image"), System.Drawing.Image)
        Me.mnuTaltavioCloud.Name = "mnuTaltavioCloud"
        Me.mnuTaltavioCloud.Size = New System.Drawing.Size(308, 22)
        Me.mnuTaltavioCloud.Text = "1936 Configurazione CLOUD"
        '
        'mnuCfgRec
        '
        Me.mnuCfgRec.Name = "mnuCfgRec"
        Me.mnuCfgRec.Size = New System.Drawing.Size(308, 22)
        Me.mnuCfgRec.Text = "2959 Configurazione ricezione eventi"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(305, 6)
        '
        'mnuImages
        '
        Me.mnuImages.Image = CType(resources.GetObject("mnuImages.Image"), System.Drawing.Image)
        Me.mnuImages.Name = "mnuImages"
        Me.mnuImages.Size = New System.Drawing.Size(308, 22)
        Me.mnuImages.Text = "1014 Libreria immagini"
        '
        'sep4
        '
        Me.sep4.Name = "sep4"
        Me.sep4.Size = New System.Drawing.Size(305, 6)
        '
        'mnuEOL
        '
        Me.mnuEOL.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProtocolloCONTACTIDToolStripMenuItem, Me.ProtocolloSIAAXIAToolStripMenuItem, Me.TALTAVIOToolStripMenuItem})
        Me.mnuEOL.Name = "mnuEOL"
        Me.mnuEOL.Size = New System.Drawing.Size(308, 22)
        Me.mnuEOL.Text = "1110 Eventi di sistema"
        '
        'ProtocolloCONTACTIDToolStripMenuItem
        '
        Me.ProtocolloCONTACTIDToolStripMenuItem.Name = "ProtocolloCONTACTIDToolStripMenuItem"
        Me.ProtocolloCONTACTIDToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ProtocolloCONTACTIDToolStripMenuItem.Text = "Contact ID"
        '
        'ProtocolloSIAAXIAToolStripMenuItem
        '
        Me.ProtocolloSIAAXIAToolStripMenuItem.Name = "ProtocolloSIAAXIAToolStripMenuItem"
        Me.ProtocolloSIAAXIAToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ProtocolloSIAAXIAToolStripMenuItem.Text = "SIA"
        '
        'TALTAVIOToolStripMenuItem
        '
        Me.TALTAVIOToolStripMenuItem.Name = "TALTAVIOToolStripMenuItem"
        Me.TALTAVIOToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TALTAVIOToolStripMenuItem.Text = "TCP/IP Taltavio"
        '
        'mnuMdm
        '
        Me.mnuMdm.Enabled = False
        Me.mnuMdm.Name = "mnuMdm"
        Me.mnuMdm.Size = New System.Drawing.Size(308, 22)
        Me.mnuMdm.Text = "1849 Elenco modem"
        Me.mnuMdm.Visible = False
        '
        'mnuXREC
        '
        Me.mnuXREC.Name = "mnuXREC"
        Me.mnuXREC.Size = New System.Drawing.Size(308, 22)
        Me.mnuXREC.Text = "0055 Elenco X-REC in rete"
        '
        'sep9
        '
        Me.sep9.Name = "sep9"
        Me.sep9.Size = New System.Drawing.Size(305, 6)
        '
        'mnuOper
        '
        Me.mnuOper.Image = CType(resources.GetObject("mnuOper.Image"), System.Drawing.Image)
        Me.mnuOper.Name = "mnuOper"
        Me.mnuOper.Size = New System.Drawing.Size(308, 22)
        Me.mnuOper.Text = "0057 Operatori"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(320, 6)
        '
        'mnuCloseMdiChild
        '
        Me.mnuCloseMdiChild.Name = "mnuCloseMdiChild"
        Me.mnuCloseMdiChild.Size = New System.Drawing.Size(323, 22)
        Me.mnuCloseMdiChild.Text = "3037 Chiudi finestra attiva"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(323, 22)
        Me.mnuExit.Text = "1888 Esci"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFW, Me.ToolStripSeparator3, Me.GestioneBackupImpiantiToolStripMenuItem, Me.ToolStripSeparator4, Me.mnuBackup})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(116, 32)
        Me.mnuTools.Text = "0036 Strumenti"
        '
        'mnuFW
        '
        Me.mnuFW.Name = "mnuFW"
        Me.mnuFW.Size = New System.Drawing.Size(265, 22)
        Me.mnuFW.Text = "2997 Rispristino di emergenza"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(262, 6)
        '
        'GestioneBackupImpiantiToolStripMenuItem
        '
        Me.GestioneBackupImpiantiToolStripMenuItem.Name = "GestioneBackupImpiantiToolStripMenuItem"
        Me.GestioneBackupImpiantiToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.GestioneBackupImpiantiToolStripMenuItem.Text = "2476 Archivio impianti"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(262, 6)
        '
        'mnuBackup
        '
        Me.mnuBackup.Name = "mnuBackup"
        Me.mnuBackup.Size = New System.Drawing.Size(265, 22)
        Me.mnuBackup.Text = "0037 Gestione backup"
        '
        'mnuWin
        '
        Me.mnuWin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWinCascata, Me.mnuWinVert, Me.mnuWinHor})
        Me.mnuWin.Name = "mnuWin"
        Me.mnuWin.Size = New System.Drawing.Size(106, 32)
        Me.mnuWin.Text = "1771 Finestra"
        '
        'mnuWinCascata
        '
        Me.mnuWinCascata.Name = "mnuWinCascata"
        Me.mnuWinCascata.Size = New System.Drawing.Size(265, 22)
        Me.mnuWinCascata.Text = "1772 Disponi a cascata"
        '
        'mnuWinVert
        '
        Me.mnuWinVert.Name = "mnuWinVert"
        Me.mnuWinVert.Size = New System.Drawing.Size(265, 22)
        Me.mnuWinVert.Text = "1773 Affianca verticalmente"
        '
        'mnuWinHor
        '
        Me.mnuWinHor.Name = "mnuWinHor"
        Me.mnuWinHor.Size = New System.Drawing.Size(265, 22)
        Me.mnuWinHor.Text = "1774 Affianca orizzontalmente"
        '
        'mnuInfo
        '
        Me.mnuInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.ToolStripSeparator1, Me.mnuWeb, Me.ToolStripSeparator2, Me.mnuInfoSW})
        Me.mnuInfo.Name = "mnuInfo"
        Me.mnuInfo.Size = New System.Drawing.Size(26, 32)
        Me.mnuInfo.Text = "?"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelp.Size = New System.Drawing.Size(212, 22)
        Me.mnuHelp.Text = "0804 Help On Line"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(209, 6)
        '
        'mnuWeb
        '
        Me.mnuWeb.Name = "mnuWeb"
        Me.mnuWeb.Size = New System.Drawing.Size(212, 22)
        Me.mnuWeb.Text = "0033 Taltavio sul web"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(209, 6)
        '
        'mnuInfoSW
        '
        Me.mnuInfoSW.Image = CType(resources.GetObject("mnuInfoSW.Image"), System.Drawing.Image)
        Me.mnuInfoSW.Name = "mnuInfoSW"
        Me.mnuInfoSW.Size = New System.Drawing.Size(212, 22)
        Me.mnuInfoSW.Text = "0006 Info..."
        '
        'mnuLic
        '
        Me.mnuLic.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuLic.AutoToolTip = True
        Me.mnuLic.BackColor = System.Drawing.Color.OrangeRed
        Me.mnuLic.ForeColor = System.Drawing.Color.White
        Me.mnuLic.Image = CType(resources.GetObject("mnuLic.Image"), System.Drawing.Image)
        Me.mnuLic.Name = "mnuLic"
        Me.mnuLic.Size = New System.Drawing.Size(115, 32)
        Me.mnuLic.Text = "0711 verifica"
        '
        'btnOpen
        '
        Me.btnOpen.DropDown = Me.cmnuOpenAnag
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(88, 36)
        Me.btnOpen.Text = "Apri..."
        Me.btnOpen.Visible = False
        '
        'cmnuRec2
        '
        Me.cmnuRec2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuEol2, Me.cmnuDbEol2, Me.ToolStripSeparator17, Me.cmnuNotifiche2, Me.ToolStripSeparator10, Me.cmnuRecStart2, Me.cmnuRecStop2, Me.ToolStripSeparator13, Me.cmnuRecStartAuto2})
        Me.cmnuRec2.Name = "cmnu1"
        Me.cmnuRec2.OwnerItem = Me.ddRec
        Me.cmnuRec2.Size = New System.Drawing.Size(302, 154)
        '
        'cmnuEol2
        '
        Me.cmnuEol2.Name = "cmnuEol2"
        Me.cmnuEol2.Size = New System.Drawing.Size(301, 22)
        Me.cmnuEol2.Tag = "0589 Eventi in linea"
        Me.cmnuEol2.Text = "0589 Eventi in linea"
        '
        'cmnuDbEol2
        '
        Me.cmnuDbEol2.Name = "cmnuDbEol2"
        Me.cmnuDbEol2.Size = New System.Drawing.Size(301, 22)
        Me.cmnuDbEol2.Tag = "0017 Archivio eventi"
        Me.cmnuDbEol2.Text = "0017 Archivio eventi"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(298, 6)
        '
        'cmnuNotifiche2
        '
        Me.cmnuNotifiche2.Name = "cmnuNotifiche2"
        Me.cmnuNotifiche2.Size = New System.Drawing.Size(301, 22)
        Me.cmnuNotifiche2.Tag = "1967 Archivio Notifiche"
        Me.cmnuNotifiche2.Text = "1967 Archivio Notifiche"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(298, 6)
        '
        'cmnuRecStart2
        '
        Me.cmnuRecStart2.Enabled = False
        Me.cmnuRecStart2.Image = CType(resources.GetObject("cmnuRecStart2.Image"), System.Drawing.Image)
        Me.cmnuRecStart2.Name = "cmnuRecStart2"
        Me.cmnuRecStart2.Size = New System.Drawing.Size(301, 22)
        Me.cmnuRecStart2.Tag = "1964 Avvia servizio"
        Me.cmnuRecStart2.Text = "1964 Avvia servizio"
        '
        'cmnuRecStop2
        '
        Me.cmnuRecStop2.Enabled = False
        Me.cmnuRecStop2.Image = CType(resources.GetObject("cmnuRecStop2.Image"), System.Drawing.Image)
        Me.cmnuRecStop2.Name = "cmnuRecStop2"
        Me.cmnuRecStop2.Size = New System.Drawing.Size(301, 22)
        Me.cmnuRecStop2.Tag = "1965 Arresta servizio"
        Me.cmnuRecStop2.Text = "1965 Arresta servizio"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(298, 6)
        '
        'cmnuRecStartAuto2
        '
        Me.cmnuRecStartAuto2.CheckOnClick = True
        Me.cmnuRecStartAuto2.Name = "cmnuRecStartAuto2"
        Me.cmnuRecStartAuto2.Size = New System.Drawing.Size(301, 22)
        Me.cmnuRecStartAuto2.Tag = "1966 Avvia il servizio all'avvio del computer"
        Me.cmnuRecStartAuto2.Text = "1966 Avvia il servizio all'avvio del computer"
        '
        'ddRec
        '
        Me.ddRec.DropDown = Me.cmnuRec2
        Me.ddRec.Image = CType(resources.GetObject("ddRec.Image"), System.Drawing.Image)
        Me.ddRec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddRec.Name = "ddRec"
        Me.ddRec.Size = New System.Drawing.Size(316, 36)
        Me.ddRec.Text = "1890 Servizio di ricezione e notifica eventi"
        '
        'mnuArchive
        '
        Me.mnuArchive.Name = "mnuArchive"
        Me.mnuArchive.Size = New System.Drawing.Size(236, 22)
        Me.mnuArchive.Text = "1435 Archivio"
        '
        'tlb
        '
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(2, 5, 5, 5)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOpen, Me.btnSep})
        Me.tlb.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tlb.Location = New System.Drawing.Point(0, 32)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlb.Size = New System.Drawing.Size(984, 25)
        Me.tlb.TabIndex = 14
        Me.tlb.Text = "Barra di navigazione"
        '
        'btnSep
        '
        Me.btnSep.Name = "btnSep"
        Me.btnSep.Size = New System.Drawing.Size(6, 25)
        Me.btnSep.Visible = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 32)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(984, 0)
        Me.FlowLayoutPanel1.TabIndex = 18
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ddCust, Me.ddPanels, Me.ddATT, Me.ddRec, Me.ToolStripStatusLabel4, Me.ddTrash})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 400)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 38)
        Me.StatusStrip1.TabIndex = 131
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ddCust
        '
        Me.ddCust.Image = CType(resources.GetObject("ddCust.Image"), System.Drawing.Image)
        Me.ddCust.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddCust.Name = "ddCust"
        Me.ddCust.ShowDropDownArrow = False
        Me.ddCust.Size = New System.Drawing.Size(75, 36)
        Me.ddCust.Text = "0058"
        '
        'ddPanels
        '
        Me.ddPanels.Image = CType(resources.GetObject("ddPanels.Image"), System.Drawing.Image)
        Me.ddPanels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddPanels.Name = "ddPanels"
        Me.ddPanels.ShowDropDownArrow = False
        Me.ddPanels.Size = New System.Drawing.Size(75, 36)
        Me.ddPanels.Text = "1331"
        '
        'ddATT
        '
        Me.ddATT.DropDown = Me.cmnuRec3
        Me.ddATT.Image = CType(resources.GetObject("ddATT.Image"), System.Drawing.Image)
        Me.ddATT.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddATT.Name = "ddATT"
        Me.ddATT.Size = New System.Drawing.Size(167, 36)
        Me.ddATT.Text = "1178 Eventi attesi"
        '
        'cmnuRec3
        '
        Me.cmnuRec3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAtt2, Me.cmnuDbAtt2, Me.ToolStripSeparator19, Me.cmnuAttUpdate2})
        Me.cmnuRec3.Name = "cmnu1"
        Me.cmnuRec3.OwnerItem = Me.ddATT
        Me.cmnuRec3.Size = New System.Drawing.Size(298, 76)
        '
        'cmnuAtt2
        '
        Me.cmnuAtt2.Name = "cmnuAtt2"
        Me.cmnuAtt2.Size = New System.Drawing.Size(297, 22)
        Me.cmnuAtt2.Tag = "1178 Eventi attesi"
        Me.cmnuAtt2.Text = "1178 Eventi attesi"
        '
        'cmnuDbAtt2
        '
        Me.cmnuDbAtt2.Name = "cmnuDbAtt2"
        Me.cmnuDbAtt2.Size = New System.Drawing.Size(297, 22)
        Me.cmnuDbAtt2.Tag = "2380 Archivio eventi attesi"
        Me.cmnuDbAtt2.Text = "2380 Archivio eventi attesi"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(294, 6)
        '
        'cmnuAttUpdate2
        '
        Me.cmnuAttUpdate2.Name = "cmnuAttUpdate2"
        Me.cmnuAttUpdate2.Size = New System.Drawing.Size(297, 22)
        Me.cmnuAttUpdate2.Tag = "0833 Aggiorna tabella odierna eventi attesi"
        Me.cmnuAttUpdate2.Text = "0833 Aggiorna tabella odierna eventi attesi"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(261, 33)
        Me.ToolStripStatusLabel4.Spring = True
        '
        'ddTrash
        '
        Me.ddTrash.Image = CType(resources.GetObject("ddTrash.Image"), System.Drawing.Image)
        Me.ddTrash.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddTrash.Name = "ddTrash"
        Me.ddTrash.ShowDropDownArrow = False
        Me.ddTrash.Size = New System.Drawing.Size(75, 36)
        Me.ddTrash.Text = "1847"
        '
        'tmr
        '
        Me.tmr.Enabled = True
        '
        'icoNotify
        '
        Me.icoNotify.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.icoNotify.BalloonTipText = "prova tiptext"
        Me.icoNotify.BalloonTipTitle = "prova tiptitle"
        Me.icoNotify.Text = "Taltavio OberonX"
        '
        'EventiAttesiToolStripMenuItem
        '
        Me.EventiAttesiToolStripMenuItem.Name = "EventiAttesiToolStripMenuItem"
        Me.EventiAttesiToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.EventiAttesiToolStripMenuItem.Text = "1178 Eventi Attesi"
        '
        'tmrLic2
        '
        Me.tmrLic2.Interval = 1000
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(984, 438)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnu
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "fMain"
        Me.Text = "fMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.cmnuOpenAnag.ResumeLayout(False)
        Me.cmnuRec1.ResumeLayout(False)
        Me.cmnuRec2.ResumeLayout(False)
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.cmnuRec3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnu As MenuStrip
    Friend WithEvents mnuInfo As ToolStripMenuItem
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuWeb As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuInfoSW As ToolStripMenuItem
    Friend WithEvents mnuArchive As ToolStripMenuItem
    Friend WithEvents mnuWin As ToolStripMenuItem
    Friend WithEvents mnuWinCascata As ToolStripMenuItem
    Friend WithEvents mnuWinVert As ToolStripMenuItem
    Friend WithEvents mnuWinHor As ToolStripMenuItem
    Friend WithEvents tlb As ToolStrip
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents btnOpen As ToolStripDropDownButton
    Friend WithEvents cmnuOpenAnag As ContextMenuStrip
    Friend WithEvents cmnuPanels As ToolStripMenuItem
    Friend WithEvents cmnuCust As ToolStripMenuItem
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents ApriToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuConfig As ToolStripMenuItem
    Friend WithEvents mnuLang As ToolStripMenuItem
    Friend WithEvents mnuCfgMailing As ToolStripMenuItem
    Friend WithEvents mnuCfgLayout As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents mnuMdm As ToolStripMenuItem
    Friend WithEvents mnuEOL As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents mnuTrash As ToolStripMenuItem
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents btnSep As ToolStripSeparator
    Friend WithEvents sep4 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents mnuIcon32 As ToolStripMenuItem
    Friend WithEvents mnuIcon16 As ToolStripMenuItem
    Friend WithEvents mnuIcon48 As ToolStripMenuItem
    Friend WithEvents mnuMDI As ToolStripMenuItem
    Friend WithEvents mnuTrash2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents mnuSep As ToolStripSeparator
    Friend WithEvents mnuImages As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents mnuTaltavioCloud As ToolStripMenuItem
    Friend WithEvents sep9 As ToolStripSeparator
    Friend WithEvents mnuOper As ToolStripMenuItem
    Friend WithEvents mnuRec As ToolStripMenuItem
    Friend WithEvents ProtocolloCONTACTIDToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProtocolloSIAAXIAToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TALTAVIOToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuXREC As ToolStripMenuItem
    Friend WithEvents cmnuRec2 As ContextMenuStrip
    Friend WithEvents cmnuEol2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents cmnuRecStart2 As ToolStripMenuItem
    Friend WithEvents cmnuRecStop2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents cmnuDbEol2 As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ddRec As ToolStripDropDownButton
    Friend WithEvents tmr As Timer
    Friend WithEvents cmnuRecStartAuto2 As ToolStripMenuItem
    Friend WithEvents icoNotify As NotifyIcon
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents ddPanels As ToolStripDropDownButton
    Friend WithEvents ddCust As ToolStripDropDownButton
    Friend WithEvents ddTrash As ToolStripDropDownButton
    Friend WithEvents EventiAttesiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents mnuCfgTTS As ToolStripMenuItem
    Friend WithEvents mnuTools As ToolStripMenuItem
    Friend WithEvents mnuFW As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents mnuBackup As ToolStripMenuItem
    Friend WithEvents GestioneBackupImpiantiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tmrLic2 As Timer
    Friend WithEvents mnuLic As ToolStripMenuItem
    Friend WithEvents mnuCfgRec As ToolStripMenuItem
    Friend WithEvents cmnuRec1 As ContextMenuStrip
    Friend WithEvents cmnuEol As ToolStripMenuItem
    Friend WithEvents cmnuDbEol As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents cmnuAtt As ToolStripMenuItem
    Friend WithEvents cmnuAttUpdate As ToolStripMenuItem
    Friend WithEvents cmnuDbAtt As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents cmnuRecStart As ToolStripMenuItem
    Friend WithEvents cmnuRecStop As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents cmnuRecStartAuto As ToolStripMenuItem
    Friend WithEvents ddATT As ToolStripDropDownButton
    Friend WithEvents cmnuRec3 As ContextMenuStrip
    Friend WithEvents cmnuAtt2 As ToolStripMenuItem
    Friend WithEvents cmnuDbAtt2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents cmnuAttUpdate2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents cmnuNotifiche As ToolStripMenuItem
    Friend WithEvents cmnuNotifiche2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents mnuCloseMdiChild As ToolStripMenuItem
End Class
