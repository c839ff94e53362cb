<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPrgCmd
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
        Me.lblCmd = New System.Windows.Forms.Label()
        Me.cmb = New System.Windows.Forms.ComboBox()
        Me.lblObj = New System.Windows.Forms.Label()
        Me.nud = New System.Windows.Forms.NumericUpDown()
        Me.lblRes = New System.Windows.Forms.Label()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.nud, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCmd
        '
        Me.lblCmd.Location = New System.Drawing.Point(20, 20)
        Me.lblCmd.Name = "lblCmd"
        Me.lblCmd.Size = New System.Drawing.Size(300, 16)
        Me.lblCmd.TabIndex = 0
        Me.lblCmd.Text = "0869 COMANDI"
        '
        'cmb
        '
        Me.cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb.Location = New System.Drawing.Point(20, 38)
        Me.cmb.Name = "cmb"
        Me.cmb.Size = New System.Drawing.Size(368, 21)
        Me.cmb.TabIndex = 1
        Me.cmb.Tag = "NOTXT"
        '
        'lblObj
        '
        Me.lblObj.Location = New System.Drawing.Point(20, 70)
        Me.lblObj.Name = "lblObj"
        Me.lblObj.Size = New System.Drawing.Size(200, 16)
        Me.lblObj.TabIndex = 2
        Me.lblObj.Text = "Zona"
        '
        'nud
        '
        Me.nud.Location = New System.Drawing.Point(20, 88)
        Me.nud.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nud.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nud.Name = "nud"
        Me.nud.Size = New System.Drawing.Size(100, 21)
        Me.nud.TabIndex = 3
        Me.nud.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblRes
        '
        Me.lblRes.Location = New System.Drawing.Point(20, 118)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.Size = New System.Drawing.Size(368, 32)
        Me.lblRes.TabIndex = 4
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(60, 160)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(140, 34)
        Me.btnSend.TabIndex = 5
        Me.btnSend.Text = "0540 Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(220, 160)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(140, 34)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "0040 Chiudi"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'fPrgCmd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 210)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.lblRes)
        Me.Controls.Add(Me.nud)
        Me.Controls.Add(Me.lblObj)
        Me.Controls.Add(Me.cmb)
        Me.Controls.Add(Me.lblCmd)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.CancelButton = Me.btnClose
        Me.Name = "fPrgCmd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "1974 Comandi di test"
        CType(Me.nud, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCmd As Label
    Friend WithEvents cmb As ComboBox
    Friend WithEvents lblObj As Label
    Friend WithEvents nud As NumericUpDown
    Friend WithEvents lblRes As Label
    Friend WithEvents btnSend As Button
    Friend WithEvents btnClose As Button
End Class
