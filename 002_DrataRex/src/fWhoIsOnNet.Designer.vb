<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fWhoIsOnNet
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
        Me.lblNet = New System.Windows.Forms.Label()
        Me.txtNet = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cIP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cPort = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblRes = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNet
        '
        Me.lblNet.Location = New System.Drawing.Point(20, 20)
        Me.lblNet.Name = "lblNet"
        Me.lblNet.Size = New System.Drawing.Size(180, 16)
        Me.lblNet.TabIndex = 0
        Me.lblNet.Text = "Rete"
        '
        'txtNet
        '
        Me.txtNet.Location = New System.Drawing.Point(20, 38)
        Me.txtNet.Name = "txtNet"
        Me.txtNet.Size = New System.Drawing.Size(180, 21)
        Me.txtNet.TabIndex = 1
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(208, 20)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(80, 16)
        Me.lblPort.TabIndex = 2
        Me.lblPort.Text = "1399 Porta"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(208, 38)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(80, 21)
        Me.txtPort.TabIndex = 3
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(296, 36)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(92, 25)
        Me.btnFind.TabIndex = 4
        Me.btnFind.Text = "0029 Trova"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'lsw
        '
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cIP, Me.cPort})
        Me.lsw.FullRowSelect = True
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(20, 70)
        Me.lsw.MultiSelect = False
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(368, 200)
        Me.lsw.TabIndex = 5
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'cIP
        '
        Me.cIP.Text = "1084 Indirizzo IP"
        Me.cIP.Width = 220
        '
        'cPort
        '
        Me.cPort.Text = "1399 Porta"
        Me.cPort.Width = 100
        '
        'lblRes
        '
        Me.lblRes.Location = New System.Drawing.Point(20, 276)
        Me.lblRes.Name = "lblRes"
        Me.lblRes.Size = New System.Drawing.Size(368, 16)
        Me.lblRes.TabIndex = 6
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(60, 300)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(140, 34)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(220, 300)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(140, 34)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "0040 Chiudi"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'fWhoIsOnNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 350)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblRes)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.txtNet)
        Me.Controls.Add(Me.lblNet)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.CancelButton = Me.btnCancel
        Me.Name = "fWhoIsOnNet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "0055 Elenco X-REC in rete"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNet As Label
    Friend WithEvents txtNet As TextBox
    Friend WithEvents lblPort As Label
    Friend WithEvents txtPort As TextBox
    Friend WithEvents btnFind As Button
    Friend WithEvents lsw As ListView
    Friend WithEvents cIP As ColumnHeader
    Friend WithEvents cPort As ColumnHeader
    Friend WithEvents lblRes As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
