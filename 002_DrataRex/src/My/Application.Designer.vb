Option Strict On
Option Explicit On

Namespace My

    ' The program's start: fLogin is the main form (its Load runs mMain.Main); it closes itself
    ' once it has opened fMain, so the program ends when its last form closes.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DrataRex.fLogin
            AddHandler Me.MainForm.FormClosing, AddressOf LoginClosing
        End Sub

        ' The login hands over to fMain, which it has opened: fMain becomes the main form before
        ' the login closes, so that closing the login does not end the program.
        Private Sub LoginClosing(ByVal sender As Object, ByVal e As Global.System.Windows.Forms.FormClosingEventArgs)
            If Global.DrataRex.fMain.Visible Then Me.MainForm = Global.DrataRex.fMain
        End Sub
    End Class

End Namespace
