<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPrgValAna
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
    '
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fPrgValAna))
        Me.lblW = New System.Windows.Forms.Label()
        Me.lblT = New System.Windows.Forms.Label()
        Me.lblCCTxt = New System.Windows.Forms.Label()
        Me.lblM = New System.Windows.Forms.Label()
        Me.lblB = New System.Windows.Forms.Label()
        Me.lblA = New System.Windows.Forms.Label()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnRELOAD = New System.Windows.Forms.ToolStripButton()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.lblBil = New System.Windows.Forms.Label()
        Me.lblB2 = New System.Windows.Forms.Label()
        Me.lblA2 = New System.Windows.Forms.Label()
        Me.lblOhm = New System.Windows.Forms.Label()
        Me.tlb.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblW
        '
        Me.lblW.AutoSize = True
        Me.lblW.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblW.Location = New System.Drawing.Point(220, 265)
        Me.lblW.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblW.Name = "lblW"
        Me.lblW.Size = New System.Drawing.Size(231, 14)
        Me.lblW.TabIndex = 6
        Me.lblW.Text = "0702 Attenzione, valore fuori range"
        Me.lblW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblW.Visible = False
        '
        'lblT
        '
        Me.lblT.AutoSize = True
        Me.lblT.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblT.Location = New System.Drawing.Point(220, 230)
        Me.lblT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblT.Name = "lblT"
        Me.lblT.Size = New System.Drawing.Size(123, 14)
        Me.lblT.TabIndex = 5
        Me.lblT.Text = "0796 TAGLIO CAVI"
        Me.lblT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblT.Visible = False
        '
        'lblCCTxt
        '
        Me.lblCCTxt.AutoSize = True
        Me.lblCCTxt.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCTxt.Location = New System.Drawing.Point(220, 108)
        Me.lblCCTxt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCCTxt.Name = "lblCCTxt"
        Me.lblCCTxt.Size = New System.Drawing.Size(153, 14)
        Me.lblCCTxt.TabIndex = 5
        Me.lblCCTxt.Text = "0795 CORTO CIRCUITO"
        Me.lblCCTxt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCCTxt.Visible = False
        '
        'lblM
        '
        Me.lblM.AutoSize = True
        Me.lblM.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblM.Location = New System.Drawing.Point(220, 198)
        Me.lblM.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblM.Name = "lblM"
        Me.lblM.Size = New System.Drawing.Size(215, 14)
        Me.lblM.TabIndex = 5
        Me.lblM.Text = "0165 ALLARME MASCHERAMENTO"
        Me.lblM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblM.Visible = False
        '
        'lblB
        '
        Me.lblB.AutoSize = True
        Me.lblB.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblB.Location = New System.Drawing.Point(220, 133)
        Me.lblB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(139, 14)
        Me.lblB.TabIndex = 5
        Me.lblB.Text = "1838 Zona bilanciata"
        Me.lblB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblB.Visible = False
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblA.Location = New System.Drawing.Point(220, 165)
        Me.lblA.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(167, 14)
        Me.lblA.TabIndex = 5
        Me.lblA.Text = "1839 Zona non bilanciata"
        Me.lblA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblA.Visible = False
        '
        'tlb
        '
        Me.tlb.BackColor = System.Drawing.SystemColors.Control
        Me.tlb.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlb.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRELOAD})
        Me.tlb.Location = New System.Drawing.Point(0, 0)
        Me.tlb.Name = "tlb"
        Me.tlb.Padding = New System.Windows.Forms.Padding(0)
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(789, 25)
        Me.tlb.TabIndex = 20
        '
        'btnRELOAD
        '
        Me.btnRELOAD.Image = CType(resources.GetObject("btnRELOAD.Image"), System.Drawing.Image)
        Me.btnRELOAD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRELOAD.Name = "btnRELOAD"
        Me.btnRELOAD.Size = New System.Drawing.Size(119, 22)
        Me.btnRELOAD.Text = "1840 Aggiorna"
        '
        'pnl
        '
        Me.pnl.AutoScroll = True
        Me.pnl.Location = New System.Drawing.Point(23, 141)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(177, 150)
        Me.pnl.TabIndex = 21
        '
        'lblBil
        '
        Me.lblBil.AutoSize = True
        Me.lblBil.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBil.Location = New System.Drawing.Point(220, 292)
        Me.lblBil.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBil.Name = "lblBil"
        Me.lblBil.Size = New System.Drawing.Size(219, 14)
        Me.lblBil.TabIndex = 22
        Me.lblBil.Text = "1841 bilanciamento programmato"
        Me.lblBil.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBil.Visible = False
        '
        'lblB2
        '
        Me.lblB2.AutoSize = True
        Me.lblB2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblB2.Location = New System.Drawing.Point(447, 133)
        Me.lblB2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblB2.Name = "lblB2"
        Me.lblB2.Size = New System.Drawing.Size(118, 14)
        Me.lblB2.TabIndex = 24
        Me.lblB2.Text = "1842 zona chiusa"
        Me.lblB2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblB2.Visible = False
        '
        'lblA2
        '
        Me.lblA2.AutoSize = True
        Me.lblA2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblA2.Location = New System.Drawing.Point(445, 165)
        Me.lblA2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblA2.Name = "lblA2"
        Me.lblA2.Size = New System.Drawing.Size(120, 14)
        Me.lblA2.TabIndex = 25
        Me.lblA2.Text = "1843 zona aperta"
        Me.lblA2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblA2.Visible = False
        '
        'lblOhm
        '
        Me.lblOhm.AutoSize = True
        Me.lblOhm.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOhm.Location = New System.Drawing.Point(220, 318)
        Me.lblOhm.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOhm.Name = "lblOhm"
        Me.lblOhm.Size = New System.Drawing.Size(155, 14)
        Me.lblOhm.TabIndex = 26
        Me.lblOhm.Text = "1850 resistenza infinita"
        Me.lblOhm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOhm.Visible = False
        '
        'fPrgValAna
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(789, 465)
        Me.Controls.Add(Me.lblOhm)
        Me.Controls.Add(Me.lblA2)
        Me.Controls.Add(Me.lblB2)
        Me.Controls.Add(Me.lblBil)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.lblW)
        Me.Controls.Add(Me.lblT)
        Me.Controls.Add(Me.lblCCTxt)
        Me.Controls.Add(Me.lblM)
        Me.Controls.Add(Me.lblA)
        Me.Controls.Add(Me.lblB)
        Me.Controls.Add(Me.tlb)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "fPrgValAna"
        Me.Text = "1224 Valore analogico"
        Me.TopMost = True
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCCTxt As System.Windows.Forms.Label
    Friend WithEvents lblT As System.Windows.Forms.Label
    Friend WithEvents lblM As System.Windows.Forms.Label
    Friend WithEvents lblB As System.Windows.Forms.Label
    Friend WithEvents lblA As System.Windows.Forms.Label
    Friend WithEvents lblW As System.Windows.Forms.Label
    Friend WithEvents tlb As System.Windows.Forms.ToolStrip
    Friend WithEvents btnRELOAD As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents lblBil As System.Windows.Forms.Label
    Friend WithEvents lblB2 As System.Windows.Forms.Label
    Friend WithEvents lblA2 As System.Windows.Forms.Label
    Friend WithEvents lblOhm As System.Windows.Forms.Label
End Class
