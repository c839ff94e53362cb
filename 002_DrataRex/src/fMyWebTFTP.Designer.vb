<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMyWebTFTP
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
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.lblPwd = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cRes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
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
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(20, 38)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(368, 21)
        Me.txtIP.TabIndex = 1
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
        'lsw
        '
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cFile, Me.cRes})
        Me.lsw.FullRowSelect = True
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(20, 118)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(368, 160)
        Me.lsw.TabIndex = 4
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'cFile
        '
        Me.cFile.Text = "0012 File"
        Me.cFile.Width = 160
        '
        'cRes
        '
        Me.cRes.Text = "2035 Stato"
        Me.cRes.Width = 180
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(20, 290)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(200, 34)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "2408 Carica in centrale"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(248, 290)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(140, 34)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "0040 Chiudi"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'fMyWebTFTP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 340)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.lblPwd)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.lblIP)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.CancelButton = Me.btnCancel
        Me.Name = "fMyWebTFTP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "2408 Carica in centrale"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblIP As Label
    Friend WithEvents txtIP As TextBox
    Friend WithEvents lblPwd As Label
    Friend WithEvents txtPwd As TextBox
    Friend WithEvents lsw As ListView
    Friend WithEvents cFile As ColumnHeader
    Friend WithEvents cRes As ColumnHeader
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
