' Keeps one integer setting in a file named _cfgrec inside a cfg folder of a given system
' directory, and starts an executable from a folder unless a process with that name is already
' running. Get_CfgRec and Set_CfgRec build the same path, create the cfg folder when it is missing
' and silently give up when the system directory itself is absent. ProcessStart checks that the
' executable exists, calls ProcessIsRunning to avoid a second instance, logs the outcome and
' reports through a tRes whose id is 0 only on success.
Imports System.IO

Module mProcessHandler

#Region "CfgRec"
    Public myCfgRec As tCfgRec
    Public Structure tCfgRec
        Public rec_active As Integer
    End Structure

    Sub Get_CfgRec(ByVal sSysDir As String, ByRef cfgrec As tCfgRec)
        ' Reset first so that every early exit, whether the directory or the file is missing,
        ' leaves rec_active at 0.
        cfgrec.rec_active = 0

        Dim sFileCfg As String

        If Directory.Exists(sSysDir) = False Then Exit Sub
        sFileCfg = Path.Combine(sSysDir, "cfg")
        If Directory.Exists(sFileCfg) = False Then Directory.CreateDirectory(sFileCfg)
        sFileCfg = Path.Combine(sFileCfg, "_cfgrec")
        If File.Exists(sFileCfg) = False Then Exit Sub
        Dim MyReader As New System.IO.StreamReader(sFileCfg)
        sFileCfg = MyReader.ReadToEnd
        MyReader.Close()
        MyReader.Dispose()

        Dim KeyWord() As String = Nothing
        GetKeyWords(sFileCfg, KeyWord, "")
        ' Only the first keyword is used, and Val reads its leading number, so "3abc" gives 3 and
        ' non-numeric text gives 0.
        cfgrec.rec_active = CInt(Val(KeyWord(0)))
    End Sub

    Sub Set_CfgRec(ByVal sSysDir As String, ByVal cfgrec As tCfgRec)
        Dim sFileCfg As String
        Dim txt As String

        If Directory.Exists(sSysDir) = False Then Exit Sub
        sFileCfg = Path.Combine(sSysDir, "cfg")
        If Directory.Exists(sFileCfg) = False Then Directory.CreateDirectory(sFileCfg)
        sFileCfg = Path.Combine(sFileCfg, "_cfgrec")
        ' Deleting first means the append-mode writer below starts on an empty file, so it holds
        ' only the new value.
        If File.Exists(sFileCfg) Then File.Delete(sFileCfg)

        Dim MyWriter As New System.IO.StreamWriter(sFileCfg, True)
        With cfgrec
            txt = .rec_active.ToString
        End With
        MyWriter.Write(txt)
        MyWriter.Close()
        MyWriter.Dispose()
    End Sub
#End Region

    'Check if a specified Process is launched
    Public Function ProcessIsRunning(ByVal processname As String) As Boolean
        Dim bRes As Boolean = False
        ' An empty name returns False without querying the process list.
        If processname.Length = 0 Then Return bRes
        Try
            ' The name is matched without the ".exe" extension; any error is logged and the result
            ' stays False.
            bRes = Process.GetProcessesByName(processname).Count > 0
        Catch ex As Exception
            LogWriteLine("[ProcessIsRunning] " & ex.Message, "", "")
        End Try
        Return bRes
    End Function

    'Start a Process
    Function ProcessStart(ByVal sdir As String, ByVal processname As String, ByVal commandline As String, ByVal visible As Boolean) As tRes
        Dim response As tRes = Nothing

        ' An id of -1 with empty text means a matching process is already running, while -1 with
        ' text means a missing file or a failed start.
        response.id = -1
        response.txt = ""
        Dim Processfilename As String = Path.Combine(sdir, processname & ".exe")
        If Not File.Exists(Processfilename) Then
            response.txt = Processfilename & " NOT EXIST"
            Return response
        End If

        'check if Process is still running
        If ProcessIsRunning(processname) Then Return response

        ' Under Mono a process is named after its runtime binary: a copy of the runtime named as the
        ' process, beside it, runs the program under that name.
        If File.Exists(Path.Combine(sdir, processname)) Then commandline = """" & Processfilename & """ " & commandline : Processfilename = Path.Combine(sdir, processname)
        Dim thread As New Process
        Try
            'Define Start Options
            Dim psi As New ProcessStartInfo(Processfilename, commandline) With {
                .UseShellExecute = False,
                .CreateNoWindow = Not visible
            }
            If visible Then
                psi.WindowStyle = ProcessWindowStyle.Normal
            Else
                psi.WindowStyle = ProcessWindowStyle.Hidden
            End If

            'lancio il thread
            thread = Process.Start(psi)

            ' The id becomes 0 only after Process.Start returns without throwing.
            response.id = 0
            response.txt = "Avviato [" & thread.Id.ToString & "] " & processname
        Catch ex As Exception
            response.txt = ex.Message
        End Try

        LogWriteLine("[ProcessStart] " & response.txt, "", "")

        ' Text is cleared only after logging, so on success callers get empty text while the log
        ' keeps the started process id.
        If response.id = 0 Then response.txt = ""
        Return response
    End Function

End Module
