' Declares the controls of a Windows Forms form as Friend WithEvents fields, so any code in the
' same assembly can reach them, and methods of this partial class can bind to their events with
' Handles clauses. Two plain fields, a public Long and a private String, sit alongside the
' controls.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class fPnl
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents fields, assigning a new control to one moves the handlers bound
    ''' by Handles clauses from the old control to the new one.
    ''' </summary>
    Friend WithEvents lswEOL As System.Windows.Forms.ListView
    Friend WithEvents tlbEOL As System.Windows.Forms.ToolStrip
    Friend WithEvents btnEolAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEolDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtTM1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTM0 As System.Windows.Forms.TextBox
    Friend WithEvents pnlEol As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chk5 As System.Windows.Forms.CheckBox
    Friend WithEvents chk4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk3 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk8 As System.Windows.Forms.CheckBox
    Friend WithEvents chk0 As System.Windows.Forms.CheckBox
    Friend WithEvents chk6 As System.Windows.Forms.CheckBox
    Friend WithEvents txtFW1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFW0 As System.Windows.Forms.TextBox
    Friend WithEvents chk7 As System.Windows.Forms.CheckBox
    Friend WithEvents txtKeyWords As System.Windows.Forms.TextBox
    Friend WithEvents cmnuNewDoc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuConvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtAuxAtt As System.Windows.Forms.TextBox
    Friend WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuExport As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Keeping the folder browser dialog in a field lets one instance, and the SelectedPath it last
    ''' returned, persist across uses while the form lives.
    ''' </summary>
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents iml32 As System.Windows.Forms.ImageList
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbCID As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Unlike the other fields this is Public, so code outside the assembly can read or set it; as
    ''' a Long it holds 0 until assigned.
    ''' </summary>
    Public myID As Long

    ''' <summary>
    ''' Holds Nothing until code in the class assigns it, so any use before assignment must allow
    ''' for that.
    ''' </summary>
    Private myDir As String

End Class
