<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fRec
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
        Me.components = New System.ComponentModel.Container()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlb = New System.Windows.Forms.ToolStrip()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.btnRec = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnRecNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cdtR = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cdt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ctm = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cpnlCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cpnlName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cidC = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cidS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ctxt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SB = New System.Windows.Forms.ToolStrip()
        Me.sbCount = New System.Windows.Forms.ToolStripLabel()
        Me.mnu.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.SB.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu
        '
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuRec})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(908, 24)
        Me.mnu.TabIndex = 3
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRefresh, Me.mnuClear})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(79, 20)
        Me.mnuFile.Text = "0012 File"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuRefresh.Size = New System.Drawing.Size(213, 22)
        Me.mnuRefresh.Text = "1840 Aggiorna"
        '
        'mnuClear
        '
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.Size = New System.Drawing.Size(213, 22)
        Me.mnuClear.Text = "3043 pulisci monitor"
        '
        'mnuRec
        '
        Me.mnuRec.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecNew})
        Me.mnuRec.Name = "mnuRec"
        Me.mnuRec.Text = "1291 Ricevitore"
        '
        'mnuRecNew
        '
        Me.mnuRecNew.Name = "mnuRecNew"
        Me.mnuRecNew.Tag = "-1"
        Me.mnuRecNew.Text = "0023 Nuovo"
        '
        'tlb
        '
        Me.tlb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefresh, Me.btnClear, Me.btnRec})
        Me.tlb.Location = New System.Drawing.Point(0, 24)
        Me.tlb.Name = "tlb"
        Me.tlb.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tlb.Size = New System.Drawing.Size(908, 25)
        Me.tlb.TabIndex = 4
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Text = "1840 Aggiorna"
        '
        'btnClear
        '
        Me.btnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Text = "3043 pulisci monitor"
        '
        'btnRec
        '
        Me.btnRec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRec.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRecNew})
        Me.btnRec.Name = "btnRec"
        Me.btnRec.Text = "1291 Ricevitore"
        '
        'btnRecNew
        '
        Me.btnRecNew.Name = "btnRecNew"
        Me.btnRecNew.Tag = "-1"
        Me.btnRecNew.Text = "0023 Nuovo"
        '
        'tmr
        '
        Me.tmr.Interval = 2000
        '
        'lsw
        '
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cdtR, Me.cdt, Me.ctm, Me.cpnlCode, Me.cpnlName, Me.cidC, Me.cidS, Me.ctxt})
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.FullRowSelect = True
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(0, 49)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(908, 369)
        Me.lsw.TabIndex = 1
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'cdtR
        '
        Me.cdtR.Name = "dtR"
        Me.cdtR.Text = "Ricezione"
        Me.cdtR.Width = 140
        '
        'cdt
        '
        Me.cdt.Name = "dt"
        Me.cdt.Text = "Data"
        Me.cdt.Width = 70
        '
        'ctm
        '
        Me.ctm.Name = "tm"
        Me.ctm.Text = "Ora"
        Me.ctm.Width = 70
        '
        'cpnlCode
        '
        Me.cpnlCode.Name = "pnlCode"
        Me.cpnlCode.Text = "0322 codice impianto"
        Me.cpnlCode.Width = 90
        '
        'cpnlName
        '
        Me.cpnlName.Name = "pnlName"
        Me.cpnlName.Text = "0034 impianto"
        Me.cpnlName.Width = 160
        '
        'cidC
        '
        Me.cidC.Name = "idC"
        Me.cidC.Text = "Categoria"
        Me.cidC.Width = 110
        '
        'cidS
        '
        Me.cidS.Name = "idS"
        Me.cidS.Text = "Evento"
        Me.cidS.Width = 60
        '
        'ctxt
        '
        Me.ctxt.Name = "txt"
        Me.ctxt.Text = "0302 Descrizione"
        Me.ctxt.Width = 320
        '
        'SB
        '
        Me.SB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SB.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.SB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbCount})
        Me.SB.Location = New System.Drawing.Point(0, 418)
        Me.SB.Name = "SB"
        Me.SB.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.SB.Size = New System.Drawing.Size(908, 25)
        Me.SB.TabIndex = 2
        '
        'sbCount
        '
        Me.sbCount.Name = "sbCount"
        Me.sbCount.Size = New System.Drawing.Size(95, 22)
        Me.sbCount.Text = "3042 n° elementi"
        '
        'fRec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 443)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.SB)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnu)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "fRec"
        Me.Text = "0589 Eventi in linea"
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnu As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuClear As ToolStripMenuItem
    Friend WithEvents mnuRefresh As ToolStripMenuItem
    Friend WithEvents tlb As ToolStrip
    Friend WithEvents btnClear As ToolStripButton
    Friend WithEvents btnRefresh As ToolStripButton
    Friend WithEvents mnuRec As ToolStripMenuItem
    Friend WithEvents mnuRecNew As ToolStripMenuItem
    Friend WithEvents btnRec As ToolStripDropDownButton
    Friend WithEvents btnRecNew As ToolStripMenuItem
    Friend WithEvents tmr As Timer
    Friend WithEvents lsw As ListView
    Friend WithEvents cdtR As ColumnHeader
    Friend WithEvents cdt As ColumnHeader
    Friend WithEvents ctm As ColumnHeader
    Friend WithEvents cpnlCode As ColumnHeader
    Friend WithEvents cpnlName As ColumnHeader
    Friend WithEvents cidC As ColumnHeader
    Friend WithEvents cidS As ColumnHeader
    Friend WithEvents ctxt As ColumnHeader
    Friend WithEvents SB As ToolStrip
    Friend WithEvents sbCount As ToolStripLabel
End Class
