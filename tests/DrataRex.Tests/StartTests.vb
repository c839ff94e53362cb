' Starts the application on a fresh Site and follows its first-start path: the language choice,
' database alignment with a progress form, the licence dialog, and then the login, first with a
' wrong code and then with a right one. A second test marks the site as already aligned and checks
' that both the language form and the progress form are skipped.
Imports DrataRex.My

Public Class StartTests

    ' fLogin is visible while its Load still runs the start; Shown shows the link once Load is over.
    Private Shared Function LoginLoaded() As String
        Return MyProject.Forms.fLogin.lblTaltavio.Visible.ToString()
    End Function

    Private Shared Function LoginWithWrongPassword() As String
        MyProject.Forms.fLogin.txtUID.Text = "123456"
        MyProject.Forms.fLogin.txtPWD.Text = "654321"
        ' Queued because the failed login shows a modal message box.
        MyProject.Forms.fLogin.BeginInvoke(Sub() MyProject.Forms.fLogin.btnOK.PerformClick())
        Return ""
    End Function

    Private Shared Function CloseMessage() As String
        ' The box is found by its type name; its controls' texts are joined so that the message
        ' can be read before the box is closed.
        Dim m As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType().Name = "MessageBoxForm")
        Dim text As String = String.Join(" ", m.Controls.Cast(Of Control).Select(Function(c) c.Text))
        m.Close()
        Return text
    End Function

    Private Shared Function LoginWithInstallationCode() As String
        ' txtUID still holds 123456 from the wrong-password step, so this step must run after that
        ' one.
        MyProject.Forms.fLogin.txtPWD.Text = "123456"
        MyProject.Forms.fLogin.BeginInvoke(Sub() MyProject.Forms.fLogin.btnOK.PerformClick())
        Return ""
    End Function

    <Fact>
    Public Sub FirstStartAsksTheLanguageAlignsTheDatabasesAndLogsIn()
        Dim site As New Site()
        Using app As New AppRun(site.Bin)
            Assert.True(app.Agent.WaitForm("fCfgLng"))
            app.Agent.Run(AddressOf ChooseLanguage)
            ' No licence file: the licence dialog, then the login.
            Assert.True(app.Agent.WaitForm("fLic2"))
            Assert.Contains("fPB", app.Agent.Seen())
            ' Site set upg to 0; the start sets it back to 1 and creates archive/obmain.mdb.
            Assert.Equal("1", site.Sql("sys/obsys.mdb", "SELECT upg FROM opt;"))
            Assert.Equal("File", site.Sql("archive/obmain.mdb", "SELECT txt FROM txt WHERE id=12;"))
            app.Agent.Run(AddressOf CloseLicence)
            Assert.True(app.Agent.WaitForm("fLogin"))
            ' Polls for up to 60 seconds until lblTaltavio is visible, that is, until Load has
            ' ended.
            Assert.True(Threading.SpinWait.SpinUntil(Function() app.Agent.Run(AddressOf LoginLoaded) = "True", 60000))

            app.Agent.Run(AddressOf LoginWithWrongPassword)
            Assert.True(app.Agent.WaitForm("MessageBoxForm"))
            app.Agent.Run(AddressOf CloseMessage)
            Assert.Contains("fLogin", app.Agent.Forms())
            Assert.DoesNotContain("fMain", app.Agent.Forms())

            app.Agent.Run(AddressOf LoginWithInstallationCode)
            Assert.True(app.Agent.WaitForm("fMain"))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondStartSkipsTheLanguageAndTheAlignment()
        Dim site As New Site()
        ' With upg=1 and an existing archive/obmain.mdb, copied from obsys.mdb, the start is
        ' expected to treat the site as already aligned.
        site.Sql("sys/obsys.mdb", "UPDATE opt SET upg=1;")
        Directory.CreateDirectory(Path.Combine(site.Base, "archive"))
        File.Copy(Path.Combine(site.Base, "sys", "obsys.mdb"), Path.Combine(site.Base, "archive", "obmain.mdb"))
        Using app As New AppRun(site.Bin)
            Assert.True(app.Agent.WaitForm("fLic2"))
            Assert.DoesNotContain("fCfgLng", app.Agent.Seen())
            Assert.DoesNotContain("fPB", app.Agent.Seen())
        End Using
    End Sub

End Class
