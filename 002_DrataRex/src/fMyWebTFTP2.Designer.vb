<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMyWebTFTP2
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
        Me.lblIP = New System.Windows.Forms.Label()
        Me.cmbAddress = New System.Windows.Forms.ComboBox()
        Me.lblPwd = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.lblRes = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblIP
        '
        Me.lblIP.Location = New System.Drawing.Point(20, 20)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(300, 16)
        Me.lblIP.TabIndex = 0
        Me.lblIP.Text = "1296 Indirizzo IP/DNS"
        '
        'cmbAddress
        '
        Me.cmbAddress.Location = New System.Drawing.Point(20, 38)
        Me.cmbAddress.Name = "cmbAddress"
        Me.cmbAddress.Size = New System.Drawing.Size(368, 21)
        Me.cmbAddress.TabIndex = 1
        Me.cmbAddress.Tag = "NOTXT"
        '
        'lblPwd
        '
        Me.lblPwd.Location = New System.Drawing.Point(20, 68)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(300, 16)
        Me.lblPwd.TabIndex = 2
        Me.lblPwd.Text = "0003 Password"
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(20, 86)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(368, 21)
        Me.txtPwd.TabIndex = 3
        '
        'lblRes
        '
        Me.lblRes.Location = New System.Drawing.Point(20, 114)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.Size = New System.Drawing.Size(368, 32)
        Me.lblRes.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(20, 156)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(200, 34)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(248, 156)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(140, 34)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "0005 Annulla"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'fMyWebTFTP2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 206)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblRes)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.lblPwd)
        Me.Controls.Add(Me.cmbAddress)
        Me.Controls.Add(Me.lblIP)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.CancelButton = Me.btnCancel
        Me.Name = "fMyWebTFTP2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "1910 Scarica il progetto dalla centrale"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIP As Label
    Friend WithEvents cmbAddress As ComboBox
    Friend WithEvents lblPwd As Label
    Friend WithEvents txtPwd As TextBox
    Friend WithEvents lblRes As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
