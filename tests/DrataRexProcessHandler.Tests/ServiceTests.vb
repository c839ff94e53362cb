' Copies the built programs to a temporary folder, writes the autostart flag to sys/cfg/_cfgrec,
' runs the service in the foreground under mono-service and reads back its log files. One test
' expects the receiver to be started when the flag is 1. The other expects the service, with the
' flag at 0, to stop itself and write service.stop.
Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>
''' Runs the built service under mono-service on a copy of dist/, with sys/cfg/_cfgrec as given.
''' </summary>
Public Class ServiceTests

    Private Shared Function CopyDist() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dir, "dist", "sys", "bin"))
            dir = Directory.GetParent(dir).FullName
        Loop
        Dim base As String = Path.Combine(Path.GetTempPath(), "svc" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(base, "sys", "cfg"))
        Directory.CreateDirectory(Path.Combine(base, "archive"))
        ' Only sys/bin is copied; the cfg and archive folders are created empty above.
        Process.Start("cp", "-a """ & Path.Combine(dir, "dist", "sys", "bin") & """ """ & Path.Combine(base, "sys") & """").WaitForExit()
        Return base
    End Function

    ''' <summary>
    ''' Runs the service for the given time, or until until() holds, and gives its log.
    ''' </summary>
    Private Shared Function RunService(base As String, recActive As String, seconds As Integer, until As Func(Of Boolean)) As String
        File.WriteAllText(Path.Combine(base, "sys", "cfg", "_cfgrec"), recActive)
        Dim bin As String = Path.Combine(base, "sys", "bin")
        ' --no-daemon keeps mono-service as the started process so that Kill ends it; the lock
        ' file sits in the temporary folder, and -d points at bin.
        Dim service As Process = Process.Start("mono-service", "--no-daemon -l:" & Path.Combine(base, "lock") & " -d:" & bin & " " & Path.Combine(bin, "DrataRexProcessHandler.exe"))
        Dim stopAt As DateTime = DateTime.Now.AddSeconds(seconds)
        ' Polls every 200 ms; until() lets the test stop early, while the time limit bounds the
        ' wait.
        Do Until DateTime.Now > stopAt OrElse until()
            Thread.Sleep(200)
        Loop
        ' Killed in both cases, so the log holds whatever was written up to that point.
        service.Kill()
        service.WaitForExit()
        ' Every file in bin/_LOG is joined, in the order GetFiles returns them.
        Return String.Concat(Directory.GetFiles(Path.Combine(bin, "_LOG")).Select(Function(f) File.ReadAllText(f)))
    End Function

    <Fact>
    Public Sub WithAutostartOnItStartsTheReceiverFromItsFolder()
        Dim base As String = CopyDist()
        ' The receiver makes archive/rec as it starts, before its licence check.
        Dim rec As String = Path.Combine(base, "archive", "rec")
        Dim log As String = RunService(base, "1", 30, Function() Directory.Exists(rec))
        Assert.True(Directory.Exists(rec))
        Assert.Contains("[ProcessStart] Avviato", log)
    End Sub

    <Fact>
    Public Sub WithAutostartOffItStopsItself()
        Dim base As String = CopyDist()
        Dim rec As String = Path.Combine(base, "archive", "rec")
        ' archive/rec is created here, since with autostart off no receiver is expected to start
        ' and create it.
        Directory.CreateDirectory(rec)
        Dim log As String = RunService(base, "0", 30, Function() File.Exists(Path.Combine(rec, "service.stop")))
        Assert.True(File.Exists(Path.Combine(rec, "service.stop")))
        Assert.Contains("Riavvio automatico non abilitato", log)
        Assert.DoesNotContain("[ProcessStart]", log)
    End Sub

End Class
