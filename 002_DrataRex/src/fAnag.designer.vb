<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAnag
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fAnag))
        Me.grd = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuLink = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuLinkSep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuEditSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuEditSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTrash = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuExportSep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModificaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.SB = New System.Windows.Forms.ToolStrip()
        Me.sbCount = New System.Windows.Forms.ToolStripLabel()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTrash = New System.Windows.Forms.ToolStripButton()
        Me.btnDel = New System.Windows.Forms.ToolStripButton()
        Me.btnSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFind = New System.Windows.Forms.ToolStripButton()
        Me.txtF1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXLS = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbCondizione = New System.Windows.Forms.ComboBox()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnu.SuspendLayout()
        Me.SB.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'grd
        '
        Me.grd.AllowUserToAddRows = False
        Me.grd.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grd.BackgroundColor = System.Drawing.SystemColors.Control
        Me.grd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grd.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        Me.grd.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.ControlLight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grd.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grd.ColumnHeadersHeight = 32
        Me.grd.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.grd.ContextMenuStrip = Me.cmnu
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grd.DefaultCellStyle = DataGridViewCellStyle3
        Me.grd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grd.EnableHeadersVisualStyles = False
        Me.grd.GridColor = System.Drawing.SystemColors.Control
        Me.grd.Location = New System.Drawing.Point(0, 63)
        Me.grd.Name = "grd"
        Me.grd.ReadOnly = True
        Me.grd.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.grd.RowHeadersWidth = 32
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.grd.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grd.RowTemplate.Height = 24
        Me.grd.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grd.ShowCellErrors = False
        Me.grd.Size = New System.Drawing.Size(811, 402)
        Me.grd.TabIndex = 22
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'cmnu
        '
        Me.cmnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuLink, Me.cmnuLinkSep, Me.cmnuEdit, Me.cmnuEditSep1, Me.cmnuNew, Me.cmnuCopy, Me.cmnuEditSep2, Me.cmnuDel, Me.cmnuTrash, Me.ToolStripSeparator10, Me.cmnuFind, Me.cmnuFindNext, Me.ToolStripSeparator11, Me.cmnuFilter, Me.cmnuExportSep, Me.cmnuExport, Me.cmnuImport})
        Me.cmnu.Name = "cmnu"
        Me.cmnu.Size = New System.Drawing.Size(286, 282)
        '
        'cmnuLink
        '
        Me.cmnuLink.Name = "cmnuLink"
        Me.cmnuLink.Size = New System.Drawing.Size(285, 22)
        Me.cmnuLink.Text = "2381 Associa"
        Me.cmnuLink.Visible = False
        '
        'cmnuLinkSep
        '
        Me.cmnuLinkSep.Name = "cmnuLinkSep"
        Me.cmnuLinkSep.Size = New System.Drawing.Size(282, 6)
        '
        'cmnuEdit
        '
        Me.cmnuEdit.Name = "cmnuEdit"
        Me.cmnuEdit.Size = New System.Drawing.Size(285, 22)
        Me.cmnuEdit.Text = "1204 Apri"
        '
        'cmnuEditSep1
        '
        Me.cmnuEditSep1.Name = "cmnuEditSep1"
        Me.cmnuEditSep1.Size = New System.Drawing.Size(282, 6)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.cmnuNew.Size = New System.Drawing.Size(285, 22)
        Me.cmnuNew.Text = "0023 Nuovo"
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.cmnuCopy.Size = New System.Drawing.Size(285, 22)
        Me.cmnuCopy.Text = "0062 Crea copia"
        '
        'cmnuEditSep2
        '
        Me.cmnuEditSep2.Name = "cmnuEditSep2"
        Me.cmnuEditSep2.Size = New System.Drawing.Size(282, 6)
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuDel.Size = New System.Drawing.Size(285, 22)
        Me.cmnuDel.Text = "0026 Elimina"
        '
        'cmnuTrash
        '
        Me.cmnuTrash.Name = "cmnuTrash"
        Me.cmnuTrash.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.cmnuTrash.Size = New System.Drawing.Size(285, 22)
        Me.cmnuTrash.Text = "1904 Elimina (cestino)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(282, 6)
        '
        'cmnuFind
        '
        Me.cmnuFind.Name = "cmnuFind"
        Me.cmnuFind.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.cmnuFind.Size = New System.Drawing.Size(285, 22)
        Me.cmnuFind.Text = "0029 Trova"
        '
        'cmnuFindNext
        '
        Me.cmnuFindNext.Name = "cmnuFindNext"
        Me.cmnuFindNext.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.cmnuFindNext.Size = New System.Drawing.Size(285, 22)
        Me.cmnuFindNext.Text = "0021 Trova successivo"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(282, 6)
        '
        'cmnuFilter
        '
        Me.cmnuFilter.Name = "cmnuFilter"
        Me.cmnuFilter.Size = New System.Drawing.Size(285, 22)
        Me.cmnuFilter.Text = "0694 Filtra"
        '
        'cmnuExportSep
        '
        Me.cmnuExportSep.Name = "cmnuExportSep"
        Me.cmnuExportSep.Size = New System.Drawing.Size(282, 6)
        '
        'cmnuExport
        '
        Me.cmnuExport.Name = "cmnuExport"
        Me.cmnuExport.Size = New System.Drawing.Size(285, 22)
        Me.cmnuExport.Text = "2477 Esporta in archivio"
        '
        'cmnuImport
        '
        Me.cmnuImport.Name = "cmnuImport"
        Me.cmnuImport.Size = New System.Drawing.Size(285, 22)
        Me.cmnuImport.Text = "2478 Importa da archivio impianti"
        Me.cmnuImport.Visible = False
        '
        'ModificaToolStripMenuItem
        '
        Me.ModificaToolStripMenuItem.Name = "ModificaToolStripMenuItem"
        Me.ModificaToolStripMenuItem.Size = New System.Drawing.Size(97, 20)
        Me.ModificaToolStripMenuItem.Text = "0024 Modifica"
        '
        'tmr
        '
        Me.tmr.Interval = 15
        '
        'SB
        '
        Me.SB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SB.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SB.GripMargin = New System.Windows.Forms.Padding(0)
        Me.SB.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.SB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbCount})
        Me.SB.Location = New System.Drawing.Point(0, 465)
        Me.SB.Name = "SB"
        Me.SB.Padding = New System.Windows.Forms.Padding(0)
        Me.SB.RenderMode = System.Windows.Forms.ToolStripRenderMode.[System]
        Me.SB.Size = New System.Drawing.Size(811, 25)
        Me.SB.TabIndex = 24
        Me.SB.Text = "ToolStrip1"
        '
        'sbCount
        '
        Me.sbCount.Name = "sbCount"
        Me.sbCount.Size = New System.Drawing.Size(73, 22)
        Me.sbCount.Text = "n° elementi"
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnCopy, Me.btnEdit, Me.btnSep1, Me.btnTrash, Me.btnDel, Me.btnSep2, Me.btnFind, Me.txtF1, Me.ToolStripLabel1})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(811, 39)
        Me.tlb.TabIndex = 25
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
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
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(36, 36)
        Me.btnEdit.Text = "1204 Apri"
        Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSep1
        '
        Me.btnSep1.Name = "btnSep1"
        Me.btnSep1.Size = New System.Drawing.Size(6, 39)
        '
        'btnTrash
        '
        Me.btnTrash.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTrash.Image = CType(resources.GetObject("btnTrash.Image"), System.Drawing.Image)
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
        Me.btnDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(36, 36)
        Me.btnDel.Text = "0026 Elimina"
        '
        'btnSep2
        '
        Me.btnSep2.Name = "btnSep2"
        Me.btnSep2.Size = New System.Drawing.Size(6, 39)
        '
        'btnFind
        '
        Me.btnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(36, 36)
        Me.btnFind.Text = "0029 Trova"
        '
        'txtF1
        '
        Me.txtF1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtF1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtF1.Name = "txtF1"
        Me.txtF1.Size = New System.Drawing.Size(150, 39)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(77, 36)
        Me.ToolStripLabel1.Text = "0694 Filtra"
        '
        'mnu
        '
        Me.mnu.AllowMerge = False
        Me.mnu.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.ModificaToolStripMenuItem})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(811, 24)
        Me.mnu.TabIndex = 26
        Me.mnu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPDF, Me.mnuXLS})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(70, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuPDF
        '
        Me.mnuPDF.Name = "mnuPDF"
        Me.mnuPDF.Size = New System.Drawing.Size(193, 22)
        Me.mnuPDF.Text = "1750 Esporta in PDF"
        '
        'mnuXLS
        '
        Me.mnuXLS.Name = "mnuXLS"
        Me.mnuXLS.Size = New System.Drawing.Size(193, 22)
        Me.mnuXLS.Text = "1239 Esporfta in XLS"
        Me.mnuXLS.Visible = False
        '
        'cmbCondizione
        '
        Me.cmbCondizione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCondizione.FormattingEnabled = True
        Me.cmbCondizione.Items.AddRange(New Object() {"1167 Atteso con periodicità", "1168 Atteso su calendario", "1169 Atteso come chiusura evento", "1137 Atteso come indesiderato (allarme)"})
        Me.cmbCondizione.Location = New System.Drawing.Point(260, 235)
        Me.cmbCondizione.Name = "cmbCondizione"
        Me.cmbCondizione.Size = New System.Drawing.Size(290, 21)
        Me.cmbCondizione.TabIndex = 111
        Me.cmbCondizione.Visible = False
        '
        'fAnag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(811, 490)
        Me.Controls.Add(Me.cmbCondizione)
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.SB)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.mnu
        Me.Name = "fAnag"
        Me.Text = "fAnag"
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnu.ResumeLayout(False)
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grd As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTrash As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFindNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuEditSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuEditSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmr As System.Windows.Forms.Timer
    Friend WithEvents SB As System.Windows.Forms.ToolStrip
    Friend WithEvents sbCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmnuDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlb As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnTrash As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuXLS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModificaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbCondizione As System.Windows.Forms.ComboBox
    Friend WithEvents txtF1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmnuLinkSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuExportSep As System.Windows.Forms.ToolStripSeparator
End Class
