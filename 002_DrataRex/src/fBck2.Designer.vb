<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fBck2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fBck2))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1755 Programmazione predefinita", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0045 Files di programmazione", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1390 Memorie eventi (*.mem)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("0047 Analisi di sistema (*.pr_)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("MyWeb", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup6 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("1776 Altri documenti (*.*)", System.Windows.Forms.HorizontalAlignment.Left)
        Me.pn = New System.Windows.Forms.Panel()
        Me.btnFLD = New System.Windows.Forms.Button()
        Me.txtFLD = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFLD = New System.Windows.Forms.LinkLabel()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.sp = New System.Windows.Forms.SplitContainer()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.trw = New System.Windows.Forms.TreeView()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clastmodified = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.csize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.pn.SuspendLayout()
        CType(Me.sp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp.Panel1.SuspendLayout()
        Me.sp.Panel2.SuspendLayout()
        Me.sp.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pn
        '
        Me.pn.BackColor = System.Drawing.SystemColors.Control
        Me.pn.Controls.Add(Me.btnFLD)
        Me.pn.Controls.Add(Me.txtFLD)
        Me.pn.Controls.Add(Me.Label1)
        Me.pn.Controls.Add(Me.lblFLD)
        Me.pn.Dock = System.Windows.Forms.DockStyle.Top
        Me.pn.Location = New System.Drawing.Point(0, 0)
        Me.pn.Name = "pn"
        Me.pn.Size = New System.Drawing.Size(903, 63)
        Me.pn.TabIndex = 0
        '
        'btnFLD
        '
        Me.btnFLD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFLD.Image = CType(resources.GetObject("btnFLD.Image"), System.Drawing.Image)
        Me.btnFLD.Location = New System.Drawing.Point(864, 20)
        Me.btnFLD.Name = "btnFLD"
        Me.btnFLD.Size = New System.Drawing.Size(32, 32)
        Me.btnFLD.TabIndex = 66
        Me.btnFLD.UseVisualStyleBackColor = True
        '
        'txtFLD
        '
        Me.txtFLD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFLD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFLD.Location = New System.Drawing.Point(9, 26)
        Me.txtFLD.Name = "txtFLD"
        Me.txtFLD.Size = New System.Drawing.Size(847, 22)
        Me.txtFLD.TabIndex = 65
        Me.txtFLD.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(197, 14)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "0129 Cartella archivio impianti"
        '
        'lblFLD
        '
        Me.lblFLD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFLD.AutoEllipsis = True
        Me.lblFLD.BackColor = System.Drawing.SystemColors.Control
        Me.lblFLD.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFLD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFLD.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblFLD.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFLD.Location = New System.Drawing.Point(586, 46)
        Me.lblFLD.Name = "lblFLD"
        Me.lblFLD.Size = New System.Drawing.Size(270, 18)
        Me.lblFLD.TabIndex = 67
        Me.lblFLD.TabStop = True
        Me.lblFLD.Tag = "NOTE"
        Me.lblFLD.Text = "1756 APRI PERCORSO FILE"
        Me.lblFLD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFLD.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'sp
        '
        Me.sp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp.Location = New System.Drawing.Point(0, 63)
        Me.sp.Name = "sp"
        '
        'sp.Panel1
        '
        Me.sp.Panel1.Controls.Add(Me.Panel2)
        '
        'sp.Panel2
        '
        Me.sp.Panel2.Controls.Add(Me.Panel3)
        Me.sp.Size = New System.Drawing.Size(903, 422)
        Me.sp.SplitterDistance = 387
        Me.sp.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.trw)
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(387, 422)
        Me.Panel2.TabIndex = 2
        '
        'trw
        '
        Me.trw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trw.CheckBoxes = True
        Me.trw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trw.FullRowSelect = True
        Me.trw.HideSelection = False
        Me.trw.ImageIndex = 0
        Me.trw.ImageList = Me.iml
        Me.trw.Location = New System.Drawing.Point(0, 25)
        Me.trw.Name = "trw"
        Me.trw.SelectedImageIndex = 0
        Me.trw.ShowLines = False
        Me.trw.Size = New System.Drawing.Size(385, 395)
        Me.trw.TabIndex = 0
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "ax16_folder.png")
        Me.iml.Images.SetKeyName(1, "fav")
        Me.iml.Images.SetKeyName(2, "prg")
        Me.iml.Images.SetKeyName(3, "mem")
        Me.iml.Images.SetKeyName(4, "mw")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripSeparator1, Me.ToolStripButton3, Me.ToolStripButton7})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(385, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "1747 Seleziona tutti"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "1748 Deseleziona tutti"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "0026 Elimina"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(113, 22)
        Me.ToolStripButton7.Text = "0042 Importa"
        Me.ToolStripButton7.ToolTipText = "2478 Importa in anagrafica"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.lsw)
        Me.Panel3.Controls.Add(Me.ToolStrip2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(512, 422)
        Me.Panel3.TabIndex = 21
        '
        'lsw
        '
        Me.lsw.BackColor = System.Drawing.SystemColors.Info
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cname, Me.clastmodified, Me.csize})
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
        Me.lsw.Location = New System.Drawing.Point(0, 25)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(510, 395)
        Me.lsw.SmallImageList = Me.iml
        Me.lsw.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsw.TabIndex = 19
        Me.lsw.TileSize = New System.Drawing.Size(284, 74)
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'cname
        '
        Me.cname.Text = "0012 File"
        Me.cname.Width = 382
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
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripSeparator2, Me.ToolStripButton6, Me.ToolStripButton8})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(510, 25)
        Me.ToolStrip2.TabIndex = 20
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "1747 Seleziona tutti"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "1748 Deseleziona tutti"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton6.Text = "0026 Elimina"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(113, 22)
        Me.ToolStripButton8.Text = "0042 Importa"
        Me.ToolStripButton8.ToolTipText = "2478 Importa in anagrafica"
        '
        'fBck2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(903, 485)
        Me.Controls.Add(Me.sp)
        Me.Controls.Add(Me.pn)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fBck2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "2476 Archivio impianti"
        Me.pn.ResumeLayout(False)
        Me.pn.PerformLayout()
        Me.sp.Panel1.ResumeLayout(False)
        Me.sp.Panel2.ResumeLayout(False)
        CType(Me.sp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pn As System.Windows.Forms.Panel
    Friend WithEvents btnFLD As System.Windows.Forms.Button
    Friend WithEvents txtFLD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents sp As System.Windows.Forms.SplitContainer
    Friend WithEvents trw As System.Windows.Forms.TreeView
    Friend WithEvents lsw As System.Windows.Forms.ListView
    Friend WithEvents cname As System.Windows.Forms.ColumnHeader
    Friend WithEvents clastmodified As System.Windows.Forms.ColumnHeader
    Friend WithEvents csize As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblFLD As System.Windows.Forms.LinkLabel
    Friend WithEvents iml As System.Windows.Forms.ImageList
End Class
