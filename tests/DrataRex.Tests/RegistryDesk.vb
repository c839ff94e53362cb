Imports DrataRex.My

''' <summary>
''' Steps shared by the registry tests: a site that starts at the licence dialog (no licence file,
''' version -102), the login, the program's message boxes and the open windows. A step's argument
''' goes through the environment variable DRX_ARG, since steps run in the program's domain.
''' </summary>
Friend Module RegistryDesk

    ''' <summary>
    ''' A site whose databases are already aligned, so that the program starts at fLic2.
    ''' </summary>
    Function AlignedSite() As Site
        Dim site As New Site()
        site.Sql("sys/obsys.mdb", "UPDATE opt SET upg=1;")
        Directory.CreateDirectory(Path.Combine(site.Base, "archive"))
        File.Copy(Path.Combine(site.Base, "sys", "obsys.mdb"), Path.Combine(site.Base, "archive", "obmain.mdb"))
        Return site
    End Function

    ''' <summary>
    ''' Closes the licence dialog and logs in as uid/pwd; gives whether fMain came.
    ''' </summary>
    Function SignIn(app As AppRun, Optional uid As String = "123456", Optional pwd As String = "123456") As Boolean
        Assert.True(app.Agent.WaitForm("fLic2"))
        app.Agent.Run(AddressOf CloseLicence)
        Assert.True(app.Agent.WaitForm("fLogin"))
        Environment.SetEnvironmentVariable("DRX_ARG", uid & "|" & pwd)
        app.Agent.Run(AddressOf TypeLogin)
        Return app.Agent.WaitForm("fMain")
    End Function

    ''' <summary>
    ''' Runs a step that opens a message box, then presses the button named in answer; gives the
    ''' text of the box.
    ''' </summary>
    Function Answer(app As AppRun, stepToRun As Func(Of String), button As String) As String
        Assert.Equal("", app.Agent.Run(stepToRun))
        Assert.True(app.Agent.WaitForm("MessageBoxForm"))
        Environment.SetEnvironmentVariable("DRX_ARG", button)
        Dim text As String = app.Agent.Run(AddressOf PressButton)
        ' The handler goes on after its box closes; a step runs only once it has returned.
        app.Agent.Run(AddressOf Arg)
        Return text
    End Function

    ''' <summary>
    ''' DRX_ARG as the program stores an encrypted field, and the customer level so stored.
    ''' </summary>
    Function Crypt() As String
        Return DrataRex.mCrypto.DB_Crypto(Arg())
    End Function

    Function CryptZero() As String
        Return DrataRex.mCrypto.DB_Crypto("0")
    End Function

    Function Arg() As String
        Return Environment.GetEnvironmentVariable("DRX_ARG")
    End Function

    Function TypeLogin() As String
        Dim f As DrataRex.fLogin = MyProject.Forms.fLogin
        f.txtUID.Text = Arg.Split("|"c)(0)
        f.txtPWD.Text = Arg.Split("|"c)(1)
        f.BeginInvoke(Sub() f.btnOK.PerformClick())
        Return ""
    End Function

    ''' <summary>
    ''' Presses the button of the open message box whose text is DRX_ARG; gives the box's text.
    ''' </summary>
    Function PressButton() As String
        Dim m As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.GetType().Name = "MessageBoxForm")
        Dim text As String = String.Join(" ", m.Controls.Cast(Of Control).Where(Function(c) Not TypeOf c Is Button).Select(Function(c) c.Text))
        m.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Arg()).PerformClick()
        Return text
    End Function

    ''' <summary>
    ''' Runs a step until it gives expected (or 20 s pass); gives its last result.
    ''' </summary>
    Function WaitFor(app As AppRun, stepToRun As Func(Of String), expected As String) As String
        Dim r As String = ""
        For i As Integer = 1 To 100
            r = app.Agent.Run(stepToRun)
            If r = expected Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Return r
    End Function

    ''' <summary>
    ''' Picks the file or folder DRX_ARG in the open file dialog.
    ''' </summary>
    Function PickFile() As String
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "DialogForm")
        f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = Arg()
        f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
        Return ""
    End Function

    ''' <summary>
    ''' Types DRX_ARG into the open input box and presses its OK.
    ''' </summary>
    Function TypeInput() As String
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType() Is GetType(Form))
        f.Controls.OfType(Of TextBox).First().Text = Arg()
        f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
        Return ""
    End Function

    ''' <summary>
    ''' The open window of type T (the last one opened).
    ''' </summary>
    Function Open(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Last()
    End Function

    ''' <summary>
    ''' The open registry grid of the given fAnag type.
    ''' </summary>
    Function Grid(type As Integer) As DrataRex.fAnag
        Return Application.OpenForms.OfType(Of DrataRex.fAnag).Last(Function(f) f.myType = type)
    End Function
    ''' <summary>
    ''' Makes the row whose id is DRX_ARG the current one.
    ''' </summary>
    Sub SelectRow(g As DrataRex.fAnag)
        g.grd.CurrentCell = g.grd.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value.ToString = Arg()).Cells(1)
    End Sub

End Module
