' Declares the fields of a Windows Forms form: menu items, tool strips, context menus, split
' containers, a log tab with a rich text box, an image list, a colour dialog, a timer and two
' background workers, plus the private state the form keeps. The designer attribute and the
' Partial keyword let any part of fPrg reach these fields by name. Controls are Friend WithEvents,
' so methods can bind to their events through Handles clauses. The plain Private fields below get
' no such wiring. Every reference field here starts as Nothing and must be assigned before use.
Imports System.IO.Ports
Imports mFunzioni
Imports System.ComponentModel
Imports System.Threading
Imports System.Net.Sockets
Imports mClasses.jCloud
Imports System.Data.OleDb
Imports Microsoft.Win32


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Numbered groups such as these, cmnuLsw1 to cmnuLsw4 and mnuViewCdir1 to mnuViewCdir4 are
    ''' separate fields, not an array, so each one needs its own handler or must be listed in a
    ''' shared Handles clause.
    ''' </summary>
    Friend WithEvents btnObj1_Uncheck As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents btnObj2_Uncheck As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents btnObj3_Uncheck As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents btnObj4_Uncheck As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents mnuLog As ToolStripMenuItem
    Friend WithEvents spLog As SplitContainer
    Friend WithEvents tbsLOG As TabControl
    Friend WithEvents tabLOG As TabPage
    Friend WithEvents RTB As RichTextBox
    Friend WithEvents tlbLOG As ToolStrip
    Friend WithEvents btnMonitorClose As ToolStripButton
    Friend WithEvents btnMonitorClear As ToolStripButton
    Friend WithEvents pRTB As Panel
    Friend WithEvents cmnuTrw2New As ToolStripMenuItem
    Friend WithEvents cmnuNewSep As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents cmnuTrw2Del As ToolStripMenuItem
    Friend WithEvents tlbLSW As ToolStrip
    Friend WithEvents unchk As ToolStripButton
    Friend WithEvents chk As ToolStripButton
    Friend WithEvents lbl As ToolStripLabel
    Friend WithEvents btnMemStop As ToolStripButton
    Friend WithEvents btnUploadStop As ToolStripButton
    Friend WithEvents btnDownloadStop As ToolStripButton
    Friend WithEvents cmnuLsw1 As ContextMenuStrip
    Friend WithEvents cmnuLsw2 As ContextMenuStrip
    Friend WithEvents cmnuLsw3 As ContextMenuStrip
    Friend WithEvents cmnuLsw4 As ContextMenuStrip
    Friend WithEvents mnuViewCdir1 As ToolStripMenuItem
    Friend WithEvents mnuViewCdir2 As ToolStripMenuItem
    Friend WithEvents mnuViewCdir3 As ToolStripMenuItem
    Friend WithEvents mnuViewCdir4 As ToolStripMenuItem
    Friend WithEvents iml16 As ImageList
    Friend WithEvents CD As ColorDialog
    Friend WithEvents pGrd As Panel
    Friend WithEvents cmnuTrw2Sep As ToolStripSeparator
    Friend WithEvents cmnuTrw2Rec As ToolStripMenuItem
    Friend WithEvents cmnuTrw2Send As ToolStripMenuItem
    Friend WithEvents mnuComm As ToolStripMenuItem
    Friend WithEvents mnuStart As ToolStripMenuItem
    Friend WithEvents mnuStop As ToolStripMenuItem
    Friend WithEvents cmnuTRW1 As ContextMenuStrip
    Friend WithEvents cmnuTrw1Rec As ToolStripMenuItem
    Friend WithEvents cmnuTrw1Send As ToolStripMenuItem
    Friend WithEvents cmnuGRD As ContextMenuStrip
    Friend WithEvents cmnuGrdEdit As ToolStripMenuItem
    Friend WithEvents cmnuGrdSep As ToolStripSeparator
    Friend WithEvents cmnuGrdRec As ToolStripMenuItem
    Friend WithEvents cmnuGrdSend As ToolStripMenuItem
    Friend WithEvents mnuStopSep As ToolStripSeparator
    Friend WithEvents mnuSend As ToolStripMenuItem
    Friend WithEvents mnuSendNoCode As ToolStripMenuItem
    Friend WithEvents mnuRec As ToolStripMenuItem
    Friend WithEvents mnuMemSep As ToolStripSeparator
    Friend WithEvents mnuMem As ToolStripMenuItem
    Friend WithEvents mnuSepMyWeb As ToolStripSeparator
    Friend WithEvents mnuPrint As ToolStripMenuItem
    Friend WithEvents mnuMyWeb As ToolStripMenuItem
    Friend WithEvents cmnuTrw2Reset As ToolStripMenuItem
    ''' <summary>
    ''' A BackgroundWorker runs DoWork on a thread-pool thread, and that handler must not touch
    ''' controls such as RTB. ProgressChanged and RunWorkerCompleted are raised back on the UI
    ''' thread when the worker is started from it.
    ''' </summary>
    Friend WithEvents BGW As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents mnuMemStop As ToolStripMenuItem
    Friend WithEvents mnuSendStop As ToolStripMenuItem
    Friend WithEvents mnuRecStop As ToolStripMenuItem
    Friend WithEvents sepT As ToolStripSeparator
    Friend WithEvents btnTest As ToolStripButton
    Friend WithEvents mnuRecSep As ToolStripSeparator
    Friend WithEvents mnuTest As ToolStripMenuItem
    Friend WithEvents mnuTxtExport As ToolStripMenuItem
    Friend WithEvents mnuTxtImport As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuAdvPlus As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnAdvPlus As ToolStripButton
    Friend WithEvents sepAdv As ToolStripSeparator
    Friend WithEvents btnAdvMinus As ToolStripButton
    Friend WithEvents mnuAdvMinus As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents mnuViewOnlyProgrammedItems As ToolStripMenuItem
    Friend WithEvents mnuAdvOpen As ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so a slow handler freezes the form. It
    ''' raises nothing until Enabled is set or Start is called.
    ''' </summary>
    Friend WithEvents tmrSaveData As System.Windows.Forms.Timer
    Friend WithEvents mnuSepUpdateFW As ToolStripSeparator
    Friend WithEvents mnuUpdateFW As ToolStripMenuItem
    Friend WithEvents mnuStopUpdateFW As ToolStripMenuItem
    Friend WithEvents mnuCloudReg As ToolStripMenuItem
    Friend WithEvents mnuViewFD As ToolStripMenuItem
    Friend WithEvents spRadio As SplitContainer
    Friend WithEvents flp As FlowLayoutPanel
    Friend WithEvents ToolStrip5 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents btnCloseFD As ToolStripButton
    ''' <summary>
    ''' This second worker has its own DoWork, so two background jobs can run at the same time.
    ''' Calling RunWorkerAsync on either worker while its IsBusy is True throws
    ''' InvalidOperationException.
    ''' </summary>
    Friend WithEvents BGWConnect As System.ComponentModel.BackgroundWorker

#Region "My Comm"
    ''' <summary>
    ''' This is a plain Private field rather than WithEvents, so any events raised by cComm2 must be
    ''' attached with AddHandler.
    ''' </summary>
    Private myComm As cComm2
#End Region

    Private myEvents As cEvents
    Private myLogs As cLogs

    ''' <summary>
    ''' Starts as Nothing, so a New List must be assigned before Add or Count is called.
    ''' </summary>
    Private vIT As List(Of String)

    Private sNotConnected As String
    Private sNodeTagToCopy As String

    ''' <summary>
    ''' The only Public field here, so code holding an fPrg reference can read or replace it from
    ''' outside the assembly.
    ''' </summary>
    Public myPrgFile As String

    ''' <summary>
    ''' The connection must be opened before commands run on it, and closed or disposed afterwards
    ''' so the OLE DB provider releases its resources.
    ''' </summary>
    Private myCN As OleDbConnection
    ''' <summary>
    ''' Arrays declared without a size are Nothing until assigned, and indexing one earlier throws
    ''' NullReferenceException. Once assigned, their length stays fixed unless ReDim is used.
    ''' </summary>
    Private aMNU As ToolStripMenuItem()
    Private aBTN As ToolStripDropDownButton()
    Private aCMD As ToolStripMenuItem()
    Private aCMNU As ToolStripMenuItem()

End Class
