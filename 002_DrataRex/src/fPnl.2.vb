' Windows Forms form that builds its controls in the constructor, starts with its loading flag set
' and its save flag clear, and on disposal frees its components container before the base form
' cleans up.
Partial Public Class fPnl
    Inherits System.Windows.Forms.Form

    Dim myLoading As Boolean = True
    Dim mySomethingToSave As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
