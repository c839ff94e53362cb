' Drives the running program's receiver screens: RecRun prepares a fresh site, starts the app past
' its first start, and gives helpers that fake a running receiver process, seed day files and
' received events, and read or close message boxes. Each test wraps a RecRun in Using, then sends
' Shared step functions into the program through App.Agent.Run or App.WaitFor, which return
' strings for the asserts. Steps reach the windows through MyProject.Forms and
' Application.OpenForms. A click that opens a modal box is queued with BeginInvoke, so the step
' returns before the box blocks. Values a step needs, such as a port, come through environment
' variables.
Imports System.Diagnostics
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports DrataRex.My
Imports Stubs

''' <summary>
''' A DrataRex on a fresh site, past its first start, logged in with version 103 set as the licence
''' check sets it for that licence (behind the check, which stays in force), so fMain shows the
''' receiver menus.
''' </summary>
Friend Class RecRun
    Implements IDisposable

    ''' <summary>
    ''' Created during field initialisation, so Site.Bin is ready when the constructor starts AppRun
    ''' on it.
    ''' </summary>
    Public ReadOnly Site As New Site()
    Public ReadOnly App As AppRun
    ''' <summary>
    ''' Every process FakeReceiver starts, kept so Dispose can kill those still running.
    ''' </summary>
    Private ReadOnly fake As New List(Of Process)

    Public Sub New()
        App = New AppRun(Site.Bin)
        ' FirstStart is handed Login103 as its login step, so a new RecRun is already logged in
        ' with version 103 set.
        App.FirstStart(AddressOf Login103)
    End Sub

    ''' <summary>
    ''' Sets version 103 and myCpy in the program's own state, then fills the login form. The OK
    ''' click is queued with BeginInvoke, so the step returns its empty string before the login
    ''' handler runs on the form's thread.
    ''' </summary>
    Private Shared Function Login103() As String
        myCfg.SoftwareVersionID = 103
        myCpy = "AX%"
        MyProject.Forms.fLogin.txtUID.Text = "123456"
        MyProject.Forms.fLogin.txtPWD.Text = "123456"
        MyProject.Forms.fLogin.BeginInvoke(Sub() MyProject.Forms.fLogin.btnOK.PerformClick())
        Return ""
    End Function

    ''' <summary>The text of the open message box, which it closes: with OK where ok is set, else as Cancel.</summary>
    Public Shared Function Message(Optional ok As Boolean = False) As String
        ' The box is found by type name because its type is not referenced here. First throws when
        ' no box is open, so callers wait for MessageBoxForm before calling this.
        Dim m As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType().Name = "MessageBoxForm")
        ' The text is read by reflection from the box's private msgbox_text field, not from its
        ' controls.
        Dim text As String = CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
        ' FirstOrDefault gives Nothing for a box without an OK button. Such a box is closed with
        ' Close, as every box is when ok is False.
        Dim b As Button = m.Controls.OfType(Of Button).FirstOrDefault(Function(c) c.Text = "OK")
        If ok AndAlso b IsNot Nothing Then b.PerformClick() Else m.Close()
        Return text
    End Function

    ''' <summary>
    ''' Shared, so the Shared step functions of the tests can reach fMain.
    ''' </summary>
    Public Shared Function Main() As fMain
        Return MyProject.Forms.fMain
    End Function

    Public Function Path2(ParamArray parts As String()) As String
        ' Puts Site.Base before the parts in order: Path2("sys", "bin") gives Base/sys/bin.
        Return Path.Combine({Site.Base}.Concat(parts).ToArray())
    End Function

    ''' <summary>
    ''' A process named AlneTo (a copy of sleep) for the process list: AlneTo.exe itself ends at its
    ''' own licence check here, so this plays a running receiver for ProcessIsRunning.
    ''' </summary>
    Public Function FakeReceiver() As Process
        ' The copy goes into the site base under the bare name AlneTo, with no extension.
        Dim exe As String = Path2("AlneTo")
        ' /bin/sleep is a Unix path, so this helper needs a Unix host. True overwrites a copy left
        ' by an earlier call.
        File.Copy("/bin/sleep", exe, True)
        ' With argument 120, sleep keeps the process alive for 120 seconds unless it is killed.
        Dim p As Process = Process.Start(exe, "120")
        fake.Add(p)
        Return p
    End Function

    ''' <summary>Copies sys/00.mdb to the day file of d, as the receiver makes it; gives its site path.</summary>
    Public Function DayFile(d As Date) As String
        ' CreateDirectory does nothing when archive/rec already exists.
        Directory.CreateDirectory(Path2("archive", "rec"))
        ' The path returned is relative to the site base, the form that both Site.Sql and Path2
        ' accept; the file name is the date's yyyyMMdd digits plus .rec.
        Dim db As String = Path.Combine("archive", "rec", d.ToString("yyyyMMdd") & ".rec")
        ' File.Copy without overwrite throws if the day file exists, so each date can be seeded
        ' once per site.
        File.Copy(Path2("sys", "00.mdb"), Path2(db))
        Return db
    End Function

    ''' <summary>A received event in table 00, written as DailyEventTables.InsertDailyEvent writes it.</summary>
    Public Sub AddEvent(db As String, t As DateTime, code As String, name As String, cat As Integer, ev As String, txt As String)
        ' t fills three columns: dtR in sortable form ({0:s}), dt as dd/MM/yy and tm as HH:mm:ss.
        ' InvariantCulture keeps ':' and '/' as written on any machine. Only name and txt pass
        ' through DB_Crypto; code and ev stay plain, and idP is fixed at 1.
        Site.Sql(db, String.Format(CultureInfo.InvariantCulture, "INSERT INTO [00] (dtR, dt, tm, pnlCode, pnlName, idP, idC, idS, txt) VALUES ('{0:s}', '{0:dd/MM/yy}', '{0:HH:mm:ss}', '{1}', '{2}', 1, {3}, '{4}', '{5}');",
                                   t, code, DB_Crypto(name), cat, ev, DB_Crypto(txt)))
    End Sub

    ''' <summary>
    ''' Fake receivers are killed before the app is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In fake
            ' HasExited skips a process that a test already killed.
            If Not p.HasExited Then p.Kill()
        Next
        App.Dispose()
    End Sub
End Class

''' <summary>
''' Every test builds its own RecRun, so the site, the app and any fake processes are torn down per
''' test.
''' </summary>
Public Class ReceiverScreensTests

    Private Shared Function StartReceiver() As String
        ' A direct click: PerformClick runs the start handler before returning, so the log can be
        ' read as soon as Agent.Run ends.
        RecRun.Main.cmnuRecStart.PerformClick()
        Return ""
    End Function

    Private Shared Function StartEnabled() As String
        ' Given as text because WaitFor compares step results as strings.
        Return RecRun.Main.cmnuRecStart.Enabled.ToString
    End Function

    <Fact>
    Public Sub StartReceiverRunsAlneToThroughItsRuntimeCopy()
        Using r As New RecRun()
            ' A PerformClick on a disabled item runs no handler, so the test waits for the item to
            ' be enabled first.
            Assert.Equal("True", r.App.WaitFor(AddressOf StartEnabled, Function(s) s = "True"))
            r.App.Agent.Run(AddressOf StartReceiver)
            ' Today's program log sits under sys/bin/_LOG, named by yyyyMMdd.
            Dim log As String = File.ReadAllText(r.Path2("sys", "bin", "_LOG", Date.Today.ToString("yyyyMMdd") & ".txt"))
            ' The brackets may hold any digits, since the number differs from run to run.
            Assert.Matches("Avviato \[\d+\] AlneTo", log)
            ' AlneTo.exe ran from the site's sys/bin (it ends at its licence check): its Cfg made the site's archive/rec.
            Dim stopAt As DateTime = DateTime.Now.AddSeconds(30)
            ' Or, not OrElse, so both sides are evaluated on each pass. The loop ends when the
            ' folder appears or after 30 seconds, and the assert below tells which happened.
            Do Until Directory.Exists(r.Path2("archive", "rec")) Or DateTime.Now > stopAt
                Threading.Thread.Sleep(200)
            Loop
            Assert.True(Directory.Exists(r.Path2("archive", "rec")))
        End Using
    End Sub

    Private Shared Function ClickStart() As String
        ' Queued, because the start handler opens a message box here; a direct click would not
        ' return until that box closed.
        RecRun.Main.BeginInvoke(Sub() RecRun.Main.cmnuRecStart.PerformClick())
        Return ""
    End Function

    <Fact>
    Public Sub AMissingAlneToExeGivesTheCodesMessage()
        Using r As New RecRun()
            ' With the exe gone from sys/bin, the start handler reports it missing instead of
            ' starting it.
            File.Delete(r.Path2("sys", "bin", "AlneTo.exe"))
            r.App.WaitFor(AddressOf StartEnabled, Function(s) s = "True")
            r.App.Agent.Run(AddressOf ClickStart)
            Assert.True(r.App.Agent.WaitForm("MessageBoxForm"))
            ' Message is called without ok, so the box is closed rather than confirmed.
            Assert.Contains("AlneTo.exe NOT EXIST", r.App.Agent.Run(Function() RecRun.Message()))
        End Using
    End Sub

    Private Shared Function RecState() As String
        With RecRun.Main
            ' Reports the 2-suffixed item first and then the plain one, for both start and stop,
            ' so one string shows whether the two menus agree.
            Return "start=" & .cmnuRecStart2.Enabled & "/" & .cmnuRecStart.Enabled & " stop=" & .cmnuRecStop2.Enabled & "/" & .cmnuRecStop.Enabled
        End With
    End Function

    <Fact>
    Public Sub TheReceiverItemsFollowTheProcessList()
        Using r As New RecRun()
            ' With no AlneTo process, both start items are on and both stop items off.
            Assert.Equal("start=True/True stop=False/False", r.App.WaitFor(AddressOf RecState, Function(s) s.StartsWith("start=True")))
            Dim p As Process = r.FakeReceiver()
            ' The fake process is the only change, so the flip of all four items has to come from
            ' the program reading the process list.
            Assert.Equal("start=False/False stop=True/True", r.App.WaitFor(AddressOf RecState, Function(s) s.EndsWith("stop=True/True")))
            ' Killing it has to flip the four items back.
            p.Kill()
            Assert.Equal("start=True/True stop=False/False", r.App.WaitFor(AddressOf RecState, Function(s) s.StartsWith("start=True")))
        End Using
    End Sub

    Private Shared Function StopAndReload() As String
        ' Both clicks are direct, so both marker files exist by the time Agent.Run returns.
        RecRun.Main.cmnuRecStop.PerformClick()
        RecRun.Main.cmnuAttUpdate.PerformClick()
        Return ""
    End Function

    Private Shared Function CloseMain() As String
        ' The X-REC list is a window of its own: it keeps the program running once fMain has closed.
        RecRun.Main.mnuXREC.PerformClick()
        ' Close is queued, so the step returns before closing brings up its question about the
        ' running receiver.
        RecRun.Main.BeginInvoke(Sub() RecRun.Main.Close())
        Return ""
    End Function

    <Fact>
    Public Sub StopAndReloadWriteTheirMarkersAndClosingStopsARunningReceiver()
        Using r As New RecRun()
            ' archive/rec must exist for the stop marker to be written;
            ' WithoutArchiveRecStopWritesNoMarkerAndTheProgramGoesOn covers the case where it does
            ' not.
            Directory.CreateDirectory(r.Path2("archive", "rec"))
            r.FakeReceiver()
            r.App.WaitFor(AddressOf RecState, Function(s) s.EndsWith("stop=True/True"))
            r.App.Agent.Run(AddressOf StopAndReload)
            Assert.True(File.Exists(r.Path2("archive", "rec", "receiver.stop")))
            Assert.True(File.Exists(r.Path2("archive", "rec", "attesi.reload")))
            ' Deleted, so the later check passes only if closing writes a new receiver.stop.
            File.Delete(r.Path2("archive", "rec", "receiver.stop"))

            r.App.Agent.Run(AddressOf CloseMain)
            Assert.True(r.App.Agent.WaitForm("MessageBoxForm"))
            ' OK confirms stopping the receiver; the new marker is then awaited for up to 30
            ' seconds.
            r.App.Agent.Run(Function() RecRun.Message(True))
            Assert.True(SpinWait.SpinUntil(Function() File.Exists(r.Path2("archive", "rec", "receiver.stop")), 30000))
        End Using
    End Sub

    Private Shared Function StopOnly() As String
        RecRun.Main.cmnuRecStop.PerformClick()
        Return ""
    End Function

    <Fact>
    Public Sub WithoutArchiveRecStopWritesNoMarkerAndTheProgramGoesOn()
        Using r As New RecRun()
            ' archive/rec is not created here, so the stop handler has no folder for its marker.
            r.FakeReceiver()
            r.App.WaitFor(AddressOf RecState, Function(s) s.EndsWith("stop=True/True"))
            r.App.Agent.Run(AddressOf StopOnly)
            Assert.False(Directory.Exists(r.Path2("archive", "rec")))
            ' No error box, and fMain is still open: the stop goes on quietly when there is
            ' nowhere to write the marker.
            Assert.DoesNotContain("MessageBoxForm", r.App.Agent.Forms())
            Assert.Contains("fMain", r.App.Agent.Forms())
        End Using
    End Sub

    Private Shared Function ToggleAutostart() As String
        RecRun.Main.cmnuRecStartAuto.PerformClick()
        ' Reads the check state of the other autostart item, showing that one click updates both
        ' menus.
        Return RecRun.Main.cmnuRecStartAuto2.Checked.ToString
    End Function

    <Fact>
    Public Sub AutostartWritesCfgRecAndStartsAndStopsTheHandlerService()
        Using r As New RecRun()
            Dim pid As String = ""
            ' The Finally turns autostart off even when an assert fails, so the handler service
            ' does not outlive the test.
            Try
                Assert.Equal("True", r.App.Agent.Run(AddressOf ToggleAutostart))
                Assert.Equal("1", File.ReadAllText(r.Path2("sys", "cfg", "_cfgrec")))
                ' The lock file names the mono-service process running the handler.
                pid = File.ReadAllText(r.Path2("sys", "bin", "DrataRex_ProcessHandler.lock")).Trim()
                ' /proc/<pid>/cmdline is the Linux record of a process's command line; it has to
                ' name the handler exe.
                Assert.Contains("DrataRexProcessHandler.exe", File.ReadAllText("/proc/" & pid & "/cmdline"))
            Finally
                Assert.Equal("False", r.App.Agent.Run(AddressOf ToggleAutostart))
            End Try
            Assert.Equal("0", File.ReadAllText(r.Path2("sys", "cfg", "_cfgrec")))
            Assert.False(File.Exists(r.Path2("sys", "bin", "DrataRex_ProcessHandler.lock")))
            ' The ended service is no longer a process of that exe (at most a zombie without a command line).
            Assert.False(File.Exists("/proc/" & pid & "/cmdline") AndAlso File.ReadAllText("/proc/" & pid & "/cmdline").Contains("DrataRexProcessHandler"))
        End Using
    End Sub

    Private Shared Function LiveRows() As String
        ' An already open live window is reused, so WaitFor can call this step again and again
        ' without opening new windows.
        Dim f As fRec = Application.OpenForms.OfType(Of fRec).FirstOrDefault()
        If f Is Nothing Then
            RecRun.Main.cmnuEol.PerformClick()
            f = Application.OpenForms.OfType(Of fRec).First()
        End If
        ' Each row gives sub-items 4, 5 and 7 as name;category;text, and rows are joined with '|'.
        Return String.Join("|", f.lsw.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(4).Text & ";" & i.SubItems(5).Text & ";" & i.SubItems(7).Text))
    End Function

    Private Shared Function OpenReceiverFromLive() As String
        Dim f As fRec = Application.OpenForms.OfType(Of fRec).First()
        ' Showing the drop-down raises its opening event, where items can be filled in; the list
        ' is read while it is open.
        f.btnRec.ShowDropDown()
        Dim items As String = String.Join("|", f.btnRec.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        f.btnRec.HideDropDown()
        ' Picks receiver 7 by its text prefix "7 ". First throws if no such item is listed.
        Dim it As ToolStripItem = f.btnRec.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text.StartsWith("7 "))
        ' Queued, so the step returns its item list before the editor window opens.
        f.BeginInvoke(Sub() it.PerformClick())
        Return items
    End Function

    Private Shared Function ShownReceiver() As String
        Dim f As fRecEdit = Application.OpenForms.OfType(Of fRecEdit).First()
        ' The protocol is given as cmbProt's index, not its text.
        Dim s As String = f.txtName.Text & " " & f.txtIp.Text & ":" & f.txtPort.Text & " " & f.cmbProt.SelectedIndex
        f.Close()
        Return s
    End Function

    <Fact>
    Public Sub LiveEventsShowTodaysEventsNewestFirstAndOpenTheReceivers()
        Using r As New RecRun()
            Dim db As String = r.DayFile(Date.Today)
            ' Two events of one panel, a minute apart; the newer one has to be listed first.
            r.AddEvent(db, Date.Now.AddMinutes(-2), "123456", "Casa Rossi", 1, "130", "Allarme zona 1")
            r.AddEvent(db, Date.Now.AddMinutes(-1), "123456", "Casa Rossi", 2, "301", "Mancanza rete")
            ' Categories 1 and 2 are shown as Allarme and Tecnico.
            Assert.Equal("Casa Rossi;Tecnico;Mancanza rete|Casa Rossi;Allarme;Allarme zona 1", r.App.Agent.Run(AddressOf LiveRows))
            r.AddEvent(db, Date.Now, "654321", "Ufficio", 3, "401", "Inserimento")
            ' Added while the window is open, so WaitFor checks that the list refreshes by itself.
            ' Category 3 is shown as Accensione.
            Assert.StartsWith("Ufficio;Accensione;Inserimento|", r.App.WaitFor(AddressOf LiveRows, Function(s) s.StartsWith("Ufficio")))

            ' A receiver with tipo 3 is shown by the editor with protocol index 1; ShownReceiver
            ' reads that back.
            r.Site.Sql("archive/obmain.mdb", "INSERT INTO rec (id, txt, tipo, ip, port, autostart, status) VALUES (7, 'Rete', 3, '127.0.0.1', 9050, 1, 0);")
            ' Nuovo comes first, then each receiver as "id name".
            Assert.Equal("Nuovo|7 Rete", r.App.Agent.Run(AddressOf OpenReceiverFromLive))
            Assert.True(r.App.Agent.WaitForm("fRecEdit"))
            Assert.Equal("Rete 127.0.0.1:9050 1", r.App.Agent.Run(AddressOf ShownReceiver))
        End Using
    End Sub

    ''' <summary>
    ''' Four new editors (id -1), each saved in turn: i = 0 is X-REC, and i = 1 to 3 pick protocol
    ''' index i-1. Only i = 2 gets AES, with key K2. Each gets name Ri, address last part i+1 and
    ''' port 9000+i; for example, i = 2 gives R2 on port 9002.
    ''' </summary>
    Private Shared Function SaveEachKind() As String
        ' btn1 is X-REC; btn2 is a network receiver whose protocol list gives TALTAVIO, Contact ID
        ' over TCP and over UDP.
        For i As Integer = 0 To 3
            Dim f As New fRecEdit(-1, _tables)
            f.Show()
            If i = 0 Then
                f.btn1.PerformClick()
            Else
                f.btn2.PerformClick()
                f.cmbProt.SelectedIndex = i - 1
                f.chkAES.Checked = (i = 2)
                f.txtAesKey.Text = If(i = 2, "K2", "")
            End If
            f.txtName.Text = "R" & i
            f.txtIp.Text = "127.0.0." & (i + 1)
            f.txtPort.Text = (9000 + i).ToString
            f.btnSave.PerformClick()
        Next
        Return ""
    End Function

    Private Shared Function EditThird() As String
        ' Id 3 is the third row saved by SaveEachKind, R2, the one with AES.
        Dim f As New fRecEdit(3, _tables)
        f.Show()
        Dim s As String = f.txtName.Text & " " & f.txtIp.Text & ":" & f.txtPort.Text & " " & f.cmbProt.SelectedIndex & " " & f.chkAES.Checked & " " & f.txtAesKey.Text
        ' An address other than this PC's is shown in red.
        f.txtIp.Text = "127.0.0.9"
        s &= " " & f.txtIp.BackColor.Name
        ' This PC's own address turns the box back to White.
        f.txtIp.Text = GetLocalIPAddress()
        s &= " " & f.txtIp.BackColor.Name
        f.txtIp.Text = "127.0.0.3"
        f.txtName.Text = "R2b"
        ' Saving under an existing id has to update row 3, not add a fifth row.
        f.btnSave.PerformClick()
        Return s
    End Function

    <Fact>
    Public Sub ReceiverDefinitionsAreSavedAndReadForEachConnectorType()
        Using r As New RecRun()
            r.App.Agent.Run(AddressOf SaveEachKind)
            ' X-REC (R0) stores tipo 0, with its address in ip2/port2 and ip/port left empty.
            ' Protocol index k stores tipo k+2 with ip/port filled, so index 1 (R2) gives tipo 3.
            ' An empty port is stored as 0, and aesenabled is 1 only for R2.
            Assert.Equal(String.Join(vbLf, "1|R0|0||0|127.0.0.1|9000|0|", "2|R1|2|127.0.0.2|9001||0|0|", "3|R2|3|127.0.0.3|9002||0|1|K2", "4|R3|4|127.0.0.4|9003||0|0|"),
                         r.Site.Sql("archive/obmain.mdb", "SELECT id, txt, tipo, ip, port, ip2, port2, aesenabled, aeskey FROM rec ORDER BY id;"))
            ' Red for the address that is not this PC's, White for this PC's own.
            Assert.Equal("R2 127.0.0.3:9002 1 True K2 Red White", r.App.Agent.Run(AddressOf EditThird))
            ' Still four rows, and row 3 is now named R2b.
            Assert.Equal("4 R2b", r.Site.Sql("archive/obmain.mdb", "SELECT COUNT(*), (SELECT txt FROM rec WHERE id=3) FROM rec;").Replace("|", " "))
        End Using
    End Sub

    Private Shared Function OpenArchives() As String
        ' The three archive windows open one after the other; Shown then reads all three.
        RecRun.Main.cmnuDbEol.PerformClick()
        RecRun.Main.cmnuNotifiche.PerformClick()
        RecRun.Main.cmnuDbAtt.PerformClick()
        Return Shown()
    End Function

    ''' <summary>Each archive's rows without their leading date columns, empty values left out.</summary>
    Private Shared Function Shown() As String
        ' skip drops the leading date columns: 3 for events, 1 for notifications and 2 for
        ' expected events. Empty cells are dropped too, so an unset column leaves no empty item
        ' between the ';' separators.
        Dim rows = Function(l As ListView, skip As Integer) "[" & String.Join("|", l.Items.Cast(Of ListViewItem).Select(
            Function(i) String.Join(";", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(skip).Select(Function(x) x.Text).Where(Function(x) x <> "")))) & "]"
        Return rows(Application.OpenForms.OfType(Of fRecDB).First().lsw, 3) & rows(Application.OpenForms.OfType(Of fRecDB_Notifiche).First().lsw, 1) &
            rows(Application.OpenForms.OfType(Of fRecDB_Attesi).First().lsw, 2)
    End Function

    Private Shared Function FilterYesterday() As String
        Dim d As Date = Date.Today.AddDays(-1)
        ' CheckFilter takes a date, a kind number and a text; kind 0 with an empty text shows the
        ' whole day.
        Application.OpenForms.OfType(Of fRecDB).First().CheckFilter(d, 0, "")
        Application.OpenForms.OfType(Of fRecDB_Notifiche).First().CheckFilter(d, 0, "")
        Application.OpenForms.OfType(Of fRecDB_Attesi).First().CheckFilter(d, 0, "")
        Dim s As String = Shown()
        ' Kind: category Allarme, notification status Errore, expected-event status INFASCIA.
        Application.OpenForms.OfType(Of fRecDB).First().CheckFilter(d, 1, "finestra")
        Application.OpenForms.OfType(Of fRecDB_Notifiche).First().CheckFilter(d, 3, "")
        Application.OpenForms.OfType(Of fRecDB_Attesi).First().CheckFilter(d, 4, "")
        ' '#' separates the unfiltered lists from the filtered ones.
        Return s & "#" & Shown()
    End Function

    <Fact>
    Public Sub ArchivesShowTheChosenDaysRowsWithTheirFilter()
        Using r As New RecRun()
            ' No archive/rec yet, then a day with no file: empty lists.
            Assert.Equal("[][][]", r.App.Agent.Run(AddressOf OpenArchives))
            Dim d As Date = Date.Today.AddDays(-1)
            ' Yesterday's day file, so the filters have to move off today to find it.
            Dim db As String = r.DayFile(d)
            r.AddEvent(db, d.AddHours(9), "123456", "Casa", 1, "130", "Allarme porta")
            r.AddEvent(db, d.AddHours(10), "123456", "Casa", 1, "131", "Allarme finestra")
            r.AddEvent(db, d.AddHours(11), "123456", "Casa", 2, "301", "Rete finestra")
            ' Notifications and expected events as DailyEventTables and the notification sender leave them.
            r.Site.Sql(db, String.Format(CultureInfo.InvariantCulture, "INSERT INTO [00n] (dest, destname, dt, eol, txt, address, type, mark, status) VALUES (5, '{0}', '{1:s}', 1, '{2}', '{3}', 2, 1, 1), (5, '{0}', '{1:s}', 1, '{4}', '{5}', 1, 1, 3);",
                                         DB_Crypto("Mario"), d.AddHours(9), DB_Crypto("Casa" & vbLf & "Allarme porta"), DB_Crypto("m@example.com"), DB_Crypto("Casa > Allarme porta"), DB_Crypto("mariopw")))
            ' In att, status 1 is shown as WAITING and status 4 as INFASCIA, and the eol codes are
            ' stored wrapped in '|'. In [00n], type 2 with status 1 is shown as Email/OK, and type
            ' 1 with status 3 as Cloud/Errore.
            r.Site.Sql(db, String.Format(CultureInfo.InvariantCulture, "INSERT INTO att (txt, eol, eoldetail, keywords, pnlname, pnlcode, pnlgsm, dt1, dt2, mark, status, condition) VALUES ('{0}', '|301|', 0, '', '{1}', '123456', '', '{2:s}', '{3:s}', 0, 1, 2), ('{4}', '|602|', 0, '', '{1}', '123456', '', '{5:s}', '{6:s}', 1, 4, 2);",
                                         DB_Crypto("Inserimento serale"), DB_Crypto("Casa"), d.AddHours(18), d.AddHours(20), DB_Crypto("Test periodico"), d.AddHours(8), d.AddHours(10)))
            ' Events come newest first. In the notification and expected-event lists, the row
            ' inserted last is listed first.
            Assert.Equal("[123456;Casa;Tecnico;301;Rete finestra|123456;Casa;Allarme;131;Allarme finestra|123456;Casa;Allarme;130;Allarme porta]" &
                         "[Cloud;Mario;mariopw;Casa > Allarme porta;Errore;0|Email;Mario;m@example.com;Casa" & vbLf & "Allarme porta;OK;0]" &
                         "[123456;Casa;|602|;Test periodico;INFASCIA|123456;Casa;|301|;Inserimento serale;WAITING]#" &
                         "[123456;Casa;Allarme;131;Allarme finestra][Cloud;Mario;mariopw;Casa > Allarme porta;Errore;0][123456;Casa;|602|;Test periodico;INFASCIA]",
                         r.App.Agent.Run(AddressOf FilterYesterday))
        End Using
    End Sub

    Private Shared Function FindXrec() As String
        ' An open X-REC list is reused, so a second search runs in the same window.
        Dim f As fWhoIsOnNet = Application.OpenForms.OfType(Of fWhoIsOnNet).FirstOrDefault()
        If f Is Nothing Then
            RecRun.Main.mnuXREC.PerformClick()
            f = Application.OpenForms.OfType(Of fWhoIsOnNet).First()
        End If
        f.txtNet.Text = "127.0.0"
        ' The port comes through the environment because a step takes no arguments.
        f.txtPort.Text = Environment.GetEnvironmentVariable("DRX_XREC_PORT")
        f.btnFind.PerformClick()
        Return ""
    End Function

    Private Shared Function Found() As String
        Dim f As fWhoIsOnNet = Application.OpenForms.OfType(Of fWhoIsOnNet).First()
        ' The Find button stays disabled while a search runs; an empty result tells WaitFor to
        ' keep polling.
        If Not f.btnFind.Enabled Then Return ""
        Return f.lblRes.Text & " " & String.Join("|", f.lsw.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(1).Text))
    End Function

    <Fact>
    Public Sub TheXrecListFindsTheXrecOnItsPortAndNoOtherService()
        ' The simulated panel greets on its port as an X-REC. The plain listener on port 0 gets a
        ' free port from the OS and accepts connections without greeting.
        Dim panel As New SimulatedPanel(14, "000000987654")
        Dim other As New TcpListener(IPAddress.Loopback, 0)
        panel.Start()
        other.Start()
        Try
            Using r As New RecRun()
                Environment.SetEnvironmentVariable("DRX_XREC_PORT", panel.Port.ToString)
                r.App.Agent.Run(AddressOf FindXrec)
                Assert.Equal("1 127.0.0.1:" & panel.Port, r.App.WaitFor(AddressOf Found, Function(s) s <> ""))
                ' A port that takes connections but does not greet as an X-REC.
                Environment.SetEnvironmentVariable("DRX_XREC_PORT", CType(other.LocalEndpoint, IPEndPoint).Port.ToString)
                r.App.Agent.Run(AddressOf FindXrec)
                ' "0 ": the label is 0 and the list is empty, so only the separating space is
                ' left.
                Assert.Equal("0 ", r.App.WaitFor(AddressOf Found, Function(s) s <> ""))
            End Using
        Finally
            ' Both listeners are stopped even when an assert or RecRun fails.
            panel.Stop()
            other.Stop()
        End Try
    End Sub

    Private Shared Function OpenAudio() As String
        ' Queued, so the step returns while the settings window is open; WaitForm then finds it.
        RecRun.Main.BeginInvoke(Sub() RecRun.Main.mnuCfgRec.PerformClick())
        Return ""
    End Function

    Private Shared Function SaveAudio() As String
        With Application.OpenForms.OfType(Of fCfgRec).First()
            ' Reports the values before changing them; on a fresh site both boxes are unchecked
            ' and both names empty, hence "False  False ".
            Dim s As String = .chk1.Checked & " " & .txt1.Text & " " & .chk2.Checked & " " & .txt2.Text
            .chk1.Checked = True
            .txt1.Text = "chord.wav"
            .chk2.Checked = False
            .txt2.Text = ""
            ' OK saves and closes the window, which the test waits to see leave the form list.
            .btnOK.PerformClick()
            Return s
        End With
    End Function

    Private Shared Function PreviewAndClose() As String
        Dim f As fCfgRec = Application.OpenForms.OfType(Of fCfgRec).First()
        Dim s As String = f.chk1.Checked & " " & f.txt1.Text & " " & f.chk2.Checked & " " & f.txt2.Text
        ' As a click on the first RIPRODUCI link: its handler plays sys/cfg/<txt1> through My.Computer.Audio.
        f.GetType().GetMethod("lblPlay1_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.lblPlay1, New LinkLabelLinkClickedEventArgs(f.lblPlay1.Links(0))})
        f.Close()
        Return s
    End Function

    <Fact>
    Public Sub AudioSettingsAreKeptInTheFormatDravoTecReads()
        Using r As New RecRun()
            ' A tenth of a second of silence: 8 kHz, 8 bit, mono.
            Using w As New BinaryWriter(File.Create(r.Path2("sys", "cfg", "chord.wav")))
                ' The RIFF size is the 36 header bytes after that field plus the 800 data bytes;
                ' 800 one-byte samples at 8000 per second make the tenth of a second.
                w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + 800) : w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt ")) : w.Write(16)
                w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
                w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(800) : w.Write(Enumerable.Repeat(CByte(128), 800).ToArray())
            End Using
            r.App.Agent.Run(AddressOf OpenAudio)
            Assert.True(r.App.Agent.WaitForm("fCfgRec"))
            Assert.Equal("False  False ", r.App.Agent.Run(AddressOf SaveAudio))
            Assert.True(SpinWait.SpinUntil(Function() Not r.App.Agent.Forms().Contains("fCfgRec"), 30000))
            ' DravoTec.CfgAudio reads the settings from the site's sys folder, so this checks the
            ' file as the other reader sees it.
            Dim a As New DravoTec.CfgAudio(r.Path2("sys"))
            a.ReadFile()
            Assert.Equal("True chord.wav False ", a.AlarmEnabled & " " & a.Alarm & " " & a.TechnicalEnabled & " " & a.Technical)

            r.App.Agent.Run(AddressOf OpenAudio)
            Assert.True(r.App.Agent.WaitForm("fCfgRec"))
            ' The reopened window has to show the saved values before the preview plays.
            Assert.Equal("True chord.wav False ", r.App.Agent.Run(AddressOf PreviewAndClose))
        End Using
    End Sub

End Class
