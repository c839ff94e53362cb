' Declares a form's designer-managed controls and its own state fields: list columns, toolbar
' buttons, context-menu items, a status strip with a progress bar, a timer, an OLE DB connection
' and drag-tracking values. No logic lives here. The WithEvents fields let handler methods
' elsewhere in the partial class bind to these controls through Handles clauses.
Imports System.Windows.Forms.ListViewItem

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class fMyWeb
    Inherits Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents cTxt2 As ColumnHeader
    Friend WithEvents cName As ColumnHeader
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents lbl6 As ToolStripLabel
    Friend WithEvents btnDelS2 As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents btnEditS2 As ToolStripDropDownButton
    Friend WithEvents btnRenS2 As ToolStripMenuItem
    Friend WithEvents btnImgS2 As ToolStripMenuItem
    Friend WithEvents btnHdnS2 As ToolStripMenuItem
    Friend WithEvents btnNewS2 As ToolStripButton
    Friend WithEvents cHdn As ColumnHeader
    Friend WithEvents btnRenS1 As ToolStripButton
    Friend WithEvents cmnuSep1 As ToolStripSeparator
    Friend WithEvents cmnuReset As ToolStripMenuItem
    Friend WithEvents cmnuSep2 As ToolStripSeparator
    Friend WithEvents btnCopy1 As ToolStripButton
    Friend WithEvents btnCopy2 As ToolStripButton
    Friend WithEvents btnCopy3 As ToolStripButton
    ''' <summary>
    ''' Fully qualified so the field is the Windows Forms timer, whose Tick event runs on the UI
    ''' thread and can touch the controls above directly.
    ''' </summary>
    Friend WithEvents tmr As System.Windows.Forms.Timer
    Friend WithEvents cmnuImgS As ToolStripMenuItem
    Friend WithEvents cmnuHdnS As ToolStripMenuItem
    Friend WithEvents cmnuSep3 As ToolStripSeparator
    Friend WithEvents SB1 As StatusStrip
    Friend WithEvents lbl As ToolStripStatusLabel
    Friend WithEvents PB1 As ToolStripProgressBar
    Friend WithEvents cmnu2 As ContextMenuStrip
    Friend WithEvents cmnu2Ren As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents cmnu2Sty As ToolStripMenuItem
    Friend WithEvents cmnu2Obj As ToolStripMenuItem
    Friend WithEvents cmnu2Reset As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents cmnu2Click As ToolStripMenuItem
    Friend WithEvents cLvl As ColumnHeader
    Friend WithEvents btnPriorityS2 As ToolStripMenuItem
    Friend WithEvents cmnuPriorityS As ToolStripMenuItem
    Friend WithEvents cmnuPriority1S As ToolStripMenuItem
    Friend WithEvents cmnuPriority2S As ToolStripMenuItem
    Friend WithEvents cmnuPriority0S As ToolStripMenuItem
    Friend WithEvents btnPriority1S2 As ToolStripMenuItem
    Friend WithEvents btnPriority2S2 As ToolStripMenuItem
    Friend WithEvents btnPriority0S2 As ToolStripMenuItem
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuUpload As ToolStripMenuItem
    Friend WithEvents mnuDownload As ToolStripMenuItem

    Const cFREE As String = "FREE"
    Const cFREE_CUSTOM As String = "FREECUSTOM"
    Const cCustom As String = "custom"

    Dim pt As Point
    Dim ShiftKeyPressed As Boolean
    ''' <summary>
    ''' In VB.NET the single As clause applies to both names, so n1 and n2 are each TreeNode and
    ''' start as Nothing.
    ''' </summary>
    Dim n1, n2 As TreeNode
    ''' <summary>
    ''' Public, so other code can use or replace this connection on the form instance.
    ''' </summary>
    Public myCN As OleDb.OleDbConnection
    Private myPnlModel As Integer
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until code assigns or ReDims it.
    ''' </summary>
    Private myBuf() As Byte
    Public myPrgFile As String
    Public myMWFile As String
    Dim Loaded As Boolean
    ''' <summary>
    ''' Starts as Rectangle.Empty. The two row indexes below start at zero until code assigns them.
    ''' </summary>
    Private dragBoxFromMouseDown As Rectangle
    Private rowIndexFromMouseDown As Integer
    Private rowIndexOfItemUnderMouseToDrop As Integer

End Class
