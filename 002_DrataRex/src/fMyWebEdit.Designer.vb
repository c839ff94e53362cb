<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMyWebEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMyWebEdit))
        Me.lsw = New System.Windows.Forms.ListView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.sp = New System.Windows.Forms.SplitContainer()
        Me.trw = New System.Windows.Forms.TreeView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblURL = New System.Windows.Forms.Label()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.lblHDR = New System.Windows.Forms.Label()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.iml40 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.sp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp.Panel1.SuspendLayout()
        Me.sp.Panel2.SuspendLayout()
        Me.sp.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lsw
        '
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsw.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsw.FullRowSelect = True
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(57, 150)
        Me.lsw.MultiSelect = False
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(122, 95)
        Me.lsw.TabIndex = 2
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.List
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(652, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 33)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "0005 Chiudi"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(543, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(103, 33)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 332)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(767, 43)
        Me.Panel1.TabIndex = 5
        '
        'sp
        '
        Me.sp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp.Location = New System.Drawing.Point(0, 13)
        Me.sp.Name = "sp"
        '
        'sp.Panel1
        '
        Me.sp.Panel1.Controls.Add(Me.trw)
        '
        'sp.Panel2
        '
        Me.sp.Panel2.Controls.Add(Me.Panel2)
        Me.sp.Size = New System.Drawing.Size(767, 319)
        Me.sp.SplitterDistance = 255
        Me.sp.TabIndex = 6
        Me.sp.TabStop = False
        '
        'trw
        '
        Me.trw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trw.Location = New System.Drawing.Point(0, 0)
        Me.trw.Name = "trw"
        Me.trw.Size = New System.Drawing.Size(255, 319)
        Me.trw.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblURL)
        Me.Panel2.Controls.Add(Me.lsw)
        Me.Panel2.Controls.Add(Me.txtURL)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(508, 319)
        Me.Panel2.TabIndex = 5
        '
        'lblURL
        '
        Me.lblURL.AutoSize = True
        Me.lblURL.Location = New System.Drawing.Point(10, 8)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(92, 13)
        Me.lblURL.TabIndex = 3
        Me.lblURL.Text = "URL (http://...)"
        Me.lblURL.Visible = False
        '
        'txtURL
        '
        Me.txtURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtURL.Location = New System.Drawing.Point(13, 34)
        Me.txtURL.Multiline = True
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(482, 74)
        Me.txtURL.TabIndex = 4
        Me.txtURL.Visible = False
        '
        'lblHDR
        '
        Me.lblHDR.AutoSize = True
        Me.lblHDR.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHDR.Location = New System.Drawing.Point(0, 0)
        Me.lblHDR.Name = "lblHDR"
        Me.lblHDR.Size = New System.Drawing.Size(44, 13)
        Me.lblHDR.TabIndex = 3
        Me.lblHDR.Tag = "HDR"
        Me.lblHDR.Text = "Label1"
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "Px04.png")
        Me.iml.Images.SetKeyName(1, "np")
        Me.iml.Images.SetKeyName(2, "fld")
        Me.iml.Images.SetKeyName(3, "lk")
        '
        'iml40
        '
        Me.iml40.ImageStream = CType(resources.GetObject("iml40.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml40.TransparentColor = System.Drawing.Color.Transparent
        Me.iml40.Images.SetKeyName(0, "Px04.png")
        '
        'fMyWebEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 375)
        Me.Controls.Add(Me.sp)
        Me.Controls.Add(Me.lblHDR)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fMyWebEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fMyWebEdit"
        Me.Panel1.ResumeLayout(False)
        Me.sp.Panel1.ResumeLayout(False)
        Me.sp.Panel2.ResumeLayout(False)
        CType(Me.sp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lsw As System.Windows.Forms.ListView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents sp As System.Windows.Forms.SplitContainer
    Friend WithEvents lblHDR As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents iml As System.Windows.Forms.ImageList
    Friend WithEvents trw As System.Windows.Forms.TreeView
    Friend WithEvents iml40 As System.Windows.Forms.ImageList
End Class
