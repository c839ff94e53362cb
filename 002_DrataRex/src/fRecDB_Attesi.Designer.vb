<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fRecDB_Attesi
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
        Me.pFlt = New System.Windows.Forms.Panel()
        Me.dtp = New System.Windows.Forms.DateTimePicker()
        Me.cmbKind = New System.Windows.Forms.ComboBox()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.lsw = New System.Windows.Forms.ListView()
        Me.cdt1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cdt2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cpnlcode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cpnlname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ceol = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ctxt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cstatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cdtr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SB = New System.Windows.Forms.ToolStrip()
        Me.sbCount = New System.Windows.Forms.ToolStripLabel()
        Me.pFlt.SuspendLayout()
        Me.SB.SuspendLayout()
        Me.SuspendLayout()
        '
        'pFlt
        '
        Me.pFlt.Controls.Add(Me.btnFind)
        Me.pFlt.Controls.Add(Me.txtFind)
        Me.pFlt.Controls.Add(Me.cmbKind)
        Me.pFlt.Controls.Add(Me.dtp)
        Me.pFlt.Dock = System.Windows.Forms.DockStyle.Top
        Me.pFlt.Location = New System.Drawing.Point(0, 0)
        Me.pFlt.Name = "pFlt"
        Me.pFlt.Size = New System.Drawing.Size(908, 36)
        Me.pFlt.TabIndex = 0
        '
        'dtp
        '
        Me.dtp.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtp.Location = New System.Drawing.Point(6, 7)
        Me.dtp.Name = "dtp"
        Me.dtp.Size = New System.Drawing.Size(120, 21)
        Me.dtp.TabIndex = 0
        '
        'cmbKind
        '
        Me.cmbKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKind.Location = New System.Drawing.Point(134, 7)
        Me.cmbKind.Name = "cmbKind"
        Me.cmbKind.Size = New System.Drawing.Size(200, 21)
        Me.cmbKind.TabIndex = 1
        Me.cmbKind.Tag = "NOTXT"
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(342, 7)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(260, 21)
        Me.txtFind.TabIndex = 2
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(610, 5)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(110, 25)
        Me.btnFind.TabIndex = 3
        Me.btnFind.Text = "0694 Filtra"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'lsw
        '
        Me.lsw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lsw.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cdt1, Me.cdt2, Me.cpnlcode, Me.cpnlname, Me.ceol, Me.ctxt, Me.cstatus, Me.cdtr})
        Me.lsw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsw.FullRowSelect = True
        Me.lsw.HideSelection = False
        Me.lsw.Location = New System.Drawing.Point(0, 36)
        Me.lsw.Name = "lsw"
        Me.lsw.Size = New System.Drawing.Size(908, 382)
        Me.lsw.TabIndex = 1
        Me.lsw.UseCompatibleStateImageBehavior = False
        Me.lsw.View = System.Windows.Forms.View.Details
        '
        'cdt1
        '
        Me.cdt1.Name = "dt1"
        Me.cdt1.Text = "Dalle"
        Me.cdt1.Width = 130
        '
        'cdt2
        '
        Me.cdt2.Name = "dt2"
        Me.cdt2.Text = "Alle"
        Me.cdt2.Width = 130
        '
        'cpnlcode
        '
        Me.cpnlcode.Name = "pnlcode"
        Me.cpnlcode.Text = "0322 codice impianto"
        Me.cpnlcode.Width = 90
        '
        'cpnlname
        '
        Me.cpnlname.Name = "pnlname"
        Me.cpnlname.Text = "0034 impianto"
        Me.cpnlname.Width = 160
        '
        'ceol
        '
        Me.ceol.Name = "eol"
        Me.ceol.Text = "Eventi"
        Me.ceol.Width = 90
        '
        'ctxt
        '
        Me.ctxt.Name = "txt"
        Me.ctxt.Text = "0302 Descrizione"
        Me.ctxt.Width = 240
        '
        'cstatus
        '
        Me.cstatus.Name = "status"
        Me.cstatus.Text = "2035 Stato"
        Me.cstatus.Width = 130
        '
        'cdtr
        '
        Me.cdtr.Name = "dtr"
        Me.cdtr.Text = "Ricezione"
        Me.cdtr.Width = 130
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
        'fRecDB_Attesi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 443)
        Me.Controls.Add(Me.lsw)
        Me.Controls.Add(Me.SB)
        Me.Controls.Add(Me.pFlt)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "fRecDB_Attesi"
        Me.Text = "2380 Archivio eventi attesi"
        Me.pFlt.ResumeLayout(False)
        Me.pFlt.PerformLayout()
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pFlt As Panel
    Friend WithEvents dtp As DateTimePicker
    Friend WithEvents cmbKind As ComboBox
    Friend WithEvents txtFind As TextBox
    Friend WithEvents btnFind As Button
    Friend WithEvents lsw As ListView
    Friend WithEvents cdt1 As ColumnHeader
    Friend WithEvents cdt2 As ColumnHeader
    Friend WithEvents cpnlcode As ColumnHeader
    Friend WithEvents cpnlname As ColumnHeader
    Friend WithEvents ceol As ColumnHeader
    Friend WithEvents ctxt As ColumnHeader
    Friend WithEvents cstatus As ColumnHeader
    Friend WithEvents cdtr As ColumnHeader
    Friend WithEvents SB As ToolStrip
    Friend WithEvents sbCount As ToolStripLabel
End Class
