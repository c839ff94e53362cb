' Stand-in for System.ServiceProcess.ServiceController (Mono's throws NotImplementedException), over
' Debian's mono-service. The service named N is the program N-without-underscores.exe in the calling
' program's own folder (the entry assembly's folder, dist/sys/bin): "DrataRex_ProcessHandler" is
' DrataRexProcessHandler.exe. Its lock file is <that folder>/N.lock and holds the service's PID.
' Start runs "mono-service -l:<lock file> -d:<folder> <folder>/<exe>" with MONO_IOMAP=all; Stop sends
' SIGTERM (kill) to the PID in the lock file; Status is Running while the lock file names a live
' mono-service process of that exe, else Stopped. A service whose OnStart never returns is ended by
' SIGTERM without OnStop and leaves its lock file behind: such a stale lock file counts as Stopped and
' is removed by Stop (once the process has ended) and by Start (mono-service refuses to start over it).
Option Strict On

Imports System.Diagnostics
Imports System.IO
Imports System.Threading

Namespace Global.System.ServiceProcess

    Public Class ServiceController
        Private ReadOnly _name, _dir, _exe, _lock As String

        Public Sub New(name As String)
            _name = name
            _dir = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location)
            _exe = Path.Combine(_dir, name.Replace("_", "") & ".exe")
            _lock = Path.Combine(_dir, name & ".lock")
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return If(IsLive(LockPid()), ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
            End Get
        End Property

        Public Sub Start()
            If Status = ServiceControllerStatus.Running Then Throw New InvalidOperationException("Service " & _name & " is already running.")
            If File.Exists(_lock) Then File.Delete(_lock)
            Dim psi As New ProcessStartInfo("mono-service", "-l:" & _lock & " -d:" & _dir & " " & _exe) With {.UseShellExecute = False}
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Using p = Process.Start(psi)
                p.WaitForExit()
            End Using
            ' mono-service goes to the background; it writes the lock file before it calls OnStart.
            For i = 1 To 50
                If Status = ServiceControllerStatus.Running Then Return
                Thread.Sleep(100)
            Next
            Throw New InvalidOperationException("Cannot start service " & _name & " (" & _exe & ").")
        End Sub

        Public Sub [Stop]()
            Dim pid = LockPid()
            If Not IsLive(pid) Then Throw New InvalidOperationException("Service " & _name & " is not running.")
            Using p = Process.Start("kill", pid.ToString())
                p.WaitForExit()
            End Using
            For i = 1 To 100
                If Not IsLive(pid) Then
                    File.Delete(_lock)
                    Return
                End If
                Thread.Sleep(100)
            Next
        End Sub

        Private Function LockPid() As Integer
            Dim pid As Integer
            If File.Exists(_lock) Then Integer.TryParse(File.ReadAllText(_lock).Trim(), pid)
            Return pid
        End Function

        ' A live process has a command line; it must name this service's exe (not a reused PID).
        Private Function IsLive(pid As Integer) As Boolean
            Try
                Return pid > 0 AndAlso File.ReadAllText("/proc/" & pid & "/cmdline").Contains(Path.GetFileName(_exe))
            Catch ex As IOException
                Return False
            End Try
        End Function
    End Class

End Namespace
