' End-to-end tests of the program's configuration, mail, cloud, licence, speech, language, layout,
' help and window screens. Each test builds a Site, brings the program to fMain through Start
' (language picker, licence dialog, login), then clicks menu items and fills controls through
' parameterless step functions run by app.Agent.Run. A helper passes a step its input by writing a
' DRX_ variable just before the run, and the step reads it back with Env. Clicks that open modal
' windows are posted with BeginInvoke so the run returns, and Until then polls for windows and
' values. Results are checked in config files read back after the screen closes, in mail captured
' by a local SMTP server, or in requests recorded by the cloud service object.
Imports System.Diagnostics
Imports System.Net
Imports System.Reflection
Imports DravoTec
Imports DrataRex.My

''' <summary>
''' The settings, mail, cloud, licence, speech, language, layout and about screens of DrataRex, each
''' through its menu item's or button's handler on a fresh site. Steps run in the program's domain;
''' they take their values from DRX_* variables of the (shared) process environment.
''' </summary>
Public Class SettingsTests

#Region "Steps"
    ''' <summary>
    ''' An unset variable gives Nothing, so a step run without its helper's SetEnv fails on its
    ''' first string call.
    ''' </summary>
    Private Shared Function Env(name As String) As String
        Return Environment.GetEnvironmentVariable("DRX_" & name)
    End Function

    ''' <summary>A control or menu item given as "form.member".</summary>
    Private Shared Function Member(name As String) As Object
        ' The name is split as form.member: "fMain.mnuCfgMailing" gives form Name fMain and
        ' property mnuCfgMailing. Any further dotted parts are ignored here.
        Dim p() As String = name.Split("."c)
        ' Last picks the latest match in OpenForms when several forms share the name. It throws
        ' when none is open, which is why callers WaitFor the form first.
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.Name = p(0))
        ' The member is looked up as a property, non-public included, because designer controls
        ' declared WithEvents are properties in VB. An unknown name makes GetProperty return
        ' Nothing, and GetValue then throws.
        Return f.GetType().GetProperty(p(1), BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>Clicks DRX_CLICK as posted input, so that a modal window it opens leaves the step.</summary>
    Private Shared Function Click() As String
        ' The member is resolved now, so a wrong name fails this step rather than the posted call.
        Dim c As Object = Member(Env("CLICK"))
        ' BeginInvoke queues the click on the first open form's message loop and returns at once.
        ' A modal window the click opens then runs inside that queued call, not inside this step,
        ' so later steps can answer it. The call is late-bound on Object, so buttons and
        ' tool-strip items both work.
        Application.OpenForms(0).BeginInvoke(Sub() c.PerformClick())
        Return ""
    End Function

    ''' <summary>Fills the controls of DRX_FILL (lines "form.control=value"): a check box takes True or False.</summary>
    Private Shared Function Fill() As String
        ' One entry per Lf, as FillIn joins them. An empty entry would reach Member("") and fail.
        For Each line As String In Env("FILL").Split(ControlChars.Lf)
            ' The limit of 2 keeps any "=" inside the value: "fCfgMailing.txtTCP=2525" gives the
            ' key fCfgMailing.txtTCP and the value 2525.
            Dim kv() As String = line.Split(New Char() {"="c}, 2)
            Dim c As Object = Member(kv(0))
            ' A check box takes CBool of the value. Other controls get Text with a literal \n
            ' turned into CRLF, since a real line break would split the FILL list: "A\nB" fills
            ' two lines of a multi-line box.
            If TypeOf c Is CheckBox Then c.Checked = CBool(kv(1)) Else c.Text = kv(1).Replace("\n", vbCrLf)
        Next
        Return ""
    End Function

    ''' <summary>The value of DRX_GET ("form.member.property").</summary>
    Private Shared Function GetValue() As String
        ' The last dot divides member from property: "fCfgTTS.btnAudio.Enabled" gives the member
        ' fCfgTTS.btnAudio and the property Enabled.
        Dim p As Integer = Env("GET").LastIndexOf(".")
        ' CStr turns a Boolean into "True" or "False", the strings the tests compare with.
        Return CStr(CallByName(Member(Env("GET").Remove(p)), Env("GET").Substring(p + 1), CallType.Get))
    End Function

    ''' <summary>The text of the open message box, which it closes.</summary>
    Private Shared Function Message() As String
        ' The box is found by its type name, not its caption. First throws if none is open, so
        ' MessageShown waits for it first.
        Dim m As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType().Name = "MessageBoxForm")
        ' The text is read from the box's non-public msgbox_text field by reflection.
        Dim text As String = CStr(m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m))
        ' Closing the box lets the code that showed it go on, so the next step of the flow can
        ' run.
        m.Close()
        Return text
    End Function

    ''' <summary>Answers the open input box with DRX_ANSWER.</summary>
    Private Shared Function Answer() As String
        ' Matches a form whose exact type is Form, not a subclass, and that holds a text box. The
        ' program's own screens are subclasses, so only the input box qualifies. Callers first
        ' wait until a form named "Form" is open.
        Dim f As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType() Is GetType(Form) AndAlso x.Controls.OfType(Of TextBox).Any())
        f.Controls.OfType(Of TextBox).First().Text = Env("ANSWER")
        ' The OK button sets the dialog result and closes the box, so the code waiting on it reads
        ' the typed answer.
        f.Controls.OfType(Of Button).First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
        Return ""
    End Function

    ''' <summary>
    ''' Looks up a program text by numeric id through the main connection, so the tests can compare
    ''' messages in whatever language is loaded. CLng fails if DRX_TXT is unset.
    ''' </summary>
    Private Shared Function Txt() As String
        Return DrataRex.mEnvironment.GetTXT(CLng(Env("TXT")), DrataRex.mEnvironment.cnMain)
    End Function

    ''' <summary>Sets the version that a licence check would have set: the tests of a gated job begin behind it.</summary>
    Private Shared Function SetVersion() As String
        ' Writes the version straight into the running program's config object, so any gate
        ' checked after this step sees it.
        DrataRex.mEnvironment.myCfg.SoftwareVersionID = CInt(Env("VERSION"))
        Return ""
    End Function

    ''' <summary>Clicks OK in the language picker, on the second language where the site has one; "" once it is gone.</summary>
    Private Shared Function ChooseLanguage() As String
        ' FirstOrDefault gives Nothing once the picker has closed, which ends Start's polling
        ' loop.
        Dim f As DrataRex.fCfgLng = Application.OpenForms.OfType(Of DrataRex.fCfgLng).FirstOrDefault()
        If f Is Nothing Then Return ""
        ' Index 1 is the second entry. With a single language the default selection stays.
        If f.cmb.Items.Count > 1 Then f.cmb.SelectedIndex = 1
        ' Returning "open" after the click makes Until call the step again, so the picker is
        ' clicked until it is gone.
        f.Button1.PerformClick()
        Return "open"
    End Function

    ''' <summary>
    ''' Same pattern as ChooseLanguage: it closes the licence dialog on each call and returns ""
    ''' once none is left.
    ''' </summary>
    Private Shared Function CloseLicence() As String
        Dim f As DrataRex.fLic2 = Application.OpenForms.OfType(Of DrataRex.fLic2).FirstOrDefault()
        If f Is Nothing Then Return ""
        f.Close()
        Return "open"
    End Function

    Private Shared Function Login() As String
        Dim f = MyProject.Forms.fLogin
        ' "loading" is returned until the caption ends with "Login", i.e. until the form's texts
        ' are set, and Until polls again.
        If Not f.Text.EndsWith("Login") Then Return "loading"
        ' User id and password both take the same fixed value.
        f.txtUID.Text = "123456"
        f.txtPWD.Text = "123456"
        ' The click is posted so the step returns before whatever the click opens.
        f.BeginInvoke(Sub() f.btnOK.PerformClick())
        Return ""
    End Function
#End Region

#Region "Helpers"
    ''' <summary>
    ''' Environment variables are process-wide, so tests running at once in one process would read
    ''' each other's values. Each helper therefore sets its variable immediately before its step.
    ''' </summary>
    Private Shared Sub SetEnv(name As String, value As String)
        Environment.SetEnvironmentVariable("DRX_" & name, value)
    End Sub

    Private Shared Sub ClickOn(app As AppRun, item As String)
        SetEnv("CLICK", item)
        ' The step's result is ignored; failures show up in the waits that follow.
        app.Agent.Run(AddressOf Click)
    End Sub

    Private Shared Sub FillIn(app As AppRun, ParamArray values() As String)
        SetEnv("FILL", String.Join(ControlChars.Lf, values))
        ' Fill returns "" on success, so any other result of the run fails the test here.
        Assert.Equal("", app.Agent.Run(AddressOf Fill))
    End Sub

    Private Shared Function Value(app As AppRun, name As String) As String
        SetEnv("GET", name)
        Return app.Agent.Run(AddressOf GetValue)
    End Function

    Private Shared Sub WaitFor(app As AppRun, form As String)
        ' On a timeout, the message lists the forms then open, showing which window came instead.
        Assert.True(app.Agent.WaitForm(form), form & " did not come; open: " & String.Join(", ", app.Agent.Forms()))
    End Sub

    Private Shared Function MessageShown(app As AppRun) As String
        WaitFor(app, "MessageBoxForm")
        ' Message closes the box as it reads it, so each call consumes one message box.
        Return app.Agent.Run(AddressOf Message)
    End Function

    Private Shared Function Text(app As AppRun, id As Integer) As String
        SetEnv("TXT", id.ToString)
        ' The id is written as text and parsed back by the Txt step.
        Return app.Agent.Run(AddressOf Txt)
    End Function

    Private Shared Sub SetVersion(app As AppRun, version As Integer)
        SetEnv("VERSION", version.ToString)
        ' AddressOf resolves to the parameterless SetVersion step, not to this overload.
        app.Agent.Run(AddressOf SetVersion)
    End Sub

    ''' <summary>
    ''' Polls every 500 ms and gives False once the time has passed: the 30 s default allows about
    ''' 60 tries. The condition is checked first, so a condition already true returns at once. An
    ''' exception from the condition propagates.
    ''' </summary>
    Private Shared Function Until(test As Func(Of Boolean), Optional seconds As Integer = 30) As Boolean
        Dim stopAt As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until test()
            If DateTime.Now > stopAt Then Return False
            Threading.Thread.Sleep(500)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' A first start of the site up to fMain: language, the licence dialog closed, login as 123456.
    ''' </summary>
    Private Shared Function Start(site As Site) As AppRun
        Dim app As New AppRun(site.Bin)
        ' On any failure the program is disposed so it does not outlive the test. The bare Throw
        ' rethrows with its original stack.
        Try
            WaitFor(app, "fCfgLng")
            ' Each step call clicks OK once, and the loop repeats until the picker is gone.
            Assert.True(Until(Function() app.Agent.Run(AddressOf ChooseLanguage) = ""))
            WaitFor(app, "fLic2")
            Assert.True(Until(Function() app.Agent.Run(AddressOf CloseLicence) = ""))
            WaitFor(app, "fLogin")
            ' A failed login reports the forms open at the time.
            Assert.True(Until(Function() app.Agent.Run(AddressOf Login) = ""), "login: " & String.Join(", ", app.Agent.Forms()))
            WaitFor(app, "fMain")
        Catch
            app.Dispose()
            Throw
        End Try
        Return app
    End Function

    Private Shared Sub WriteCfg(site As Site, name As String, fields As String)
        ' The fields are '|'-joined in the order the program reads them, and are encrypted with
        ' DB_Crypto. Tests write these files before Start so the program reads them at startup.
        File.WriteAllText(Path.Combine(site.Base, "sys", "cfg", name), Functions.DB_Crypto(fields))
    End Sub

    Private Shared Function ReadCfg(site As Site, name As String) As String
        ' Reverses WriteCfg, so tests can compare the whole decoded record, e.g. "32|0|0".
        Return Functions.DB_Decrypto(File.ReadAllText(Path.Combine(site.Base, "sys", "cfg", name)))
    End Function

    ''' <summary>A free port that DravoTec's Cfg reads too (it takes the SMTP port as an Int16).</summary>
    Private Shared Function FreePort() As Integer
        Dim rnd As New Random()
        Do
            ' Random.Next excludes its upper bound, so ports run from 20000 to 31999, below
            ' Int16's 32767.
            Dim l As New Sockets.TcpListener(IPAddress.Loopback, rnd.Next(20000, 32000))
            Try
                ' Start throws SocketException when the port is taken, and the loop then tries
                ' another.
                l.Start()
                l.Stop()
                ' Stop frees the port, and LocalEndpoint still reports it. The port is only known
                ' free at that moment, not when the server binds.
                Return CType(l.LocalEndpoint, IPEndPoint).Port
            Catch ex As Sockets.SocketException
            End Try
        Loop
    End Function

    ''' <summary>Debian's aiosmtpd on 127.0.0.1 (smtp_server.py): account user / secret; Mails is what it received.</summary>
    Private Class Smtp
        Implements IDisposable
        ''' <summary>
        ''' Initialized before the constructor body runs, so the command line can include it.
        ''' </summary>
        Public ReadOnly Port As Integer = FreePort()
        ''' <summary>
        ''' GetTempFileName creates the file empty, so Mails is "" until something is received.
        ''' </summary>
        Private ReadOnly file As String = Path.GetTempFileName()
        Private ReadOnly server As Process

        Public Sub New()
            ' The script gets the port, the account and the capture file as arguments. Stdout is
            ' redirected to read its readiness; stdin is redirected so Dispose can signal the
            ' stop.
            server = Process.Start(New ProcessStartInfo("/usr/bin/python3", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "smtp_server.py") & """ " & Port & " user secret """ & file & """") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            ' Blocks until the server prints "ready", so no test connects before it listens.
            Assert.Equal("ready", server.StandardOutput.ReadLine())
        End Sub

        Public ReadOnly Property Mails As String
            Get
                ' The whole capture is returned, and tests search it for header lines.
                Return IO.File.ReadAllText(file)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Closing stdin is the only stop signal sent. The wait is bounded at 5 s, and the
            ' process is not killed after it.
            server.StandardInput.Close()
            server.WaitForExit(5000)
        End Sub
    End Class
#End Region

    <Fact>
    Public Sub MailSettingsAreSavedForTheReceiverAndTheTestMailArrives()
        Dim site As New Site()
        Using smtp As New Smtp(), app As AppRun = Start(site)
            ClickOn(app, "fMain.mnuCfgMailing")
            WaitFor(app, "fCfgMailing")
            ' Authentication and customer forwarding are checked; operator forwarding is left as
            ' it is.
            FillIn(app, "fCfgMailing.txtDesc=Centrale", "fCfgMailing.txtEmail=noreply@example.test", "fCfgMailing.txtSMTP=127.0.0.1",
                   "fCfgMailing.txtTCP=" & smtp.Port, "fCfgMailing.chkAuth=True", "fCfgMailing.txtUID=user", "fCfgMailing.txtPWD=secret", "fCfgMailing.chkCust=True")
            ' Button1 sends the test mail, which first asks for a recipient in an input box.
            ClickOn(app, "fCfgMailing.Button1")
            ' Input boxes are plain Form instances, whose agent name is "Form".
            Assert.True(Until(Function() app.Agent.Forms().Contains("Form")))
            SetEnv("ANSWER", "me@example.test")
            app.Agent.Run(AddressOf Answer)
            ' Reading the message also closes it.
            Assert.Equal(Text(app, 539), MessageShown(app))
            Assert.Contains("To: me@example.test", smtp.Mails)
            Assert.Contains("From: Centrale <noreply@example.test>", smtp.Mails)

            ' Saving closes the screen; the config is read back only after the program has exited.
            ClickOn(app, "fCfgMailing.btnSave")
            Assert.True(Until(Function() Not app.Agent.Forms().Contains("fCfgMailing")))
        End Using
        Dim cfg As New CfgMailing(Path.Combine(site.Base, "sys"))
        cfg.ReadFile()
        ' The auth flag reads back as "1" and SSL as "0", the forwarding choices as Booleans. The
        ' port is not among the checked fields.
        Assert.Equal({"Centrale", "noreply@example.test", "127.0.0.1", "1", "user", "secret", "0", "True", "False"},
                     {cfg.SenderName, cfg.SenderEmail, cfg.SMTP_Server, cfg.SMTP_Auth.ToString, cfg.SMTP_UserId, cfg.SMTP_UserPassword, cfg.SMTP_SSL.ToString, cfg.CustomersForwardEnabled.ToString, cfg.OperatorsForwardEnabled.ToString})
    End Sub

    <Fact>
    Public Sub AWrongSmtpPasswordGivesTheErrorAndSendsNothing()
        Using smtp As New Smtp(), app As AppRun = Start(New Site())
            ClickOn(app, "fMain.mnuCfgMailing")
            WaitFor(app, "fCfgMailing")
            FillIn(app, "fCfgMailing.txtDesc=Centrale", "fCfgMailing.txtEmail=noreply@example.test", "fCfgMailing.txtSMTP=127.0.0.1",
                   "fCfgMailing.txtTCP=" & smtp.Port, "fCfgMailing.chkAuth=True", "fCfgMailing.txtUID=user", "fCfgMailing.txtPWD=wrong")
            ' ANSWER may be set before the click, since Answer runs only after the box appears.
            SetEnv("ANSWER", "me@example.test")
            ClickOn(app, "fCfgMailing.Button1")
            Assert.True(Until(Function() app.Agent.Forms().Contains("Form")))
            app.Agent.Run(AddressOf Answer)
            ' 535 is the SMTP reply code for failed authentication, passed through in the
            ' program's error message.
            Assert.Contains("535", MessageShown(app))
            ' The capture file stays empty because no mail got past authentication.
            Assert.Equal("", smtp.Mails)
        End Using
    End Sub

    ''' <summary>Opens quick mail with a customer's document as fUsr's and fPnl's OpenQuickMail do.</summary>
    Private Shared Function OpenQuickMail() As String
        ' The form is created in the step, made an MDI child of fMain, and given its attachment
        ' before it is shown.
        Dim f As New DrataRex.fQuickMail
        f.MdiParent = MyProject.Forms.fMain
        ' The test writes this file under archive/usr/1 of the site, which the user data folder is
        ' expected to reach.
        f.LoadAttachments({Path.Combine(DrataRex.mEnvironment.myCfg.DirDataUser, "1", "offerta.txt")})
        f.Show()
        Return ""
    End Function

    <Fact>
    Public Sub QuickMailSendsTheChosenDocumentsBehindTheDemoGate()
        Dim site As New Site()
        Directory.CreateDirectory(Path.Combine(site.Base, "archive", "usr", "1"))
        File.WriteAllText(Path.Combine(site.Base, "archive", "usr", "1", "offerta.txt"), "Offerta impianto")
        Using smtp As New Smtp()
            ' Fields in read order: sender name, sender address, server, port, auth, user,
            ' password, then three zero flags.
            WriteCfg(site, "_cfgmailing", "Centrale|noreply@example.test|127.0.0.1|" & smtp.Port & "|1|user|secret|0|0|0")
            Using app As AppRun = Start(site)
                app.Agent.Run(AddressOf OpenQuickMail)
                WaitFor(app, "fQuickMail")
                ' Two recipients are given with "; " and come out in the To header joined with ",
                ' ".
                FillIn(app, "fQuickMail.txtTO=a@example.test; b@example.test", "fQuickMail.txtCC=c@example.test", "fQuickMail.txtSbj=Stato impianto", "fQuickMail.txtMessage=Test")
                ' A demo version is refused (message 710) and nothing goes.
                ClickOn(app, "fQuickMail.btnSend")
                Assert.Equal(Text(app, 710), MessageShown(app))
                Assert.Equal("", smtp.Mails)

                ' With the version set, the same send passes the gate.
                SetVersion(app, 102)
                ClickOn(app, "fQuickMail.btnSend")
                Assert.Equal(Text(app, 539), MessageShown(app))
            End Using
            ' The mail headers are checked after the program has exited.
            Assert.Contains("To: a@example.test, b@example.test", smtp.Mails)
            Assert.Contains("Cc: c@example.test", smtp.Mails)
            Assert.Contains("Subject: Stato impianto", smtp.Mails)
            Assert.Contains("filename=offerta.txt", smtp.Mails)
        End Using
    End Sub

    <Fact>
    Public Sub CloudSettingsPointTheCloudUrlsAtTheDomainAndRegisterThePc()
        ' Started before the site and stopped in Finally, so it never outlives the test.
        Dim cloud As New Stubs.CloudService()
        cloud.Start()
        Dim site As New Site()
        ' The device of a PC registered before (the licence files are not made here).
        WriteCfg(site, "_cfgcloud", "|||PC|0A0B0C0D0E0F|0|taltavio-cloud.example|")
        Try
            Using app As AppRun = Start(site)
                SetVersion(app, 103)
                ClickOn(app, "fMain.mnuTaltavioCloud")
                WaitFor(app, "fCfgCloud")
                ' The domain shown comes from the config written above.
                Assert.Equal("taltavio-cloud.example", Value(app, "fCfgCloud.txtDomain.Text"))
                FillIn(app, "fCfgCloud.txtDomain=" & cloud.Url, "fCfgCloud.txtUSR=rossi@example.test", "fCfgCloud.txtPWD=pw", "fCfgCloud.txtName=OFFICE-PC", "fCfgCloud.chkOper=True")
                ClickOn(app, "fCfgCloud.btnOK")
                Assert.True(Until(Function() Not app.Agent.Forms().Contains("fCfgCloud")))
                Dim cfg As New CfgCloud(Path.Combine(site.Base, "sys"))
                cfg.ReadFile()
                ' The device MAC survives from the file written before, although the form does not
                ' set it. The event URL is built from the new domain with "/taltavio/01/event"
                ' appended.
                Assert.Equal({"rossi@example.test", "pw", "OFFICE-PC", "0A0B0C0D0E0F", "True", cloud.Url, cloud.Url & "/taltavio/01/event"},
                             {cfg.AccountUser, cfg.AccountPassword, cfg.Name, cfg.DeviceMac, cfg.ForwardEnabled.ToString, cfg.AC_Domain, cfg.EventServiceURL})

                ClickOn(app, "fMain.mnuTaltavioCloud")
                WaitFor(app, "fCfgCloud")
                ClickOn(app, "fCfgCloud.btnReg")
                ' The stand-in answers no registration page: the form says so as it does for any other page.
                Assert.Equal("UNKNOWN ERROR", MessageShown(app))
            End Using
            ' Exactly one registration was posted, carrying the stored MAC as a1.
            Assert.Equal("a1=0A0B0C0D0E0F&a2=AX&a3=0&a4=0&a5=MC4wLjAuMDowLDA=", cloud.Registrations.Single())
        Finally
            cloud.Stop()
        End Try
    End Sub

    ''' <summary>Ctrl+F1 in fLic2, as its KeyDown takes it (it opens fLic modally, so it is posted).</summary>
    Private Shared Function PressCtrlF1() As String
        ' OnKeyDown is protected, so it is invoked by reflection. Taken from Control, it is a
        ' virtual call, so fLic2's own key handling runs. Keys.F1 Or Keys.Control is the key data
        ' of Ctrl+F1.
        Dim f As DrataRex.fLic2 = Application.OpenForms.OfType(Of DrataRex.fLic2).First()
        Dim m As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        f.BeginInvoke(Sub() m.Invoke(f, {New KeyEventArgs(Keys.F1 Or Keys.Control)}))
        Return ""
    End Function

    ''' <summary>Sets what fLic's CD-code check would have set for a valid code; gives the user code shown.</summary>
    Private Shared Function BehindCdCheck() As String
        Dim f As DrataRex.fLic = Application.OpenForms.OfType(Of DrataRex.fLic).First()
        ' pic1.Tag and btnSend are left as the summary describes for an accepted code, so sending
        ' is allowed without a real code.
        f.pic1.Tag = ""
        f.btnSend.Visible = True
        Return f.txt2.Text
    End Function

    Private Shared Function CloseLic() As String
        Application.OpenForms.OfType(Of DrataRex.fLic).First().Close()
        Return ""
    End Function

    <Fact>
    Public Sub TheLicenceScreensShowTheRefusalAndMailTheActivationRequest()
        Dim cloud As New Stubs.CloudService()
        cloud.Start()
        Dim site As New Site()
        Try
            Using smtp As New Smtp()
                WriteCfg(site, "_cfgcloud", "|||PC|0A0B0C0D0E0F|0|" & cloud.Url & "|")
                WriteCfg(site, "_cfgmailing", "Centrale|noreply@example.test|127.0.0.1|" & smtp.Port & "|1|user|secret|0|0|0")
                ' AppRun is used directly because Start would close the licence dialog that this
                ' test fills.
                Using app As New AppRun(site.Bin)
                    WaitFor(app, "fCfgLng")
                    Assert.True(Until(Function() app.Agent.Run(AddressOf ChooseLanguage) = ""))
                    WaitFor(app, "fLic2")
                    FillIn(app, "fLic2.txtUID=rossi@example.test", "fLic2.txtPWD=pw", "fLic2.txtSwCode=ABCDE-FGHIJ-KLMNO-PQR", "fLic2.txtDealer=Rivenditore")
                    ClickOn(app, "fLic2.btnOK")
                    Assert.Equal("The user credentials were incorrect.", MessageShown(app))
                    ' The service records the path it refused, and only the token request was
                    ' made.
                    Assert.Equal({"/academy/service/v1/oauth/token"}, cloud.Refused)

                    app.Agent.Run(AddressOf PressCtrlF1)
                    WaitFor(app, "fLic")
                    FillIn(app, "fLic.txtF1=Rossi", "fLic.txtF2=Rossi Sicurezza", "fLic.txtF3=Via Roma 1", "fLic.txtF4=Milano", "fLic.txtF5=0212345", "fLic.txtF6=rossi@example.test", "fLic.txt1=ABCDE-FGHIJ-KLMNO-PQR")
                    Dim userCode As String = app.Agent.Run(AddressOf BehindCdCheck)
                    ' The user code shown is all digits; it must appear in the mail and in the
                    ' licence file.
                    Assert.Matches("^[0-9]+$", userCode)
                    ClickOn(app, "fLic.btnSend")
                    Assert.Equal(Text(app, 539), MessageShown(app))
                    Assert.Contains("Subject: RICHIESTA ATTIVAZIONE OBERONX", smtp.Mails)
                    Assert.Contains(userCode, smtp.Mails)
                    ' The first three lines of _lic hold the software code, the user code and an
                    ' empty line.
                    Assert.Equal({"ABCDE-FGHIJ-KLMNO-PQR", userCode, ""}, File.ReadAllLines(Path.Combine(site.Base, "sys", "cfg", "_lic")).Take(3))
                    ' Closing fLic ends fLic2 too, and the start goes on to the login.
                    app.Agent.Run(AddressOf CloseLic)
                    WaitFor(app, "fLogin")
                End Using
            End Using
            ' No _lic2 is written, since the activation was never completed.
            Assert.False(File.Exists(Path.Combine(site.Base, "sys", "cfg", "_lic2")))
        Finally
            cloud.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub TextToSpeechSpeaksTheSentenceWithTheChosenVoice()
        Dim wav As String = Path.Combine(Path.GetTempPath(), "SpeechSynthesizer.wav")
        ' Deleting the file first makes the wait below see only a file made by this run. A missing
        ' file is no error for File.Delete.
        File.Delete(wav)
        Using app As AppRun = Start(New Site())
            ClickOn(app, "fMain.mnuCfgTTS")
            WaitFor(app, "fCfgTTS")
            Assert.Equal("True", Value(app, "fCfgTTS.btnAudio.Enabled"))
            FillIn(app, "fCfgTTS.txt=Allarme zona uno")
            ClickOn(app, "fCfgTTS.btnAudio")
            ' Waits for both the file and the button to be enabled again.
            Assert.True(Until(Function() File.Exists(wav) AndAlso Value(app, "fCfgTTS.btnAudio.Enabled") = "True"))
            ' More than 10000 bytes shows the file holds audio, not just a header.
            Assert.True(New FileInfo(wav).Length > 10000)
        End Using
    End Sub

    ''' <summary>Clicks the language DRX_LANG in fMain's language menu.</summary>
    Private Shared Function ChooseMenuLanguage() As String
        ' Menu items are matched by their Tag against the language code, e.g. "01".
        Dim item As ToolStripItem = MyProject.Forms.fMain.mnuLang.DropDownItems.Cast(Of ToolStripItem).First(Function(x) CStr(x.Tag) = Env("LANG"))
        MyProject.Forms.fMain.BeginInvoke(Sub() item.PerformClick())
        Return ""
    End Function

    <Fact>
    Public Sub TheChosenLanguageIsImportedAndTheScreensTakeItsTexts()
        Dim site As New Site()
        Dim cfg As String = Path.Combine(site.Base, "sys", "cfg")
        ' Adds a second language, 02, to the picker's list.
        File.AppendAllText(Path.Combine(cfg, "lang.txt"), vbCrLf & "02|English")
        ' 02.txt copies 01.txt with only text 0006 changed, so text id 6 tells which language file
        ' is loaded.
        File.WriteAllLines(Path.Combine(cfg, "02.txt"), File.ReadAllLines(Path.Combine(cfg, "01.txt")).Select(Function(l) If(l.StartsWith("0006 "), "0006 About", l)))
        ' The first start takes the second language of the picker, English.
        Using app As AppRun = Start(site)
            Assert.Equal("About", Text(app, 6))
            Assert.Equal("About", Value(app, "fMain.mnuInfoSW.Text"))
            SetEnv("LANG", "01")
            app.Agent.Run(AddressOf ChooseMenuLanguage)
            ' Switching back to 01 restores that file's text for the menu item.
            Assert.True(Until(Function() Value(app, "fMain.mnuInfoSW.Text") = "Informazioni su"))
            Assert.Equal("Informazioni su", Text(app, 6))
            WaitFor(app, "fAnag")
        End Using
        ' The saved choice is read back as "1" once the '|' separators are trimmed.
        Assert.Equal("1", ReadCfg(site, "_cfglanguage").Trim("|"c))
    End Sub

    <Fact>
    Public Sub TheLayoutIsSavedAndReadBack()
        Dim site As New Site()
        Using app As AppRun = Start(site)
            ClickOn(app, "fMain.mnuCfgLayout")
            WaitFor(app, "fCfgLayout")
            ' The default header image before any change.
            Assert.Equal("ax_hdr.jpg", Value(app, "fCfgLayout.txtHdr.Text"))
            ' The \n in the signature becomes a CRLF through Fill.
            FillIn(app, "fCfgLayout.txtHdr=rossi.jpg", "fCfgLayout.txtSign=Rossi Sicurezza\nwww.rossi.example", "fCfgLayout.txtLink=http://www.rossi.example")
            ClickOn(app, "fCfgLayout.btnOK")
            Assert.True(Until(Function() Not app.Agent.Forms().Contains("fCfgLayout")))
            ' The record holds header, signature, logo and link in that order. The logo keeps its
            ' default, and the CRLF stays inside the signature field.
            Assert.Equal("rossi.jpg|Rossi Sicurezza" & vbCrLf & "www.rossi.example|ax_logo.bmp|http://www.rossi.example", ReadCfg(site, "_cfglayout"))

            ClickOn(app, "fMain.mnuCfgLayout")
            WaitFor(app, "fCfgLayout")
            ' Reopening shows the saved signature, multi-line text included.
            Assert.Equal("Rossi Sicurezza" & vbCrLf & "www.rossi.example", Value(app, "fCfgLayout.txtSign.Text"))
        End Using
    End Sub

    ''' <summary>
    ''' A stand-in xdg-open first on the PATH, which notes what it was asked to open (the code opens
    ''' addresses and manuals through it off Windows); Opened is what it noted.
    ''' </summary>
    Private Class XdgOpen
        Implements IDisposable
        ''' <summary>
        ''' A new folder per instance, so parallel instances do not share a capture file.
        ''' </summary>
        Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "xdg" & Guid.NewGuid().ToString("N"))
        Private ReadOnly oldPath As String = Environment.GetEnvironmentVariable("PATH")

        Public Sub New()
            Directory.CreateDirectory(dir)
            ' The script appends its first argument as a line to "opened" in its folder.
            File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & dir & "/opened""" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(dir, "xdg-open") & """").WaitForExit()
            ' The folder goes first on PATH, so this script is found before any other xdg-open.
            ' Tests create it before Start, so the program sees it.
            Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
        End Sub

        Public ReadOnly Property Opened As String
            Get
                ' "" until something has been opened.
                Return If(File.Exists(Path.Combine(dir, "opened")), File.ReadAllText(Path.Combine(dir, "opened")), "")
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Only PATH is restored; the temporary folder is left in place.
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Sub
    End Class

    ''' <summary>Opens the site's test.prg as fPnl does, so that fPrg is the active window.</summary>
    Private Shared Function OpenPrg() As String
        ' The test copies 24.prg into archive/pnl/12 as test.prg before this runs.
        DrataRex.mMain.OpenFile(DrataRex.mEnvironment.myCpy, Path.Combine(DrataRex.mEnvironment.myCfg.DirDataPanel, "12", "test.prg"), MyProject.Forms.fMain)
        Return ""
    End Function

    ''' <summary>Clicks the link label DRX_CLICK as a user does (posted, like Click).</summary>
    Private Shared Function ClickLink() As String
        Dim l As LinkLabel = CType(Member(Env("CLICK")), LinkLabel)
        ' OnLinkClicked is protected, so it is invoked by reflection with the label's first link.
        ' It is posted because the link opens a window.
        Dim m As MethodInfo = GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance)
        l.BeginInvoke(Sub() m.Invoke(l, {New LinkLabelLinkClickedEventArgs(l.Links(0))}))
        Return ""
    End Function

    <Fact>
    Public Sub AboutHelpAndWebsiteOpenAsTheCodeSays()
        Dim site As New Site()
        Directory.CreateDirectory(Path.Combine(site.Base, "archive", "pnl", "12"))
        File.Copy(Path.Combine(site.Base, "sys", "24.prg"), Path.Combine(site.Base, "archive", "pnl", "12", "test.prg"))
        ' Gives panel 24 the manual name m24.pdf, which mnuHelp then looks for.
        site.Sql("sys/obsys.mdb", "UPDATE pnl SET hlp='m24.pdf' WHERE id=24;")
        Using xdg As New XdgOpen(), app As AppRun = Start(site)
            ClickOn(app, "fMain.mnuInfoSW")
            WaitFor(app, "fAbout")
            ' A demo version: the licence link stands where the licence data would be.
            Assert.Equal(Text(app, 139), Value(app, "fAbout.lnkLic.Text"))
            SetEnv("CLICK", "fAbout.lnkLic")
            app.Agent.Run(AddressOf ClickLink)
            WaitFor(app, "fLic2")

            ClickOn(app, "fMain.mnuWeb")
            ' The website item opens an http address through xdg-open.
            Assert.True(Until(Function() xdg.Opened <> ""))
            Assert.StartsWith("http", xdg.Opened)

            app.Agent.Run(AddressOf OpenPrg)
            WaitFor(app, "fPrg")
            ClickOn(app, "fMain.mnuHelp")
            ' With no manual file present, help shows text 2044.
            Assert.Equal(Text(app, 2044), MessageShown(app))
            Directory.CreateDirectory(Path.Combine(site.Base, "sys", "manuals"))
            ' Only a PDF header is written; the file has to exist, not render.
            File.WriteAllText(Path.Combine(site.Base, "sys", "manuals", "m24.pdf"), "%PDF-1.4")
            ClickOn(app, "fMain.mnuHelp")
            ' Now the help item opens the manual through xdg-open.
            Assert.True(Until(Function() xdg.Opened.Contains("m24.pdf")))
        End Using
    End Sub

    Private Shared Function MdiBounds() As String
        ' Each MDI child as "left,top", joined with ";", e.g. "0,0;400,0".
        Return String.Join(";", MyProject.Forms.fMain.MdiChildren.Select(Function(c) c.Left & "," & c.Top))
    End Function

    <Fact>
    Public Sub WindowsAreArrangedAndClosedAndTheBinIsSwitchedOff()
        Dim site As New Site()
        Using app As AppRun = Start(site)
            WaitFor(app, "fAnag")
            ClickOn(app, "fMain.ddCust")
            ' fAnag is open after the start, and ddCust opens a second child.
            Assert.True(Until(Function() app.Agent.Run(AddressOf MdiBounds).Split(";"c).Length = 2))
            ClickOn(app, "fMain.mnuWinVert")
            Assert.True(Until(Function()
                                  Dim b() As String = app.Agent.Run(AddressOf MdiBounds).Split(";"c)
                                  ' Side-by-side tiling gives both children the same top and
                                  ' different lefts.
                                  Return b(0).Split(","c)(1) = b(1).Split(","c)(1) AndAlso b(0).Split(","c)(0) <> b(1).Split(","c)(0)
                              End Function), app.Agent.Run(AddressOf MdiBounds))
            ClickOn(app, "fMain.mnuCloseMdiChild")
            ' Closing the active child leaves one.
            Assert.True(Until(Function() app.Agent.Run(AddressOf MdiBounds).Split(";"c).Length = 1))

            Assert.Equal("True", Value(app, "fMain.mnuTrash2.Checked"))
            ClickOn(app, "fMain.mnuTrash2")
            ' Unchecking mnuTrash2 hides the mnuTrash item.
            Assert.True(Until(Function() Value(app, "fMain.mnuTrash.Visible") = "False"))
        End Using
        Assert.Equal("32|0|0", ReadCfg(site, "_cfggeneral"))
    End Sub

End Class
