<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fBck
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fBck))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFLD = New System.Windows.Forms.TextBox()
        Me.btnFLD = New System.Windows.Forms.Button()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.iml = New System.Windows.Forms.ImageList(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lblFLD = New System.Windows.Forms.LinkLabel()
        Me.pn = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pn.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "0128 Cartella di backup"
        '
        'txtFLD
        '
        Me.txtFLD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFLD.BackColor = System.Drawing.SystemColors.Window
        Me.txtFLD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFLD.Location = New System.Drawing.Point(12, 24)
        Me.txtFLD.Name = "txtFLD"
        Me.txtFLD.ReadOnly = True
        Me.txtFLD.Size = New System.Drawing.Size(598, 22)
        Me.txtFLD.TabIndex = 1
        Me.txtFLD.TabStop = False
        '
        'btnFLD
        '
        Me.btnFLD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFLD.Image = CType(resources.GetObject("btnFLD.Image"), System.Drawing.Image)
        Me.btnFLD.Location = New System.Drawing.Point(616, 18)
        Me.btnFLD.Name = "btnFLD"
        Me.btnFLD.Size = New System.Drawing.Size(32, 32)
        Me.btnFLD.TabIndex = 3
        Me.btnFLD.UseVisualStyleBackColor = True
        '
        'lsw
        '
        Me.lsw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lsw.FullRowSelect = True
        Me.lsw.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(12, 95)
        Me.lsw.MultiSelect = False
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(504, 271)
        Me.lsw.SmallImageList = Me.iml
        Me.lsw.TabIndex = 4
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 347
        '
        'iml
        '
        Me.iml.ImageStream = CType(resources.GetObject("iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml.TransparentColor = System.Drawing.Color.Transparent
        Me.iml.Images.SetKeyName(0, "ax16_folder.png")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 78)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 14)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "0051 Elenco backup"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(532, 95)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(116, 54)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "0041 Crea"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(532, 157)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(116, 54)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "0043 Elimina"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(532, 312)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(116, 54)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "0044 Ripristina"
        Me.Button3.UseVisualStyleBackColor = True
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
        Me.lblFLD.Location = New System.Drawing.Point(339, 44)
        Me.lblFLD.Name = "lblFLD"
        Me.lblFLD.Size = New System.Drawing.Size(270, 18)
        Me.lblFLD.TabIndex = 63
        Me.lblFLD.TabStop = True
        Me.lblFLD.Tag = "NOTE"
        Me.lblFLD.Text = "1756 APRI PERCORSO FILE"
        Me.lblFLD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFLD.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'pn
        '
        Me.pn.BackColor = System.Drawing.SystemColors.Control
        Me.pn.Controls.Add(Me.txtFLD)
        Me.pn.Controls.Add(Me.Label1)
        Me.pn.Controls.Add(Me.btnFLD)
        Me.pn.Controls.Add(Me.lblFLD)
        Me.pn.Dock = System.Windows.Forms.DockStyle.Top
        Me.pn.Location = New System.Drawing.Point(0, 0)
        Me.pn.Name = "pn"
        Me.pn.Size = New System.Drawing.Size(659, 62)
        Me.pn.TabIndex = 64
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 62)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(659, 10)
        Me.Panel1.TabIndex = 65
        '
        'fBck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(659, 379)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pn)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lsw)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fBck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "0037 Gestione backup"
        Me.pn.ResumeLayout(False)
        Me.pn.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFLD As System.Windows.Forms.TextBox
    Friend WithEvents btnFLD As System.Windows.Forms.Button
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lsw As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lblFLD As System.Windows.Forms.LinkLabel
    Friend WithEvents iml As System.Windows.Forms.ImageList
    Friend WithEvents pn As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
