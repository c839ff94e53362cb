<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCfgRec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fCfgRec))
        Me.chk1 = New System.Windows.Forms.CheckBox()
        Me.chk2 = New System.Windows.Forms.CheckBox()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblPlay1 = New System.Windows.Forms.LinkLabel()
        Me.lblPlay2 = New System.Windows.Forms.LinkLabel()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'chk1
        '
        Me.chk1.AutoSize = True
        Me.chk1.Location = New System.Drawing.Point(29, 90)
        Me.chk1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(209, 19)
        Me.chk1.TabIndex = 0
        Me.chk1.Text = "0575 Abilita audio per allarmi"
        Me.chk1.UseVisualStyleBackColor = True
        '
        'chk2
        '
        Me.chk2.AutoSize = True
        Me.chk2.Location = New System.Drawing.Point(29, 161)
        Me.chk2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chk2.Name = "chk2"
        Me.chk2.Size = New System.Drawing.Size(209, 19)
        Me.chk2.TabIndex = 1
        Me.chk2.Text = "0576 Abilita audio per allarmi"
        Me.chk2.UseVisualStyleBackColor = True
        '
        'txt1
        '
        Me.txt1.Location = New System.Drawing.Point(28, 111)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(348, 22)
        Me.txt1.TabIndex = 2
        '
        'txt2
        '
        Me.txt2.Location = New System.Drawing.Point(28, 183)
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(348, 22)
        Me.txt2.TabIndex = 4
        '
        'btn1
        '
        Me.btn1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn1.Image = CType(resources.GetObject("btn1.Image"), System.Drawing.Image)
        Me.btn1.Location = New System.Drawing.Point(384, 104)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(32, 32)
        Me.btn1.TabIndex = 5
        Me.btn1.UseVisualStyleBackColor = True
        '
        'btn2
        '
        Me.btn2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn2.Image = CType(resources.GetObject("btn2.Image"), System.Drawing.Image)
        Me.btn2.Location = New System.Drawing.Point(384, 177)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(32, 32)
        Me.btn2.TabIndex = 6
        Me.btn2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("AxFt01", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(24, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(317, 23)
        Me.Label6.TabIndex = 80
        Me.Label6.Tag = "hdr"
        Me.Label6.Text = "1165 Configura parametri audio"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(109, 304)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(140, 34)
        Me.btnOK.TabIndex = 86
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(276, 304)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(140, 34)
        Me.btnCancel.TabIndex = 85
        Me.btnCancel.Text = "0005 Annulla"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblPlay1
        '
        Me.lblPlay1.AutoEllipsis = True
        Me.lblPlay1.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlay1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlay1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlay1.Image = CType(resources.GetObject("lblPlay1.Image"), System.Drawing.Image)
        Me.lblPlay1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPlay1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblPlay1.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPlay1.Location = New System.Drawing.Point(235, 134)
        Me.lblPlay1.Name = "lblPlay1"
        Me.lblPlay1.Size = New System.Drawing.Size(145, 18)
        Me.lblPlay1.TabIndex = 90
        Me.lblPlay1.TabStop = True
        Me.lblPlay1.Tag = "NOTE"
        Me.lblPlay1.Text = "1985 RIPRODUCI"
        Me.lblPlay1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPlay1.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'lblPlay2
        '
        Me.lblPlay2.AutoEllipsis = True
        Me.lblPlay2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlay2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlay2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlay2.Image = CType(resources.GetObject("lblPlay2.Image"), System.Drawing.Image)
        Me.lblPlay2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPlay2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblPlay2.LinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblPlay2.Location = New System.Drawing.Point(235, 206)
        Me.lblPlay2.Name = "lblPlay2"
        Me.lblPlay2.Size = New System.Drawing.Size(145, 18)
        Me.lblPlay2.TabIndex = 91
        Me.lblPlay2.TabStop = True
        Me.lblPlay2.Tag = "NOTE"
        Me.lblPlay2.Text = "1985 RIPRODUCI"
        Me.lblPlay2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPlay2.VisitedLinkColor = System.Drawing.SystemColors.ControlText
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'fCfgRec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(441, 392)
        Me.Controls.Add(Me.lblPlay2)
        Me.Controls.Add(Me.lblPlay1)
        Me.Controls.Add(Me.txt2)
        Me.Controls.Add(Me.txt1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.Controls.Add(Me.chk2)
        Me.Controls.Add(Me.chk1)
        Me.Font = New System.Drawing.Font("AxFt01", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "fCfgRec"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "2959 Configurazione ricezione eventi"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2 As System.Windows.Forms.CheckBox
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblPlay1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPlay2 As System.Windows.Forms.LinkLabel
    Friend WithEvents OFD As OpenFileDialog
End Class
