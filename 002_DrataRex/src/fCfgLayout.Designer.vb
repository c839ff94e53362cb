<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCfgLayout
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
    'Non modificarla nell'Editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHdr = New System.Windows.Forms.Label()
        Me.txtHdr = New System.Windows.Forms.TextBox()
        Me.btnHdr = New System.Windows.Forms.Button()
        Me.picHdr = New System.Windows.Forms.PictureBox()
        Me.lblLogo = New System.Windows.Forms.Label()
        Me.txtLogo = New System.Windows.Forms.TextBox()
        Me.btnLogo = New System.Windows.Forms.Button()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblSign = New System.Windows.Forms.Label()
        Me.txtSign = New System.Windows.Forms.TextBox()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.txtLink = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        CType(Me.picHdr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHdr
        '
        Me.lblHdr.Location = New System.Drawing.Point(20, 20)
        Me.lblHdr.Name = "lblHdr"
        Me.lblHdr.Size = New System.Drawing.Size(300, 16)
        Me.lblHdr.TabIndex = 0
        Me.lblHdr.Text = "Intestazione"
        '
        'txtHdr
        '
        Me.txtHdr.Location = New System.Drawing.Point(20, 38)
        Me.txtHdr.Name = "txtHdr"
        Me.txtHdr.Size = New System.Drawing.Size(330, 21)
        Me.txtHdr.TabIndex = 1
        '
        'btnHdr
        '
        Me.btnHdr.Location = New System.Drawing.Point(356, 36)
        Me.btnHdr.Name = "btnHdr"
        Me.btnHdr.Size = New System.Drawing.Size(32, 25)
        Me.btnHdr.TabIndex = 2
        Me.btnHdr.Text = "..."
        Me.btnHdr.UseVisualStyleBackColor = True
        '
        'picHdr
        '
        Me.picHdr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picHdr.Location = New System.Drawing.Point(20, 64)
        Me.picHdr.Name = "picHdr"
        Me.picHdr.Size = New System.Drawing.Size(368, 60)
        Me.picHdr.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picHdr.TabIndex = 3
        '
        'lblLogo
        '
        Me.lblLogo.Location = New System.Drawing.Point(20, 134)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(300, 16)
        Me.lblLogo.TabIndex = 4
        Me.lblLogo.Text = "Logo"
        '
        'txtLogo
        '
        Me.txtLogo.Location = New System.Drawing.Point(20, 152)
        Me.txtLogo.Name = "txtLogo"
        Me.txtLogo.Size = New System.Drawing.Size(330, 21)
        Me.txtLogo.TabIndex = 5
        '
        'btnLogo
        '
        Me.btnLogo.Location = New System.Drawing.Point(356, 150)
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.Size = New System.Drawing.Size(32, 25)
        Me.btnLogo.TabIndex = 6
        Me.btnLogo.Text = "..."
        Me.btnLogo.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogo.Location = New System.Drawing.Point(20, 178)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(120, 60)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 7
        '
        'lblSign
        '
        Me.lblSign.Location = New System.Drawing.Point(20, 248)
        Me.lblSign.Name = "lblSign"
        Me.lblSign.Size = New System.Drawing.Size(300, 16)
        Me.lblSign.TabIndex = 8
        Me.lblSign.Text = "Firma"
        '
        'txtSign
        '
        Me.txtSign.AcceptsReturn = True
        Me.txtSign.Location = New System.Drawing.Point(20, 266)
        Me.txtSign.Multiline = True
        Me.txtSign.Name = "txtSign"
        Me.txtSign.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSign.Size = New System.Drawing.Size(368, 60)
        Me.txtSign.TabIndex = 9
        '
        'lblLink
        '
        Me.lblLink.Location = New System.Drawing.Point(20, 336)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(300, 16)
        Me.lblLink.TabIndex = 10
        Me.lblLink.Text = "Link"
        '
        'txtLink
        '
        Me.txtLink.Location = New System.Drawing.Point(20, 354)
        Me.txtLink.Name = "txtLink"
        Me.txtLink.Size = New System.Drawing.Size(368, 21)
        Me.txtLink.TabIndex = 11
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(60, 394)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(140, 34)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(220, 394)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(140, 34)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "0005 Annulla"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OFD
        '
        Me.OFD.Filter = "Immagini (*.jpg;*.jpeg;*.bmp;*.png;*.gif)|*.jpg;*.jpeg;*.bmp;*.png;*.gif|*.*|*.*"
        '
        'fCfgLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 444)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtLink)
        Me.Controls.Add(Me.lblLink)
        Me.Controls.Add(Me.txtSign)
        Me.Controls.Add(Me.lblSign)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.btnLogo)
        Me.Controls.Add(Me.txtLogo)
        Me.Controls.Add(Me.lblLogo)
        Me.Controls.Add(Me.picHdr)
        Me.Controls.Add(Me.btnHdr)
        Me.Controls.Add(Me.txtHdr)
        Me.Controls.Add(Me.lblHdr)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.CancelButton = Me.btnCancel
        Me.Name = "fCfgLayout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "1238 Layout documenti"
        CType(Me.picHdr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHdr As Label
    Friend WithEvents txtHdr As TextBox
    Friend WithEvents btnHdr As Button
    Friend WithEvents picHdr As PictureBox
    Friend WithEvents lblLogo As Label
    Friend WithEvents txtLogo As TextBox
    Friend WithEvents btnLogo As Button
    Friend WithEvents picLogo As PictureBox
    Friend WithEvents lblSign As Label
    Friend WithEvents txtSign As TextBox
    Friend WithEvents lblLink As Label
    Friend WithEvents txtLink As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents OFD As OpenFileDialog
End Class
