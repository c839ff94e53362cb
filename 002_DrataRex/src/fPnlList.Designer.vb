<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPnlList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fPnlList))
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblOUT = New System.Windows.Forms.Label()
        Me.grd = New System.Windows.Forms.DataGridView()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ttp = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "deploy-filled_large@1x.png")
        Me.iml.Images.SetKeyName(1, "deploy-filled_large@1x.png")
        Me.iml.Images.SetKeyName(2, "unit-orange@48px.png")
        Me.iml.Images.SetKeyName(3, "filter-none-gray@48px.png")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(567, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(155, 401)
        Me.Panel1.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(14, 13)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(128, 42)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(14, 334)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(128, 42)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "0005 Annulla"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblOUT
        '
        Me.lblOUT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblOUT.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOUT.Location = New System.Drawing.Point(0, 376)
        Me.lblOUT.Name = "lblOUT"
        Me.lblOUT.Size = New System.Drawing.Size(567, 25)
        Me.lblOUT.TabIndex = 6
        Me.lblOUT.Text = "(*) FUORI PRODUZIONE"
        Me.lblOUT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grd
        '
        Me.grd.AllowUserToAddRows = False
        Me.grd.AllowUserToDeleteRows = False
        Me.grd.BackgroundColor = System.Drawing.SystemColors.Control
        Me.grd.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grd.Location = New System.Drawing.Point(36, 47)
        Me.grd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grd.Name = "grd"
        Me.grd.ReadOnly = True
        Me.grd.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.grd.RowHeadersVisible = False
        Me.grd.RowTemplate.Height = 24
        Me.grd.Size = New System.Drawing.Size(154, 99)
        Me.grd.TabIndex = 7
        '
        'lsw
        '
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw.FullRowSelect = True
        Me.lsw.HoverSelection = True
        Me.lsw.LargeImageList = Me.iml
        Me.lsw.Location = New System.Drawing.Point(0, 0)
        Me.lsw.MultiSelect = False
        Me.lsw.Name = "lsw"
        Me.lsw.ShowItemToolTips = True
        Me.lsw.Size = New System.Drawing.Size(567, 376)
        Me.lsw.SmallImageList = Me.iml
        Me.lsw.TabIndex = 1
        Me.lsw.TileSize = New System.Drawing.Size(220, 34)
        Me.ttp.SetToolTip(Me.lsw, "TITOLO")
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Tile
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 485
        '
        'ttp
        '
        Me.ttp.AutoPopDelay = 10000
        Me.ttp.InitialDelay = 500
        Me.ttp.IsBalloon = True
        Me.ttp.ReshowDelay = 100
        Me.ttp.ShowAlways = True
        Me.ttp.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ttp.ToolTipTitle = "TITOLO"
        '
        'fPnlList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 401)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.lblOUT)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fPnlList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "0148 Seleziona"
        Me.Panel1.ResumeLayout(False)
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents iml As ImageList
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblOUT As Label
    Friend WithEvents grd As DataGridView
    Friend WithEvents lsw As ListView
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ttp As ToolTip
End Class
