' A Windows service that every second rereads the restart setting and either stops itself or
' launches AlneTo from the executable folder; stopping leaves a service.stop marker file and a log
' entry.
Imports System.IO

Public Class DrataRex_ProcessHandler

    Protected Overrides Sub OnStart(ByVal args() As String)
        myCfg.DirExe = GetDirExe()
        myCfg.DirLog = GetDirLog(myCfg.DirExe)
        myCfg.DirSys = GetDirSys(myCfg.DirExe)
        LogWriteLine("Esecuzione avviata", myCfg.DirLog, "")

        ' ProcessStart skips AlneTo while it is running, so this loop only relaunches it once it
        ' has exited.
        Do
            Get_CfgRec(myCfg.DirSys, myCfgRec)
            If myCfgRec.rec_active = 0 Then
                LogWriteLine("Riavvio automatico non abilitato", myCfg.DirLog, "")
                Me.Stop()
            Else
                ProcessStart(myCfg.DirExe, "AlneTo", "", False)
            End If

            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    Protected Overrides Sub OnStop()
        Try
            ' Marker path is the DirSys parent's archive\rec\service.stop; any error, such as a
            ' missing folder, is swallowed so the stop is still logged.
            Dim sPathFile = Directory.GetParent(myCfg.DirSys).FullName
            myCfg.DirData = Path.Combine(sPathFile, "archive")
            myCfg.DirDataRec = Path.Combine(myCfg.DirData, "rec")

            sPathFile = Path.Combine(myCfg.DirDataRec, "service.stop")
            Dim fs As New FileStream(sPathFile, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.Delete)
            fs.Close()
            fs.Dispose()
        Catch ex As Exception
        End Try

        LogWriteLine("Il servizio è stato interrotto", myCfg.DirLog, "")

    End Sub
End Class
