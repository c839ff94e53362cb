<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fTrash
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
    Friend WithEvents mnu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.ToolStripMenuItem
    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'Editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fTrash))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0057 Operatori", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0058 elenco clienti", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1331 Elenco impianti", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0045 Files di programmazione", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1390 Memorie eventi (*.mem)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup6 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0047 Analisi di sistema (*.pr_)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup7 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MyWeb", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup8 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1776 Altri documenti (*.*)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup9 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1849 Elenco modem", System.Windows.Forms.HorizontalAlignment.Left)
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRestore = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuEditSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnRestore = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.btnErase = New System.Windows.Forms.ToolStripButton()
        Me.SB = New System.Windows.Forms.ToolStrip()
        Me.sbCount = New System.Windows.Forms.ToolStripLabel()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cdetail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clastmodified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.csize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.mnu.SuspendLayout()
        Me.cmnu.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.SB.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu
        '
        Me.mnu.AllowMerge = False
        Me.mnu.BackColor = System.Drawing.SystemColors.Control
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.ModificaToolStripMenuItem})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.mnu.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnu.Size = New System.Drawing.Size(908, 24)
        Me.mnu.TabIndex = 24
        Me.mnu.Text = "mnuAnag"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuClear})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(79, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuClear
        '
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.Size = New System.Drawing.Size(213, 22)
        Me.mnuClear.Text = "1845 Svuota cestino"
        '
        'ModificaToolStripMenuItem
        '
        Me.ModificaToolStripMenuItem.DropDown = Me.cmnu
        Me.ModificaToolStripMenuItem.Name = "ModificaToolStripMenuItem"
        Me.ModificaToolStripMenuItem.Size = New System.Drawing.Size(111, 20)
        Me.ModificaToolStripMenuItem.Text = "0024 Modifica"
        '
        'cmnu
        '
        Me.cmnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRestore, Me.cmnuEditSep1, Me.cmnuDelete})
        Me.cmnu.Name = "cmnu"
        Me.cmnu.OwnerItem = Me.ModificaToolStripMenuItem
        Me.cmnu.Size = New System.Drawing.Size(197, 54)
        '
        'cmnuRestore
        '
        Me.cmnuRestore.Name = "cmnuRestore"
        Me.cmnuRestore.Size = New System.Drawing.Size(196, 22)
        Me.cmnuRestore.Text = "1846 Ripristina"
        '
        'cmnuEditSep1
        '
        Me.cmnuEditSep1.Name = "cmnuEditSep1"
        Me.cmnuEditSep1.Size = New System.Drawing.Size(193, 6)
        '
        'cmnuDelete
        '
        Me.cmnuDelete.Name = "cmnuDelete"
        Me.cmnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDelete.Size = New System.Drawing.Size(196, 22)
        Me.cmnuDelete.Text = "0026 Elimina"
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRestore, Me.ToolStripSeparator2, Me.btnDelete, Me.btnErase})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(908, 39)
        Me.tlb.TabIndex = 25
        '
        'btnRestore
        '
        Me.btnRestore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRestore.Image = CType(resources.GetObject("btnRestore.Image"), System.Drawing.Image)
        Me.btnRestore.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRestore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(36, 36)
        Me.btnRestore.Text = "ToolStripButton1"
        Me.btnRestore.ToolTipText = "1846 ripristina"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(36, 36)
        Me.btnDelete.Text = "0026 Elimina"
        '
        'btnErase
        '
        Me.btnErase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnErase.Image = CType(resources.GetObject("btnErase.Image"), System.Drawing.Image)
        Me.btnErase.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnErase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnErase.Name = "btnErase"
        Me.btnErase.Size = New System.Drawing.Size(36, 36)
        Me.btnErase.Text = "ToolStripButton1"
        Me.btnErase.ToolTipText = "1845 Svuota cestino"
        '
        'SB
        '
        Me.SB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SB.GripMargin = New System.Windows.Forms.Padding(0)
        Me.SB.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.SB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbCount})
        Me.SB.Location = New System.Drawing.Point(0, 418)
        Me.SB.Name = "SB"
        Me.SB.Padding = New System.Windows.Forms.Padding(0)
        Me.SB.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.SB.Size = New System.Drawing.Size(908, 25)
        Me.SB.TabIndex = 27
        Me.SB.Text = "ToolStrip1"
        '
        'sbCount
        '
        Me.sbCount.Name = "sbCount"
        Me.sbCount.Size = New System.Drawing.Size(95, 22)
        Me.sbCount.Text = "3042 n° elementi"
        '
        'lsw
        '
        Me.lsw.BackColor = System.Drawing.SystemColors.Info
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cname, Me.cdetail, Me.clastmodified, Me.csize})
        Me.lsw.ContextMenuStrip = Me.cmnu
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw.FullRowSelect = True
        ListViewGroup1.Header = "0057 Operatori"
        ListViewGroup1.Name = "goper"
        ListViewGroup2.Header = "0058 elenco clienti"
        ListViewGroup2.Name = "gcust"
        ListViewGroup3.Header = "1331 Elenco impianti"
        ListViewGroup3.Name = "gpnl"
        ListViewGroup4.Header = "0045 Files di programmazione"
        ListViewGroup4.Name = "gprg"
        ListViewGroup5.Header = "1390 Memorie eventi (*.mem)"
        ListViewGroup5.Name = "gmem"
        ListViewGroup6.Header = "0047 Analisi di sistema (*.pr_)"
        ListViewGroup6.Name = "gana"
        ListViewGroup7.Header = "MyWeb"
        ListViewGroup7.Name = "gmw"
        ListViewGroup8.Header = "1776 Altri documenti (*.*)"
        ListViewGroup8.Name = "gdoc"
        ListViewGroup9.Header = "1849 Elenco modem"
        ListViewGroup9.Name = "gmdm"
        Me.lsw.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4, ListViewGroup5, ListViewGroup6, ListViewGroup7, ListViewGroup8, ListViewGroup9})
        Me.lsw.HideSelection = False
        Me.lsw.LargeImageList = Me.iml
        Me.lsw.Location = New System.Drawing.Point(0, 63)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(908, 355)
        Me.lsw.SmallImageList = Me.iml
        Me.lsw.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsw.TabIndex = 28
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
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "ax16_point_blk.png")
        Me.iml.Images.SetKeyName(1, "prg")
        Me.iml.Images.SetKeyName(2, "mem")
        Me.iml.Images.SetKeyName(3, "mw")
        '
        'fTrash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 443)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.SB)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "fTrash"
        Me.Text = "1844 Cestino"
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.cmnu.ResumeLayout(False)
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlb As ToolStrip
    Friend WithEvents btnRestore As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btnDelete As ToolStripButton
    Friend WithEvents cmnu As ContextMenuStrip
    Friend WithEvents cmnuRestore As ToolStripMenuItem
    Friend WithEvents cmnuEditSep1 As ToolStripSeparator
    Friend WithEvents cmnuDelete As ToolStripMenuItem
    Friend WithEvents SB As ToolStrip
    Friend WithEvents sbCount As ToolStripLabel
    Friend WithEvents lsw As ListView
    Friend WithEvents cname As ColumnHeader
    Friend WithEvents cdetail As ColumnHeader
    Friend WithEvents clastmodified As ColumnHeader
    Friend WithEvents csize As ColumnHeader
    Friend WithEvents ModificaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnErase As ToolStripButton
    Friend WithEvents iml As ImageList
End Class
