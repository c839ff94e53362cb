<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fImgList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fImgList))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"primo elemento", "file", "dimensione"}, -1)
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnDel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFind = New System.Windows.Forms.ToolStripButton()
        Me.txtF1 = New System.Windows.Forms.ToolStripTextBox()
        Me.lblF = New System.Windows.Forms.ToolStripLabel()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImg = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmndFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cTxt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cDel = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.SB = New System.Windows.Forms.ToolStrip()
        Me.sbCount = New System.Windows.Forms.ToolStripLabel()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlb.SuspendLayout()
        Me.mnu.SuspendLayout()
        Me.cmnu.SuspendLayout()
        Me.SB.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnDel, Me.ToolStripSeparator3, Me.btnFind, Me.txtF1, Me.lblF})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tlb.Size = New System.Drawing.Size(815, 47)
        Me.tlb.TabIndex = 23
        '
        'btnNew
        '
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(36, 36)
        Me.btnNew.ToolTipText = "0023"
        '
        'btnDel
        '
        Me.btnDel.Image = CType(resources.GetObject("btnDel.Image"), System.Drawing.Image)
        Me.btnDel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(36, 36)
        Me.btnDel.ToolTipText = "0026"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'btnFind
        '
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(36, 36)
        Me.btnFind.ToolTipText = "0029"
        '
        'txtF1
        '
        Me.txtF1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtF1.Name = "txtF1"
        Me.txtF1.Size = New System.Drawing.Size(150, 39)
        '
        'lblF
        '
        Me.lblF.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblF.Name = "lblF"
        Me.lblF.Size = New System.Drawing.Size(74, 36)
        Me.lblF.Text = "0694 Filtra"
        '
        'mnu
        '
        Me.mnu.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuImg})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(815, 24)
        Me.mnu.TabIndex = 24
        Me.mnu.Text = "mnuAnag"
        '
        'mnuFile
        '
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(76, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuImg
        '
        Me.mnuImg.DropDown = Me.cmnu
        Me.mnuImg.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuImg.MergeIndex = 1
        Me.mnuImg.Name = "mnuImg"
        Me.mnuImg.Size = New System.Drawing.Size(105, 20)
        Me.mnuImg.Text = "0024 Modifica"
        '
        'cmnu
        '
        Me.cmnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuEdit, Me.cmnuRename, Me.ToolStripSeparator1, Me.cmnuNew, Me.ToolStripSeparator6, Me.cmnuDel, Me.ToolStripSeparator4, Me.cmnuFind, Me.cmndFindNext, Me.ToolStripSeparator5, Me.cmnuFilter})
        Me.cmnu.Name = "cmnu"
        Me.cmnu.OwnerItem = Me.mnuImg
        Me.cmnu.Size = New System.Drawing.Size(246, 182)
        '
        'cmnuEdit
        '
        Me.cmnuEdit.Name = "cmnuEdit"
        Me.cmnuEdit.Size = New System.Drawing.Size(245, 22)
        Me.cmnuEdit.Text = "1900 Modifica immagine"
        '
        'cmnuRename
        '
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.cmnuRename.Size = New System.Drawing.Size(245, 22)
        Me.cmnuRename.Text = "0069 rinomina"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(242, 6)
        '
        'cmnuNew
        '
        Me.cmnuNew.Name = "cmnuNew"
        Me.cmnuNew.Size = New System.Drawing.Size(245, 22)
        Me.cmnuNew.Text = "0023 Nuovo"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(242, 6)
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.Size = New System.Drawing.Size(245, 22)
        Me.cmnuDel.Text = "0026 Elimina"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(242, 6)
        '
        'cmnuFind
        '
        Me.cmnuFind.Name = "cmnuFind"
        Me.cmnuFind.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.cmnuFind.Size = New System.Drawing.Size(245, 22)
        Me.cmnuFind.Text = "0029 Trova"
        '
        'cmndFindNext
        '
        Me.cmndFindNext.Name = "cmndFindNext"
        Me.cmndFindNext.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.cmndFindNext.Size = New System.Drawing.Size(245, 22)
        Me.cmndFindNext.Text = "0021 Trova successivo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(242, 6)
        '
        'cmnuFilter
        '
        Me.cmnuFilter.Name = "cmnuFilter"
        Me.cmnuFilter.Size = New System.Drawing.Size(245, 22)
        Me.cmnuFilter.Text = "0694 Filtra"
        '
        'lsw
        '
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cTxt, Me.cFile, Me.cSize, Me.cDel})
        Me.lsw.ContextMenuStrip = Me.cmnu
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lsw.LargeImageList = Me.iml
        Me.lsw.Location = New System.Drawing.Point(0, 71)
        Me.lsw.MultiSelect = False
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(815, 286)
        Me.lsw.SmallImageList = Me.iml
        Me.lsw.TabIndex = 25
        Me.lsw.TileSize = New System.Drawing.Size(200, 55)
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Tile
        '
        'cTxt
        '
        Me.cTxt.Text = "Nome"
        Me.cTxt.Width = 275
        '
        'cFile
        '
        Me.cFile.Text = "File"
        Me.cFile.Width = 164
        '
        'cSize
        '
        Me.cSize.Text = "Dimensione"
        Me.cSize.Width = 229
        '
        'iml
        '
        Me.iml.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.iml.ImageSize = New System.Drawing.Size(40, 40)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'SB
        '
        Me.SB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SB.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SB.GripMargin = New System.Windows.Forms.Padding(0)
        Me.SB.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.SB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbCount})
        Me.SB.Location = New System.Drawing.Point(0, 357)
        Me.SB.Name = "SB"
        Me.SB.Padding = New System.Windows.Forms.Padding(0)
        Me.SB.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.SB.Size = New System.Drawing.Size(815, 25)
        Me.SB.TabIndex = 26
        Me.SB.Text = "1903 Immagini"
        '
        'sbCount
        '
        Me.sbCount.Name = "sbCount"
        Me.sbCount.Size = New System.Drawing.Size(91, 22)
        Me.sbCount.Text = "1903 immagini"
        '
        'fImgList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(815, 382)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.SB)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Name = "fImgList"
        Me.Text = "1014 Libreria immagini"
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.cmnu.ResumeLayout(False)
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlb As ToolStrip
    Friend WithEvents btnNew As ToolStripButton
    Friend WithEvents btnDel As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnFind As ToolStripButton
    Friend WithEvents mnu As MenuStrip
    Friend WithEvents mnuImg As ToolStripMenuItem
    Friend WithEvents cmnu As ContextMenuStrip
    Friend WithEvents cmnuEdit As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents cmnuNew As ToolStripMenuItem
    Friend WithEvents cmnuDel As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents cmnuFind As ToolStripMenuItem
    Friend WithEvents cmndFindNext As ToolStripMenuItem
    Friend WithEvents lsw As ListView
    Friend WithEvents cFile As ColumnHeader
    Friend WithEvents cTxt As ColumnHeader
    Friend WithEvents cSize As ColumnHeader
    Friend WithEvents iml As ImageList
    Friend WithEvents OFD As OpenFileDialog
    Friend WithEvents SB As ToolStrip
    Friend WithEvents sbCount As ToolStripLabel
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents cmnuRename As ToolStripMenuItem
    Friend WithEvents TT As ToolTip
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents cmnuFilter As ToolStripMenuItem
    Friend WithEvents cDel As ColumnHeader
    Friend WithEvents txtF1 As ToolStripTextBox
    Friend WithEvents lblF As ToolStripLabel
End Class
