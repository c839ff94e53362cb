<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fMyWebEdit2
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txt = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmb = New System.Windows.Forms.ComboBox()
        Me.lbl = New System.Windows.Forms.Label()
        Me.cmbAddress = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'txt
        '
        Me.txt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt.Location = New System.Drawing.Point(31, 37)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(394, 22)
        Me.txt.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(285, 87)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(140, 33)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "0005 Chiudi"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(139, 87)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(140, 33)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "0004 OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cmb
        '
        Me.cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb.FormattingEnabled = True
        Me.cmb.Items.AddRange(New Object() {"DEFAULT", "ALARM", "WARNING"})
        Me.cmb.Location = New System.Drawing.Point(31, 9)
        Me.cmb.Name = "cmb"
        Me.cmb.Size = New System.Drawing.Size(394, 22)
        Me.cmb.TabIndex = 4
        Me.cmb.Visible = False
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Location = New System.Drawing.Point(28, 17)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(21, 14)
        Me.lbl.TabIndex = 5
        Me.lbl.Text = "lbl"
        '
        'cmbAddress
        '
        Me.cmbAddress.FormattingEnabled = True
        Me.cmbAddress.Location = New System.Drawing.Point(31, 65)
        Me.cmbAddress.Name = "cmbAddress"
        Me.cmbAddress.Size = New System.Drawing.Size(313, 22)
        Me.cmbAddress.TabIndex = 66
        Me.cmbAddress.Visible = False
        '
        'fMyWebEdit2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(450, 142)
        Me.Controls.Add(Me.cmbAddress)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.cmb)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txt)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "fMyWebEdit2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "1910 Scarica il progetto dalla centrale"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txt As TextBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents TT As ToolTip
    Friend WithEvents cmb As ComboBox
    Friend WithEvents lbl As Label
    Friend WithEvents cmbAddress As ComboBox
End Class
