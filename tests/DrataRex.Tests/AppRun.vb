Imports System.Diagnostics
Imports System.Threading

' The program's windows share one display and one GTK state: tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs DrataRex.exe of a site in an application domain of its own, so that the program finds its
''' folders from its own exe as it does when mono runs it. Steps run inside that domain, on the
''' program's window thread, through Agent.
''' </summary>
Friend Class AppRun
    Implements IDisposable

    Private ReadOnly domain As AppDomain
    Private ReadOnly main As Thread
    Public ReadOnly Agent As Agent

    Public Sub New(bin As String)
        ' The thread pool is the process's: threads that earlier programs left waiting must not
        ' starve the web requests of the next one.
        ThreadPool.SetMinThreads(64, 64)
        Dim setup As New AppDomainSetup With {.ApplicationBase = bin}
        domain = AppDomain.CreateDomain("DrataRex", Nothing, setup)
        Dim exe As String = Path.Combine(bin, "DrataRex.exe")
        main = New Thread(Sub()
                                Try
                                    domain.ExecuteAssembly(exe)
                                Catch ex As AppDomainUnloadedException
                                End Try
                            End Sub)
        main.SetApartmentState(ApartmentState.STA)
        main.IsBackground = True
        main.Start()
        ' The copy beside the exe: its DrataRex is the running one, not the build output's.
        Agent = CType(domain.CreateInstanceFromAndUnwrap(Path.Combine(bin, Path.GetFileName(GetType(Agent).Assembly.Location)), GetType(Agent).FullName), Agent)
    End Sub

    ''' <summary>A first start up to fMain: the language chosen, the licence dialog closed, then login.</summary>
    Public Sub FirstStart(login As Func(Of String))
        Assert.True(Agent.WaitForm("fCfgLng"))
        Agent.Run(AddressOf ChooseLanguage)
        Assert.True(Agent.WaitForm("fLic2"))
        Agent.Run(AddressOf CloseLicence)
        Assert.True(Agent.WaitForm("fLogin"))
        Agent.Run(login)
        Assert.True(Agent.WaitForm("fMain"))
    End Sub

    ''' <summary>Runs step until check holds on its result, for up to 20 s; gives the last result.</summary>
    Public Function WaitFor(stepToRun As Func(Of String), check As Func(Of String, Boolean)) As String
        Dim r As String = ""
        For i As Integer = 1 To 100
            r = Agent.Run(stepToRun)
            If check(r) Then Exit For
            Thread.Sleep(200)
        Next
        Return r
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Agent.Run(AddressOf Agent.EndRun)
        main.Join(10000)
        ' Mono's Unload waits for every thread of the domain to end; a thread the program left in a
        ' wait that can't be broken would hold the whole run, so the unload is given a while only.
        Dim unload As New Thread(Sub()
                                     Try
                                         AppDomain.Unload(domain)
                                     Catch ex As Exception
                                     End Try
                                 End Sub) With {.IsBackground = True}
        unload.Start()
        unload.Join(30000)
    End Sub
End Class

''' <summary>
''' Lives in the program's domain: waits for its windows and runs a test's step on its window thread.
''' </summary>
Public Class Agent
    Inherits MarshalByRefObject

    Private ReadOnly seenForms As New List(Of String)

    Public Sub New()
        Dim watch As New Thread(Sub()
                                    Do
                                        For Each name As String In Forms()
                                            SyncLock seenForms
                                                If Not seenForms.Contains(name) Then seenForms.Add(name)
                                            End SyncLock
                                        Next
                                        Thread.Sleep(50)
                                    Loop
                                End Sub) With {.IsBackground = True}
        watch.Start()
    End Sub

    ''' <summary>
    ''' The type names of every form that has been visible so far.
    ''' </summary>
    Public Function Seen() As List(Of String)
        SyncLock seenForms
            Return New List(Of String)(seenForms)
        End SyncLock
    End Function

    ''' <summary>
    ''' Waits for an open, visible form of the given type name; gives whether it came.
    ''' </summary>
    Public Function WaitForm(name As String, Optional seconds As Integer = 60) As Boolean
        Dim stopAt As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until DateTime.Now > stopAt
            If Forms().Contains(name) Then Return True
            Thread.Sleep(200)
        Loop
        Return False
    End Function

    ''' <summary>
    ''' Ends the program's message loop without its closing questions.
    ''' </summary>
    Public Shared Function EndRun() As String
        Application.ExitThread()
        Return ""
    End Function

    Public Function Forms() As List(Of String)
        Dim l As New List(Of String)
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f.Visible Then l.Add(f.GetType().Name)
            Next
        Catch ex As Exception
        End Try
        Return l
    End Function

    ''' <summary>
    ''' Runs step (a shared method) on the window thread of the program and gives its result.
    ''' </summary>
    Public Function Run(stepToRun As Func(Of String)) As String
        Dim f As Form = Application.OpenForms.Cast(Of Form).First()
        Dim r As String = Nothing
        Dim done As New ManualResetEvent(False)
        f.BeginInvoke(Sub()
                          Try
                              r = stepToRun()
                          Catch ex As Exception
                              r = "EXCEPTION " & ex.ToString()
                          End Try
                          done.Set()
                      End Sub)
        done.WaitOne(60000)
        Return r
    End Function
End Class

''' <summary>
''' The steps of a first start, run in the program's domain on its window thread.
''' </summary>
Friend Module FirstStartSteps

    Function ChooseLanguage() As String
        DrataRex.My.MyProject.Forms.fCfgLng.Button1.PerformClick()
        Return ""
    End Function

    Function CloseLicence() As String
        DrataRex.My.MyProject.Forms.fLic2.Close()
        Return ""
    End Function

    ''' <summary>Logs in with the installation's first code, 123456 / 123456.</summary>
    Function Login() As String
        DrataRex.My.MyProject.Forms.fLogin.txtUID.Text = "123456"
        DrataRex.My.MyProject.Forms.fLogin.txtPWD.Text = "123456"
        DrataRex.My.MyProject.Forms.fLogin.BeginInvoke(Sub() DrataRex.My.MyProject.Forms.fLogin.btnOK.PerformClick())
        Return ""
    End Function
End Module
