' Main window of the program. It builds the language menu from files in the cfg folder and shows
' or hides menus by version ID and by the prefix of myCpy. It opens the list, archive and settings
' windows and runs two timers. tmr polls whether the receiver process is running and keeps the
' start/stop items and the toolbar icon in step. tmrLic2 rechecks the licence and ends the program
' when the version ID is not accepted. The receiver is started through ProcessStart and stopped by
' creating a marker file. Load sets myCfg.DirDataRec only for version 103, and the marker-file
' handlers depend on that path.
Imports DravoTec
Imports System.IO

Public Class fMain
    ''' <summary>
    ''' Windows service name used by both StartHandlerService and StopHandlerService.
    ''' </summary>
    Private Const cProcessHandler As String = "DrataRex_ProcessHandler"
    ''' <summary>
    ''' Load sets this True. The first tmr tick that finds the process absent then counts as a
    ''' change and resets the receiver fields in the tables. fMain_FormClosing also reads it to
    ''' decide whether to stop the receiver.
    ''' </summary>
    Dim ReceiverProcessIsRunning As Boolean
    ''' <summary>
    ''' The "runas" verb only raises the elevation prompt when UseShellExecute is True. The current
    ''' instance exits right after Process.Start returns, without waiting for the new one.
    ''' </summary>
    Private Sub RestartAsAdministrator()
        Dim aInfo As New ProcessStartInfo
        Dim aProcess As New Process
        With aInfo
            .UseShellExecute = True
            .FileName = GetPathExe()
            .WindowStyle = ProcessWindowStyle.Normal
            .Verb = "runas"
        End With
        aProcess = Process.Start(aInfo)
        Application.Exit()
    End Sub
    ''' <summary>
    ''' tipo is an integer assigned straight to BalloonTipIcon, so 0 to 3 map to None, Info, Warning
    ''' and Error. The duration is forced into 1 to 30 seconds, so 0 or 45 become 3.
    ''' </summary>
    Private Sub ShowBalloon(tipo As Integer, sMsg As String, Optional secondi As Integer = 3, Optional sName As String = "")
        'tipo = icona: None, Info, Warning, Error
        If secondi <= 0 Or secondi > 30 Then secondi = 3 ' secondi visibilita
        ' Icon and title are reset on every call because the same tray control is shared by all
        ' balloons.
        icoNotify.Icon = My.Resources.ico16
        icoNotify.BalloonTipIcon = tipo
        icoNotify.Text = myCfg.SoftwareName
        icoNotify.BalloonTipTitle = ""
        icoNotify.BalloonTipText = ""
        icoNotify.BalloonTipText = sMsg
        If sName.Length > 0 Then sMsg = sMsg & " [" & Me.Name & "]"
        ' The tray icon is made visible only around the ShowBalloonTip call and hidden again right
        ' after it.
        icoNotify.Visible = True
        ' ShowBalloonTip takes milliseconds, so the default 3 seconds becomes 3000.
        icoNotify.ShowBalloonTip(secondi * 1000)
        icoNotify.Visible = False
    End Sub
    Private Sub StartHandlerService()
        ' Reading Status throws when no service of that name is installed. The catch turns that,
        ' or any failure of Start, into a 30-second error balloon.
        Try
            Dim sc As New ServiceProcess.ServiceController(cProcessHandler)
            ' Start is only requested from Stopped or StopPending. A running or starting service
            ' is left as is.
            If sc.Status.Equals(ServiceProcess.ServiceControllerStatus.Stopped) _
               Or sc.Status.Equals(ServiceProcess.ServiceControllerStatus.StopPending) Then
                sc.Start()
            End If
        Catch ex As Exception
            ShowBalloon(ToolTipIcon.Error, ex.Message, 30, "StartHandlerService")
        End Try
    End Sub
    Private Sub StopHandlerService()
        Try
            Dim sc As New ServiceProcess.ServiceController(cProcessHandler)
            ' The empty Then branch means Stop is only called when the service is neither stopped
            ' nor stopping.
            If sc.Status.Equals(ServiceProcess.ServiceControllerStatus.Stopped) _
               Or sc.Status.Equals(ServiceProcess.ServiceControllerStatus.StopPending) Then
            Else
                sc.Stop()
            End If
        Catch ex As Exception
            ShowBalloon(ToolTipIcon.Error, ex.Message, 30, "StopHandlerService")
        End Try
    End Sub
    Public Sub StartReceiver()
        ' A t.id of 0 is treated as success. The icon goes to the waiting image and both menu
        ' items are disabled. The next tmr tick then sets them from the real process state.
        Dim t As tRes = ProcessStart(myCfg.DirExe, "AlneTo", "", myCfg.TestMode)
        If t.id = 0 Then
            ddRec.Image = My.Resources.ax32_rec_wait
            cmnuRecStart2.Enabled = False
            cmnuRecStop2.Enabled = False
            ShowBalloon(ToolTipIcon.Info, GetTXT(2971, cnMain), 3, "")
        Else
            ' On failure with an empty t.txt nothing is shown. Otherwise the returned text is
            ' shown in a message box.
            If t.txt.Length = 0 Then
            Else
                MsgBox(t.txt, MsgBoxStyle.Information, GetSoftwareName(myCpy))
            End If
        End If
    End Sub
    Public Sub StopReceiver()
        Dim f As String
        Dim fs As IO.FileStream
        ' DirDataRec is only set in fMain_Load for version 103. When it is empty or missing, no
        ' stop request is written and the UI is unchanged.
        If Directory.Exists(myCfg.DirDataRec) = False Then Exit Sub
        ' Any exception while creating the file is swallowed. In that case no balloon is shown and
        ' the menu state is left untouched.
        Try
            f = IO.Path.Combine(myCfg.DirDataRec, "receiver.stop")
            ' The stop request is only an empty file named receiver.stop. FileMode.Create
            ' overwrites a leftover one, and FileShare.Delete lets another process delete it while
            ' it is open.
            fs = New FileStream(f, FileMode.Create, FileAccess.ReadWrite, FileShare.Delete)
            fs.Close()
            fs.Dispose()
            ddRec.Image = My.Resources.ax32_rec_wait
            cmnuRecStart2.Enabled = False
            cmnuRecStop2.Enabled = False
            ShowBalloon(ToolTipIcon.Info, GetTXT(1939, cnMain), 3, "")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Click handler of every language item built by LoadLanguages. sender.tag holds the language
    ''' code, and the file named after it must exist in the cfg folder.
    ''' </summary>
    Private Sub aMNU_Click(sender As System.Object, e As System.EventArgs)
        Dim sf As String
        Dim f() As Form
        Dim i As Integer
        Dim l As Integer
        sf = IO.Path.Combine(myCfg.DirSys, "cfg")
        sf = IO.Path.Combine(sf, sender.tag + ".txt")
        If IO.File.Exists(sf) = False Then
            sf = sf & vbCrLf & "Program system file not found. The procedure will stop."
            MessageBox.Show(sf, myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If
        ' OpenForms is copied into an array first because closing forms changes that collection
        ' during enumeration.
        i = 0
        l = Application.OpenForms.Count - 1
        ReDim f(l)
        For Each aa As Form In Application.OpenForms
            f(i) = aa
            i = i + 1
        Next
        For i = 0 To l
            If f(i).Name.ToString.ToLower <> Me.Name.ToLower Then
                ' A form named fprg is tagged FORCECLOSING before Close is called.
                If f(i).Name.ToString.ToLower = "fprg" Then f(i).Tag = "FORCECLOSING"
                f(i).Close()
            End If
        Next
        Cursor.Current = Cursors.WaitCursor
        ' Val turns a tag such as "02" into 2.
        myCfg.SoftwareLanguage = Val(sender.tag)
        Set_CfgLanguage(myCfg.DirSys, myCfg.SoftwareLanguage, "")
        LanguageImport(myCfg, cnMain, True, True)
        ' The connection is closed and reopened after the import and before any GetAllTXT call
        ' reads captions through it.
        cnMain.Close()
        OpenConnection(myCfg.PathDbSys, cnMain)
        TAGonTXT(Me)
        GetAllTXT(Me, Nothing, cnMain)
        GetAllTXT(cmnuRec1, Nothing, cnMain)
        GetAllTXT(cmnuRec2, Nothing, cnMain)
        GetAllTXT(cmnuRec3, Nothing, cnMain)
        mnuLic.ToolTipText = GetTXT(2953, cnMain)
        Text = myCfg.SoftwareName
        ' The old items are cleared so that LoadLanguages does not duplicate entries and the check
        ' mark moves to the new language.
        mnuLang.DropDownItems.Clear()
        LoadLanguages()
        Cursor.Current = Cursors.Default
        OpenAnag(cnMain, GetSQL(33, 0), 33, Me)
        ' The forms closed above are disposed only after the reload has finished, using the array
        ' taken before the reload.
        For i = 0 To l
            If f(i).Name.ToString.ToLower <> Me.Name.ToLower Then
                f(i).Dispose()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads lang.txt line by line. A line like "02|English|x" gives an item tagged "02" and
    ''' captioned "English". Without a second bar, the rest of the line becomes the caption. A line
    ''' is skipped when it has no bar or when its code file is missing from the cfg folder.
    ''' </summary>
    Private Sub LoadLanguages()
        Dim sf As String
        Dim f() As ToolStripMenuItem
        Dim i As Integer
        Dim x As Integer
        Dim sp As String
        Dim sr As IO.StreamReader
        sf = IO.Path.Combine(myCfg.DirSys, "cfg")
        sf = IO.Path.Combine(sf, "lang.txt")
        If IO.File.Exists(sf) = False Then
            sf = sf & vbCrLf & "Program system file not found. " & myCfg.SoftwareName & " will stop."
            MessageBox.Show(sf, myCfg.SoftwareName, MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If
        ' x is the index of the last item built, so -1 means no item yet.
        x = -1
        sr = New IO.StreamReader(sf)
        Do
            sf = sr.ReadLine
            i = InStr(sf, "|", CompareMethod.Text)
            If i > 0 Then
                sp = IO.Path.Combine(myCfg.DirSys, "cfg")
                sp = IO.Path.Combine(sp, Microsoft.VisualBasic.Strings.Left(sf, i - 1) & ".txt")
                If IO.File.Exists(sp) Then
                    x = x + 1
                    ' The array grows by one for each accepted line, which keeps the item order of
                    ' lang.txt.
                    ReDim Preserve f(x)
                    f(x) = New ToolStripMenuItem
                    f(x).Tag = Microsoft.VisualBasic.Strings.Left(sf, i - 1)
                    sf = Mid(sf, i + Len("|"))
                    i = InStr(sf, "|", CompareMethod.Text)
                    If i > 0 Then
                        f(x).Text = Microsoft.VisualBasic.Strings.Left(sf, i - 1)
                    Else
                        f(x).Text = sf
                    End If
                    ' A language of 0 is treated as 1, so the item with tag "01" is the one
                    ' checked.
                    If myCfg.SoftwareLanguage = 0 Then myCfg.SoftwareLanguage = 1
                    If Val(f(x).Tag) = myCfg.SoftwareLanguage Then f(x).Checked = True
                    AddHandler f(x).Click, AddressOf aMNU_Click
                End If
            End If
            ' The loop reads before testing for the end of the stream, so the last line is
            ' processed too.
            If sr.EndOfStream Then Exit Do
        Loop
        sr.Close()
        ' With no valid entries, the menu is left empty.
        If x < 0 Then Exit Sub
        For i = 0 To x
            mnuLang.DropDownItems.Add(f(i))
        Next
    End Sub
    ''' <summary>
    ''' Asks OK/Cancel with Cancel as the default button. Choosing Cancel keeps the window open and
    ''' skips all cleanup.
    ''' </summary>
    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim r As Integer
        r = MsgBox(GetTXT(3015, cnMain), MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Information, myCfg.SoftwareName)
        e.Cancel = CBool(r = MsgBoxResult.Cancel)
        If e.Cancel = True Then Exit Sub
        ' The receiver is stopped only when it was seen running and autostart is off (rec_active
        ' 0). An autostarted receiver keeps running after the program closes.
        If ReceiverProcessIsRunning = True And myCfgRec.rec_active = 0 Then StopReceiver()
        ' The timers stop before the connection is erased, so no later tick can use it.
        tmr.Stop()
        tmrLic2.Stop()
        icoNotify.Visible = False
        EraseConnection(cnMain, False)
    End Sub
    Private Sub fMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim b As Boolean
        ' Starting at True makes the first tmr tick that finds the process absent reset the
        ' tables.
        ReceiverProcessIsRunning = True
        ' Receiver menus and icons are shown only for version 103 combined with an "AX" prefix.
        b = CBool(myCfg.SoftwareVersionID = 103 And myCpy.StartsWith("AX")) 'abilita moduli TALTAVIO ll fine di non instanziare il ricevitore se non necessario
        mnuRec.Visible = b
        ddATT.Visible = b
        ddRec.Visible = b
        mnuXREC.Visible = b
        mnuLic.Visible = False
        ' Speech and mailing settings are offered for the "AX" and "VNT" prefixes only.
        mnuCfgTTS.Visible = myCpy.StartsWith("AX") Or myCpy.StartsWith("VNT")
        mnuCfgMailing.Visible = myCpy.StartsWith("AX") Or myCpy.StartsWith("VNT")
        mnuTaltavioCloud.Visible = CBool(myCfg.SoftwareVersionID = 103 And myCpy.StartsWith("AX"))

        'acccessibilità
        If myCpy.StartsWith("AX") = False Then
            mnuTools.Visible = False
            mnuImages.Visible = False
            sep4.Visible = False
            mnuMdm.Visible = False
            mnuEOL.Visible = False
            sep9.Visible = False
            cmnuCust.Visible = False
            ddCust.Visible = False
            StatusStrip1.Visible = False
            mnuOper.Text = "0011"
        End If
        Set_Toolbar_Size(tlb, myCfgGeneral.icon_size)
        Set_MainMenu_MDI(myCfgGeneral.mdi)
        Set_MainToolbar_MDI(myCfgGeneral.mdi)
        ' Only 16 and 48 have their own items, so any other stored size checks the 32 item.
        Select Case myCfgGeneral.icon_size
            Case 16
                mnuIcon16.Checked = True
            Case 48
                mnuIcon48.Checked = True
            Case Else
                mnuIcon32.Checked = True
        End Select
        mnuMDI.Checked = CBool(myCfgGeneral.mdi <> 0)
        mnuTrash2.Checked = CBool(myCfgGeneral.trash <> 0)
        mnuTrash.Visible = mnuTrash2.Checked
        ddTrash.Visible = mnuTrash2.Checked
        TXTonTAG(Me)
        SetFormLayout(Me, Me, myCfgDrawing, 1)
        GetAllTXT(Me, Nothing, cnMain)
        GetAllTXT(cmnuRec1, Nothing, cnMain)
        GetAllTXT(cmnuRec2, Nothing, cnMain)
        GetAllTXT(cmnuRec3, Nothing, cnMain)
        mnuLic.ToolTipText = GetTXT(2953, cnMain)
        ' Only for the exact value "VNT" is the first word replaced by the second in the web menu
        ' caption.
        If myCpy = "VNT" Then mnuWeb.Text = Replace(mnuWeb.Text, "Taltavio", "Ralnotia")
        LoadLanguages()
        Text = myCfg.SoftwareName
        ' The first licence check runs one second after load. The tick handler then lengthens the
        ' interval.
        tmrLic2.Interval = 1000
        tmrLic2.Start()

        ' Receiver settings, DirDataRec (DirData\rec) and the polling timer are set up only for
        ' version 103.
        If myCfg.SoftwareVersionID = 103 Then
            Get_CfgRec(myCfg.DirSys, myCfgRec)
            cmnuRecStartAuto2.Checked = CBool(myCfgRec.rec_active <> 0)
            cmnuRecStartAuto.Checked = cmnuRecStartAuto2.Checked
            myCfg.DirDataRec = IO.Path.Combine(myCfg.DirData, "rec")
            tmr.Start()
        End If
    End Sub
    ''' <summary>
    ''' Activating an MDI child can change the merged menus, so the menu and toolbar layout is
    ''' reapplied.
    ''' </summary>
    Private Sub fMain_MdiChildActivate(sender As System.Object, e As System.EventArgs) Handles Me.MdiChildActivate
        Set_MainMenu_MDI(myCfgGeneral.mdi)
        Set_MainToolbar_MDI(myCfgGeneral.mdi)
    End Sub
    Private Sub fMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        OpenAnag(cnMain, GetSQL(33, 0), 33, Me)
        If myCfg.SoftwareVersionID = 103 Then
        End If

    End Sub
    ''' <summary>
    ''' Closes every other form the same way as the language change, then ends the process with End.
    ''' Because of End, the FormClosing confirmation is not shown and StopReceiver is not called.
    ''' </summary>
    Private Sub mnuExit_Click(sender As System.Object, e As System.EventArgs) Handles mnuExit.Click
        Dim i As Integer
        Dim l As Integer
        Dim f() As Form
        i = 0
        l = Application.OpenForms.Count - 1
        ReDim f(l)
        For Each aa As Form In Application.OpenForms
            f(i) = aa
            i = i + 1
        Next
        For i = 0 To l
            If f(i).Name.ToString.ToLower <> Me.Name.ToLower Then
                If f(i).Name.ToString.ToLower = "fprg" Then f(i).Tag = "FORCECLOSING"
                f(i).Close()
            End If
        Next
        icoNotify.Visible = False
        EraseConnection(cnMain, False)
        End
    End Sub
    Private Sub mnuWinCascata_Click(sender As System.Object, e As System.EventArgs) Handles mnuWinCascata.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub
    Private Sub mnuWinVert_Click(sender As System.Object, e As System.EventArgs) Handles mnuWinVert.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub mnuWinHor_Click(sender As System.Object, e As System.EventArgs) Handles mnuWinHor.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    ''' <summary>
    ''' Handles both the context menu item and the toolbar drop-down, and restores the window if it
    ''' was minimised.
    ''' </summary>
    Private Sub OpenPanels(sender As System.Object, e As System.EventArgs) Handles cmnuPanels.Click, ddPanels.Click
        Dim f As fAnag = OpenAnag(cnMain, GetSQL(33, 0), 33, Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub OpenCust(sender As System.Object, e As System.EventArgs) Handles cmnuCust.Click, ddCust.Click
        Dim f As fAnag = OpenAnag(cnMain, GetSQL(32, 0), 32, Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub OpenAxelweb(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWeb.Click
        ShellOpen(My.Resources.TALTAVIO_WEBSITE)
    End Sub
    Private Sub OpenCfgMailing(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCfgMailing.Click
        Dim f As New fCfgMailing
        f.ShowDialog()
    End Sub
    Private Sub OpenCfgLayout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCfgLayout.Click
        Dim f As New fCfgLayout
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Uses the default instance of fTrash, so repeated clicks bring back the same window.
    ''' </summary>
    Private Sub OpenTrash(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrash.Click, ddTrash.Click
        fTrash.MdiParent = Me
        fTrash.Show()
        fTrash.Focus()
        fTrash.WindowState = FormWindowState.Normal
    End Sub
    Private Sub OpenModemList(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMdm.Click
        OpenAnag(cnMain, GetSQL(37, 0), 37, Me)
    End Sub
    ''' <summary>
    ''' The three items act as a radio group. The chosen size is saved before Set_TLB rebuilds the
    ''' toolbar with it.
    ''' </summary>
    Private Sub mnuSetIconSize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcon16.Click, mnuIcon32.Click, mnuIcon48.Click
        If sender Is mnuIcon16 Then
            mnuIcon32.Checked = False
            mnuIcon48.Checked = False
            myCfgGeneral.icon_size = 16
        ElseIf sender Is mnuIcon48 Then
            mnuIcon16.Checked = False
            mnuIcon32.Checked = False
            myCfgGeneral.icon_size = 48
        Else
            mnuIcon16.Checked = False
            mnuIcon48.Checked = False
            myCfgGeneral.icon_size = 32
        End If
        Set_CfgGeneral(myCfg.DirSys, myCfgGeneral, "")
        Set_TLB(myCfgGeneral.icon_size, myCfgGeneral.mdi)
    End Sub
    Private Sub mnuMDI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMDI.Click
        ' The new flag is saved before Set_MDI is applied with it.
        myCfgGeneral.mdi = Math.Abs(Val(mnuMDI.Checked))
        Set_CfgGeneral(myCfg.DirSys, myCfgGeneral, "")
        Set_MDI(myCfgGeneral.mdi)
    End Sub
    Private Sub mnuTrash2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrash2.Click
        ' The setting is saved first, and both trash entry points are then shown or hidden to
        ' match the check mark.
        myCfgGeneral.trash = Math.Abs(Val(mnuTrash2.Checked))
        Set_CfgGeneral(myCfg.DirSys, myCfgGeneral, "")
        mnuTrash.Visible = mnuTrash2.Checked
        ddTrash.Visible = mnuTrash2.Checked
        Set_Trash()
    End Sub
    Private Sub LibreriaImmaginiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImages.Click
        OpenImgList(Me, 1)
    End Sub
    Private Sub mnuTaltavioCloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaltavioCloud.Click
        Dim f As New fCfgCloud
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Operators whose LVL is not 2 get a list filtered by their own ID. Level 2 gets the
    ''' unfiltered list.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOper.Click
        Dim f As fAnag
        If myOper.LVL <> 2 Then
            f = OpenAnag(cnMain, GetSQL(31, myOper.ID), 30, Me)
        Else
            f = OpenAnag(cnMain, GetSQL(30, 0), 30, Me)
        End If
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub ProtocolloCONTACTIDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProtocolloCONTACTIDToolStripMenuItem.Click
        OpenAnag(cnMain, GetSQL(50, 0), 50, Me)
    End Sub
    Private Sub ProtocolloSIAAXIAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProtocolloSIAAXIAToolStripMenuItem.Click
        OpenAnag(cnMain, GetSQL(51, 0), 51, Me)
    End Sub
    Private Sub TALTAVIOToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TALTAVIOToolStripMenuItem.Click
        OpenAnag(cnMain, GetSQL(52, 0), 52, Me)
    End Sub
    ''' <summary>
    ''' fcaller is left Nothing and the window is opened modeless without an MDI parent.
    ''' </summary>
    Private Sub ElencoXRECInReteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXREC.Click
        Dim f As New fWhoIsOnNet
        f.fcaller = Nothing
        f.Show()
    End Sub
    Private Sub ArchivioEventiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuDbEol.Click, cmnuDbEol2.Click
        Dim f As fRecDB = OpenRecDB(Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub ArchivioNotificheToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As fRecDB_Notifiche = OpenRecDB_Notifiche(Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub ToolStripMenuItem3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuEol.Click, cmnuEol2.Click
        Dim f As fRec = OpenRec(Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Runs only for version 103. The tables are reset only on a change from running to not
    ''' running. For example, starting from True, a first tick that finds the process absent resets
    ''' them once; later ticks in the same state do not.
    ''' </summary>
    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        Dim b As Boolean
        Dim changed As Boolean
        b = ProcessIsRunning("AlneTo")
        changed = ReceiverProcessIsRunning <> b
        ReceiverProcessIsRunning = b
        If changed And Not ReceiverProcessIsRunning Then _tables.ResetReceiverStatus() 'reset campi ed indici sulle tabelle
        cmnuRecStart2.Enabled = Not ReceiverProcessIsRunning
        cmnuRecStop2.Enabled = ReceiverProcessIsRunning
        If ReceiverProcessIsRunning Then
            ddRec.Image = My.Resources.ax32_rec_on
        Else
            ddRec.Image = My.Resources.ax32_rec_off
        End If
        ' A disabled item is also hidden, so only the action that applies right now is offered.
        cmnuRecStart2.Visible = cmnuRecStart2.Enabled
        cmnuRecStop2.Visible = cmnuRecStop2.Enabled
        ' The File menu's items follow the same state.
        cmnuRecStart.Enabled = cmnuRecStart2.Enabled
        cmnuRecStop.Enabled = cmnuRecStop2.Enabled
    End Sub
    Public Sub REC_Start(sender As Object, e As EventArgs) Handles cmnuRecStart2.Click, cmnuRecStart.Click
        StartReceiver()
    End Sub
    Private Sub REC_Stop(sender As Object, e As EventArgs) Handles cmnuRecStop2.Click, cmnuRecStop.Click
        StopReceiver()
    End Sub
    ''' <summary>
    ''' Changing autostart starts or stops a Windows service, so non-administrators get a message
    ''' and nothing is saved. The clicked item's check state is copied to its twin in the other
    ''' menu.
    ''' </summary>
    Private Sub cmnuRecAutostart_Click(sender As Object, e As EventArgs) Handles cmnuRecStartAuto.Click, cmnuRecStartAuto2.Click
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = False Then
            MsgBox(GetTXT(2099, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
            Exit Sub
        End If
        If sender.name = cmnuRecStartAuto.Name Then
            cmnuRecStartAuto2.Checked = cmnuRecStartAuto.Checked
        Else
            cmnuRecStartAuto.Checked = cmnuRecStartAuto2.Checked
        End If
        ' CInt(True) is -1 in VB, so Math.Abs stores 1 for checked and 0 for unchecked.
        myCfgRec.rec_active = Math.Abs(CInt(cmnuRecStartAuto2.Checked))
        Set_CfgRec(myCfg.DirSys, myCfgRec)
        If cmnuRecStartAuto2.Checked Then
            StartHandlerService()
        Else
            StopHandlerService()
        End If
    End Sub
    Private Sub mnuInfoSW_Click(sender As System.Object, e As System.EventArgs) Handles mnuInfoSW.Click
        fAbout.Show()
    End Sub
    ''' <summary>
    ''' Picks a manual path by myCpy. "VNT" always uses one fixed PDF. "VMR" takes it from lang.txt.
    ''' Others only get help while a fprg window is the active MDI child.
    ''' </summary>
    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Dim s As String
        Dim f As String
        Dim sp() As String
        s = ""
        f = ""
        Dim a As Form = ActiveMdiChild
        Select Case myCpy
            Case "VNT"
                f = IO.Path.Combine("manuals", "mira.pdf")

                s = IO.Path.Combine(myCfg.DirSys, f)
            Case "VMR"
                'mira VMEBILE 
                'short trial versions have one only manual
                f = IO.Path.Combine(myCfg.DirSys, "cfg")
                f = IO.Path.Combine(f, "lang.txt")
                If IO.File.Exists(f) = False Then
                    Exit Sub
                End If
                Dim sr As IO.TextReader
                sr = New IO.StreamReader(f)
                Do
                    f = sr.ReadLine()
                    If f Is Nothing Then Exit Do
                    ' The language number is padded to two digits, so language 2 matches lines
                    ' that start with "02".
                    If f.StartsWith(Microsoft.VisualBasic.Strings.Right("00" & myCfg.SoftwareLanguage.ToString, 2)) = True Then
                        GetKeyWords(f, sp, "")
                        ' GetKeyWords splits the line into sp. Field 3 is the manual used while a
                        ' fprg window is active, and field 2 is used otherwise.
                        If a IsNot Nothing AndAlso a.Name.ToLower = "fprg" Then
                            s = IO.Path.Combine("manuals", sp(3))
                            s = IO.Path.Combine(myCfg.DirSys, s)
                        Else
                            s = IO.Path.Combine("manuals", sp(2))
                            s = IO.Path.Combine(myCfg.DirSys, s)
                        End If
                        Exit Do
                    End If
                Loop
                sr.Close()
                sr.Dispose()
                Exit Select
            Case Else
                If a IsNot Nothing AndAlso a.Name.ToLower = "fprg" Then
                    Dim t As fPrg = CType(a, fPrg)
                    f = t.myPrgFile
                    ' The first byte of the program file is used as the pnl id whose hlp column
                    ' names the manual.
                    Dim v() As Byte = IO.File.ReadAllBytes(f)
                    f = GetFieldValue("SELECT hlp FROM pnl WHERE id=" & v(0).ToString, "hlp", cnMain)
                    f = IO.Path.Combine("manuals", f)
                    s = IO.Path.Combine(myCfg.DirSys, f)
                End If
        End Select
        ' No path was resolved, for example no matching language line, so the click does nothing.
        If s.Length = 0 Then Exit Sub
        If IO.File.Exists(s) = True Then
            ShellOpen(s)
        Else
            MsgBox(GetTXT(2044, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName)
        End If
    End Sub
    Private Sub mnuCfgTTS_Click(sender As Object, e As EventArgs) Handles mnuCfgTTS.Click
        Dim f As New fCfgTTS
        f.Show()
    End Sub
    Private Sub ArchivioEventiAttesiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As fRecDB_Attesi = OpenRecDB_Attesi(Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub mnuFW_Click(sender As Object, e As EventArgs) Handles mnuFW.Click
        Dim f As New fFW2
        f.Show()
    End Sub
    Private Sub mnuBackup_Click(sender As Object, e As EventArgs) Handles mnuBackup.Click
        Dim f As New fBck
        f.ShowDialog()
    End Sub
    Private Sub GestioneBackupImpiantiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GestioneBackupImpiantiToolStripMenuItem.Click
        Dim f As New fBck2
        f.myCn = cnMain
        f.MdiParent = Me
        f.TopMost = True
        f.Show()
    End Sub
    ''' <summary>
    ''' The first tick comes one second after load, and every later tick comes 600000 ms later.
    ''' </summary>
    Private Sub tmrLic2_Tick(sender As Object, e As EventArgs) Handles tmrLic2.Tick
        Dim r As tRes
        Dim fl As String
        tmrLic2.Interval = 10 * 60 * 1000 'si riesegue ogni 10 min
        If myCfg.DirCfg.Length > 0 Then myCfg.DirCfg = IO.Path.Combine(myCfg.DirSys, "cfg")
        If IO.Directory.Exists(myCfg.DirCfg) = False Then IO.Directory.CreateDirectory(myCfg.DirCfg)
        CheckSoftwareLicence(myCfg)

        ' Only negative version IDs are checked against the _lic2 file in the cfg folder.
        If myCfg.SoftwareVersionID < 0 Then
            ' verfica della nuova licenza a lungo termine
            fl = IO.Path.Combine(myCfg.DirCfg, "_lic2")
            If IO.File.Exists(fl) Then
                r = CheckAcademyExistingLicence(myCpy, fl, myCfg)
                ' The licence menu appears whenever the check returns a nonzero id.
                mnuLic.Visible = CBool(r.id <> 0)
                Select Case r.id
                    ' Results -2 and 0 leave the version ID unchanged. Any other result sets it to
                    ' -102 and opens the licence dialog, whose exceptions are ignored.
                    Case -2, 0
                    Case Else
                        myCfg.SoftwareVersionID = -102
                        Try
                            fLic2.ShowDialog()
                        Catch ex As Exception

                        End Try
                End Select
            End If
        End If
        ' Only these four IDs let the program keep running. Any other value, for example 101,
        ' shows the message and ends the process.
        Select Case myCfg.SoftwareVersionID
            Case -103, -102, 102, 103 : Exit Sub
        End Select
        MsgBox(GetTXT(2321, cnMain), MsgBoxStyle.Information, myCfg.SoftwareName) 'TRIAL Expired
        End
    End Sub
    Private Sub mnuLic_Click(sender As Object, e As EventArgs) Handles mnuLic.Click
        fLic2.MdiParent = Me
        fLic2.Show()
    End Sub
    Private Sub mnuCfgRec_Click(sender As Object, e As EventArgs) Handles mnuCfgRec.Click
        Dim f As New fCfgRec
        f.ShowDialog()
    End Sub
    Private Sub EventiAttesiToolStripMenuItem1_Click_1(sender As Object, e As EventArgs) Handles cmnuAtt.Click, cmnuAtt2.Click
        Dim f As fAnag = OpenAnag(cnMain, GetSQL(34, 0), 34, Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' The reload request is only an empty file named attesi.reload in DirDataRec, written the same
    ''' way as receiver.stop but without checking that the folder exists first.
    ''' </summary>
    Private Sub AggiornaTabellaOdiernaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmnuAttUpdate.Click, cmnuAttUpdate2.Click
        Dim fs As IO.FileStream
        Dim f As String
        f = IO.Path.Combine(myCfg.DirDataRec, "attesi.reload")
        fs = New FileStream(f, FileMode.Create, FileAccess.ReadWrite, FileShare.Delete)
        fs.Close()
        fs.Dispose()
    End Sub
    Private Sub ArchivioEventiAttesiToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles cmnuDbAtt.Click, cmnuDbAtt2.Click
        Dim f As fRecDB_Attesi = OpenRecDB_Attesi(Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub cmnuNotifiche_Click(sender As Object, e As EventArgs) Handles cmnuNotifiche.Click, cmnuNotifiche2.Click
        Dim f As fRecDB_Notifiche = OpenRecDB_Notifiche(Me)
        f.WindowState = FormWindowState.Normal
    End Sub
    Private Sub mnuCloseMdiChild_Click(sender As Object, e As EventArgs) Handles mnuCloseMdiChild.Click
        ' Does nothing when no MDI child is active.
        If ActiveMdiChild IsNot Nothing Then ActiveMdiChild.Close()
    End Sub
End Class
