' Designer half of a Windows Forms form: the constructor runs InitializeComponent, and Dispose
' releases the components container before handing off to the base form. The class holds the
' form's controls as WithEvents fields, including tabs, a list view with its context menu, text
' boxes, check boxes, a tool tip and undo items. It also keeps three plain fields: myid, a loading
' flag that starts True and a save flag that starts False.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fAtt
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose, where disposing is True, and
            ' only if it exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new object to a
    ''' field moves its handlers to that object.
    ''' </summary>
    Friend WithEvents lblObj2 As Label
    Friend WithEvents txtEol As TextBox
    Friend WithEvents txtDT0 As TextBox
    Friend WithEvents txtEol2 As TextBox
    Friend WithEvents txtCondition As TextBox
    Friend WithEvents iml As ImageList
    Friend WithEvents txtAux As TextBox
    Friend WithEvents tbs As TabControl
    Friend WithEvents tabData As TabPage
    Friend WithEvents tabPnl As TabPage
    Friend WithEvents txtPnl As TextBox
    Friend WithEvents lswPnl As ListView
    Friend WithEvents cmnuPnl As ContextMenuStrip
    Friend WithEvents cmnuOpen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents cmnuDel As ToolStripMenuItem
    Friend WithEvents cmnuAdd As ToolStripMenuItem
    Friend WithEvents txtKeyWords As TextBox
    Friend WithEvents lblKeyWords As Label
    Friend WithEvents txtKeyWords2 As TextBox
    Friend WithEvents lblKeyWords2 As Label
    Friend WithEvents chk1 As CheckBox
    Friend WithEvents chk7 As CheckBox
    Friend WithEvents chk6 As CheckBox
    Friend WithEvents chk5 As CheckBox
    Friend WithEvents chk4 As CheckBox
    Friend WithEvents chk3 As CheckBox
    Friend WithEvents chk2 As CheckBox
    Friend WithEvents TT As ToolTip
    Friend WithEvents cName As ColumnHeader
    Friend WithEvents cCode As ColumnHeader
    Friend WithEvents cGSM As ColumnHeader
    Friend WithEvents btnUndo As ToolStripButton
    Friend WithEvents mnuUndo As ToolStripMenuItem
    Friend WithEvents chk0 As CheckBox

    ''' <summary>
    ''' Public, so code outside the form can set it.
    ''' </summary>
    Public myid As Long
    ''' <summary>
    ''' Dim at class level makes this field Private.
    ''' </summary>
    Dim myLoading As Boolean = True
    Private mySomethingToSave As Boolean = False

End Class
