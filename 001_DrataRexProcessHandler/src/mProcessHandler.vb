' Keeps the restart flag in cfg\_cfgrec under the system folder and starts or detects named
' processes for the service loop. Get_CfgRec and Set_CfgRec read and rewrite the flag, creating
' the cfg folder when needed, and ProcessStart checks ProcessIsRunning so an already running
' program is not launched twice.
Imports System.IO
Module mProcessHandler
    Public Structure tCfgRec
        Dim rec_active As Integer
    End Structure
    Public myCfgRec As tCfgRec

    Public Sub Get_CfgRec(sSysDir As String, ByRef cfgrec As tCfgRec)
        ' The flag defaults to 0 (restart off) whenever the system folder or the file is missing.
        cfgrec.rec_active = 0
        If Not Directory.Exists(sSysDir) Then Exit Sub

        Dim sPathFile = Path.Combine(sSysDir, "cfg")
        If Not Directory.Exists(sPathFile) Then
            Directory.CreateDirectory(sPathFile)
        End If

        sPathFile = Path.Combine(sPathFile, "_cfgrec")
        If Not File.Exists(sPathFile) Then Exit Sub

        Dim oStreamReader As New IO.StreamReader(sPathFile)

        Dim s As String = oStreamReader.ReadToEnd
        oStreamReader.Close()
        oStreamReader.Dispose()

        Dim parametri() As String
        GetKeyWords(s, parametri, "")

        ' Val takes the leading number of the first keyword, so "1" gives 1 and non-numeric text
        ' gives 0.
        cfgrec.rec_active = Val(parametri(0))
    End Sub
    Public Sub Set_CfgRec(sSysDir As String, cfgrec As tCfgRec)
        If Not Directory.Exists(sSysDir) Then Exit Sub

        Dim sPathFile = Path.Combine(sSysDir, "cfg")
        If Not Directory.Exists(sPathFile) Then
            Directory.CreateDirectory(sPathFile)
        End If

        sPathFile = Path.Combine(sPathFile, "_cfgrec")

        If File.Exists(sPathFile) Then
            ' Deleting first makes the append-mode writer below start an empty file holding just
            ' the integer.
            File.Delete(sPathFile)
        End If

        Dim oStreamWriter As New StreamWriter(sPathFile, True)
        Dim s As String = cfgrec.rec_active.ToString
        oStreamWriter.Write(s)
        oStreamWriter.Close()
        oStreamWriter.Dispose()
    End Sub
    Public Function ProcessIsRunning(processname As String) As Boolean
        ProcessIsRunning = False
        If processname.Length = 0 Then Exit Function

        Try
            ProcessIsRunning = Process.GetProcessesByName(processname).Count > 0
        Catch ex As Exception
            ' Failures are logged and report False, which lets ProcessStart attempt a launch.
            LogWriteLine("[ProcessIsRunning] " & ex.Message, "", "")
        End Try
    End Function
    Public Function ProcessStart(sdir As String, processname As String, commandline As String, visible As Boolean) As tRes
        ProcessStart.id = cError
        ProcessStart.txt = ""

        Dim pathprocess = Path.Combine(sdir, processname & ".exe")
        If Not File.Exists(pathprocess) Then
            ProcessStart.txt = pathprocess & " NOT EXIST"
            Exit Function
        End If
        ' Already running returns cError with empty txt and logs nothing.
        If ProcessIsRunning(processname) Then Exit Function

        Dim myProc As New Process
        Try
            Dim myProcInfo As New ProcessStartInfo(pathprocess, commandline)

            myProcInfo.UseShellExecute = False
            myProcInfo.CreateNoWindow = Not visible
            If visible Then
                myProcInfo.WindowStyle = ProcessWindowStyle.Normal
            Else
                myProcInfo.WindowStyle = ProcessWindowStyle.Hidden
            End If
            myProc = Process.Start(myProcInfo)
            ProcessStart.id = cOk
            ProcessStart.txt = "Avviato [" & myProc.Id.ToString & "] " & processname
        Catch ex As Exception
            ProcessStart.txt = ex.Message
        End Try
        LogWriteLine("[ProcessStart] " & ProcessStart.txt, "", "")
        ' The logged message is cleared on success, so callers see cOk with empty txt and text
        ' only on failure.
        If ProcessStart.id = cOk Then
            ProcessStart.txt = ""
        End If
    End Function
End Module
