<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMyWebImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMyWebImport))
        Me.pnFTR = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblH = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.sp = New System.Windows.Forms.SplitContainer()
        Me.trw = New System.Windows.Forms.TreeView()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.pnFTR.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.sp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sp.Panel1.SuspendLayout()
        Me.sp.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnFTR
        '
        Me.pnFTR.Controls.Add(Me.Button1)
        Me.pnFTR.Controls.Add(Me.btnOK)
        Me.pnFTR.Controls.Add(Me.btnCancel)
        Me.pnFTR.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFTR.Location = New System.Drawing.Point(0, 415)
        Me.pnFTR.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnFTR.Name = "pnFTR"
        Me.pnFTR.Size = New System.Drawing.Size(884, 45)
        Me.pnFTR.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(11, 5)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(262, 33)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "1854 Carica testi da altra programmazione"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(764, 5)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 33)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(649, 5)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(109, 33)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "0005 Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblH)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(884, 64)
        Me.Panel1.TabIndex = 5
        '
        'lblH
        '
        Me.lblH.AutoSize = True
        Me.lblH.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblH.Location = New System.Drawing.Point(15, 36)
        Me.lblH.Name = "lblH"
        Me.lblH.Size = New System.Drawing.Size(335, 13)
        Me.lblH.TabIndex = 1
        Me.lblH.Text = "1928 Per modificare i contenuti doppio click o premi invio"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(11, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(448, 25)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Tag = "HDR"
        Me.lblTitle.Text = "1927 Seleziona gli elementi da importare"
        '
        'sp
        '
        Me.sp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sp.Location = New System.Drawing.Point(0, 64)
        Me.sp.Name = "sp"
        '
        'sp.Panel1
        '
        Me.sp.Panel1.Controls.Add(Me.trw)
        Me.sp.Size = New System.Drawing.Size(884, 351)
        Me.sp.SplitterDistance = 156
        Me.sp.TabIndex = 7
        '
        'trw
        '
        Me.trw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trw.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trw.FullRowSelect = True
        Me.trw.HideSelection = False
        Me.trw.Location = New System.Drawing.Point(0, 0)
        Me.trw.Name = "trw"
        Me.trw.Size = New System.Drawing.Size(156, 351)
        Me.trw.TabIndex = 0
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "Px04.png")
        Me.iml.Images.SetKeyName(1, "fld")
        Me.iml.Images.SetKeyName(2, "cfg")
        Me.iml.Images.SetKeyName(3, "home")
        '
        'fMyWebImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 460)
        Me.Controls.Add(Me.sp)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnFTR)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MinimizeBox = False
        Me.Name = "fMyWebImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "1927 Seleziona gli oggetti da importare"
        Me.pnFTR.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.sp.Panel1.ResumeLayout(False)
        CType(Me.sp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnFTR As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents sp As System.Windows.Forms.SplitContainer
    Friend WithEvents trw As System.Windows.Forms.TreeView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblH As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents iml As ImageList
End Class
