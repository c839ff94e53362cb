Imports System.Threading
Imports DrataRex.My
Imports Stubs

''' <summary>
''' Steps that run in the program's domain, on its window thread (no fields: the type loads there
''' without the panel's assembly). Their arguments come through environment variables.
''' </summary>
Friend Module PrgSteps

    Function OpenPrg() As String
        ' The texts of the language file, as a first start loads them.
        LanguageImport(myCfg, cnMain, True, False)
        OpenFile(myCpy, Path.Combine(myCfg.DirDataPanel, "12", "test.prg"), MyProject.Forms.fMain)
        Return ""
    End Function

    ''' <summary>The programming window.</summary>
    Function Prg() As fPrg
        Return Application.OpenForms.OfType(Of fPrg).First()
    End Function

    ''' <summary>A control of fPrg by name (for those the form keeps in private fields).</summary>
    Function Find(Of T As Control)(name As String) As T
        Return CType(Prg.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Connects as fPnl's GoNET does, with the panel's address.</summary>
    Function Connect() As String
        Prg.StartComm(Environment.GetEnvironmentVariable("DRX_PANEL"))
        Return ""
    End Function

    Function LogPane() As String
        Return Prg.RTB.Text
    End Function

    ''' <summary>Clicks the item of fPrg named in DRX_ITEM once it is enabled, as a user would.</summary>
    Function ClickItem() As String
        Dim f As fPrg = Prg()
        Dim it As ToolStripItem = CType(f.GetType().GetProperty(Environment.GetEnvironmentVariable("DRX_ITEM"), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripItem)
        If Not it.Enabled Then Return "disabled"
        f.BeginInvoke(Sub() it.PerformClick())
        Return "clicked"
    End Function

    Function AnswerMessage() As String
        Dim m As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType().Name = "MessageBoxForm")
        m.Controls.OfType(Of Button).First(Function(b) b.Text = Environment.GetEnvironmentVariable("DRX_BUTTON")).PerformClick()
        Return ""
    End Function

    Function Zone1() As String
        Return Find(Of TreeView)("trw2").Nodes(0).Text & "|" & FirstCell()
    End Function

    Function FirstCell() As String
        Return Find(Of DataGridView)("grd").Rows(0).Cells(1).Value.ToString.Trim
    End Function

    Function ToolState() As String
        With Prg()
            Return "start=" & .btnStart.Enabled & " stop=" & .btnStop.Enabled & " rec=" & .btnDownload.Enabled
        End With
    End Function

    Function SelectCommunication() As String
        Dim t As TreeView = Find(Of TreeView)("trw1")
        t.SelectedNode = t.Nodes(0).Nodes(3)
        Return t.SelectedNode.Text
    End Function
    Function GridRows() As String
        Return Find(Of DataGridView)("grd").Rows.Count.ToString
    End Function

    Function SelectZone1() As String
        Dim t As TreeView = Find(Of TreeView)("trw2")
        t.SelectedNode = t.Nodes(0)
        Return t.SelectedNode.Text
    End Function

    ''' <summary>The events fMem lists, one line each: date, time and text.</summary>
    Function MemList() As String
        Dim f As fMem = Application.OpenForms.OfType(Of fMem).First()
        Return String.Join(vbLf, f.lsw.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text & " " & i.SubItems(2).Text & " " & i.SubItems(5).Text))
    End Function

    ''' <summary>Picks the firmware file DRX_FILE and the first device in fFW2, then presses OK.</summary>
    Function SendFirmware() As String
        Dim f As fFW2 = Application.OpenForms.OfType(Of fFW2).First()
        f.txtFile.Text = Environment.GetEnvironmentVariable("DRX_FILE")
        f.cmb.SelectedIndex = 0
        f.BeginInvoke(Sub() f.btnOK.PerformClick())
        Return ""
    End Function
    ''' <summary>Sends fPrgCmd's first test (zone alarm) on zone 3.</summary>
    Function SendTestCommand() As String
        Dim f As fPrgCmd = Application.OpenForms.OfType(Of fPrgCmd).First()
        f.cmb.SelectedIndex = 0
        f.nud.Value = 3
        f.btnSend.PerformClick()
        Return f.lblRes.Text
    End Function
    ''' <summary>A private member of fPrg, by name.</summary>
    Function Member(Of T)(name As String) As T
        Dim f As fPrg = Prg()
        Const flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim p As Reflection.PropertyInfo = f.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(f), T)
        Return CType(f.GetType().GetField(name, flags).GetValue(f), T)
    End Function

    ''' <summary>Shows the zones in the first object list of the live panel (btnObj1's family item).</summary>
    Function ShowZones() As String
        Member(Of ToolStripDropDownButton)("btnObj1").DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Name.EndsWith("|ZO")).PerformClick()
        Return Find(Of ListView)("lsw1").Items.Count.ToString
    End Function

    Function Zone2State() As String
        Return Find(Of ListView)("lsw1").Items("ZO2").SubItems(1).Text
    End Function

    ''' <summary>Selects zone 2 alone and gives it the object command named in DRX_ITEM, once that is enabled.</summary>
    Function ZoneCommand() As String
        For Each it As ListViewItem In Find(Of ListView)("lsw1").Items
            it.Selected = it.Name = "ZO2"
        Next
        Dim c As ToolStripMenuItem = Member(Of ToolStripMenuItem())("aCMD").First(Function(i) i IsNot Nothing AndAlso i.Text = Environment.GetEnvironmentVariable("DRX_ITEM"))
        If Not c.Enabled Then Return "disabled"
        c.PerformClick()
        Return "clicked"
    End Function

    ''' <summary>Selects the zone DRX_ITEM (1-based) in trw2.</summary>
    Function SelectZone() As String
        Dim t As TreeView = Find(Of TreeView)("trw2")
        t.SelectedNode = t.Nodes(CInt(Environment.GetEnvironmentVariable("DRX_ITEM")) - 1)
        Return t.SelectedNode.Text
    End Function

    ''' <summary>Each grid row as caption=value.</summary>
    Function GridValues() As String
        Return String.Join("|", Find(Of DataGridView)("grd").Rows.Cast(Of DataGridViewRow).Select(Function(g) g.Cells(0).Value & "=" & g.Cells(1).Value))
    End Function

    ''' <summary>Double-clicks the value of the grid row captioned DRX_ITEM, as a user edits it.</summary>
    Function EditCell() As String
        Dim g As DataGridView = Find(Of DataGridView)("grd")
        Dim row As Integer = g.Rows.Cast(Of DataGridViewRow).First(Function(x) CStr(x.Cells(0).Value) = Environment.GetEnvironmentVariable("DRX_ITEM")).Index
        GetType(fPrg).GetMethod("grd_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Prg(), {g, New DataGridViewCellEventArgs(1, row)})
        Return ""
    End Function

    ''' <summary>Picks the value DRX_ITEM from the list EditData shows.</summary>
    Function PickValue() As String
        Member(Of ContextMenuStrip)("cmnuEditValue").Items.Cast(Of ToolStripItem).First(Function(i) CStr(i.Tag) = Environment.GetEnvironmentVariable("DRX_ITEM")).PerformClick()
        Return ""
    End Function

    ''' <summary>Presses OK in fPrgTxt (its file is testi.txt beside the program).</summary>
    Function TxtOK() As String
        Dim f As fPrgTxt = Application.OpenForms.OfType(Of fPrgTxt).First()
        f.BeginInvoke(Sub() f.btnOK.PerformClick())
        Return f.txtFile.Text
    End Function

    ''' <summary>Zone 1's name in the program buffer.</summary>
    Function Zone1Name() As String
        Return Text.Encoding.ASCII.GetString(Member(Of cComm2)("myComm").Prg.Skip(64).Take(8).ToArray()).Trim()
    End Function

    ''' <summary>The reading fPrgValAna shows for zone 2.</summary>
    Function Zone2Analog() As String
        Return Application.OpenForms.OfType(Of fPrgValAna).First().Controls.Find("lv2", True)(0).Text
    End Function

    ''' <summary>Shows the voice menu (trw1's third entry) in trw2 and selects its first entry.</summary>
    Function SelectVoiceMenu() As String
        Dim t As TreeView = Find(Of TreeView)("trw1")
        t.SelectedNode = t.Nodes(0).Nodes(2)
        Dim m As TreeView = Find(Of TreeView)("trw2")
        If m.Nodes.Count = 0 Then Return ""
        m.SelectedNode = m.Nodes(0)
        Return m.SelectedNode.Text
    End Function

    ''' <summary>Checks the zones in trw1, the part of the program to print.</summary>
    Function CheckZones() As String
        Dim t As TreeView = Find(Of TreeView)("trw1")
        t.Nodes(0).Nodes(0).Checked = True
        Return t.Nodes(0).Nodes(0).Text
    End Function

    ''' <summary>
    ''' Picks the item DRX_ITEM of fPrg's menus as a user does from the open menu (Mono reports the
    ''' items of the MDI child's merged menu as disabled while the menu is closed).
    ''' </summary>
    Function PickMenuItem() As String
        Member(Of ToolStripItem)(Environment.GetEnvironmentVariable("DRX_ITEM")).PerformClick()
        Return ""
    End Function

    ''' <summary>Whether fPrg shows the field devices, the setting saved for the next time, and the devices' names.</summary>
    Function FieldDevices() As String
        Dim c As New mCfg.tCfgPrg
        Get_CfgPrg(myCfg.DirSys, c)
        If Find(Of SplitContainer)("spRadio").Panel2Collapsed Then Return "hidden " & c.cdir_fd
        Return "shown " & c.cdir_fd & ": " & String.Join(", ", Find(Of FlowLayoutPanel)("flp").Controls.Cast(Of Control).Select(Function(p) p.Controls.OfType(Of Label).First().Text))
    End Function

    ''' <summary>Selects the entry of trw2 whose index is DRX_ITEM.</summary>
    Function SelectMenuEntry() As String
        Dim m As TreeView = Find(Of TreeView)("trw2")
        m.SelectedNode = m.Nodes.Find(Environment.GetEnvironmentVariable("DRX_ITEM"), True)(0)
        Return m.SelectedNode.Text
    End Function

    ''' <summary>The entries of trw2, each as its path.</summary>
    Function MenuEntries() As String
        Dim l As New List(Of String)
        Dim walk As Action(Of TreeNodeCollection) = Nothing
        walk = Sub(nodes)
                   For Each n As TreeNode In nodes
                       l.Add(n.FullPath)
                       walk(n.Nodes)
                   Next
               End Sub
        walk(Find(Of TreeView)("trw2").Nodes)
        Return String.Join("|", l)
    End Function

    Function ZoneNames() As String
        Return String.Join(",", Find(Of ListView)("lsw1").Items.Cast(Of ListViewItem).Where(Function(i) i.Name.StartsWith("ZO")).Select(Function(i) i.Name))
    End Function

End Module

''' <summary>
''' A logged-in DrataRex with the texts of its language file, the programming window open on
''' archive/pnl/12/test.prg (a copy of the shipped sys/24.prg), and a simulated panel of model 24 on
''' 127.0.0.1 whose memory holds the same program with zone 1 named "Porta".
''' </summary>
Friend Class PrgRun
    Implements IDisposable

    Public ReadOnly Site As New Site()
    Public ReadOnly Panel As SimulatedPanel
    Public ReadOnly App As AppRun
    Public ReadOnly PrgFile As String

    Public Sub New(Optional model As Integer = 24, Optional code As String = "123456123456", Optional prepare As Action(Of Site) = Nothing)
        Site.Sql("sys/obsys.mdb", "UPDATE opt SET upg=1; INSERT INTO pnl_cmdfw (pnl, txt, cmd) VALUES (24, 'Centrale', 1000);" &
            " INSERT INTO obj_map (id, obj, obj_ord) VALUES (1, 'ZO', 1); INSERT INTO pnl_map (pnl, obj, map, sb, mb, nb, offset, offset2) VALUES (24, 'ZO', 1, 4, -1, 1, 0, 1);" &
            " INSERT INTO obj_sts (id, obj, txt, img, lvl) VALUES (1, 'ZO', 'Esclusa', 2, 2), (2, 'ZO', 'Inclusa', 2, 0); INSERT INTO pnl_sts (pnl, obj, sts, map) VALUES (24, 'ZO', 1, '(1)'), (24, 'ZO', 2, '(0)');")
        If prepare IsNot Nothing Then prepare(Site)
        Dim dir As String = Path.Combine(Site.Base, "archive", "pnl", "12")
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(Site.Base, "sys", "obsys.mdb"), Path.Combine(Site.Base, "archive", "obmain.mdb"))
        PrgFile = Path.Combine(dir, "test.prg")
        File.Copy(Path.Combine(Site.Base, "sys", "24.prg"), PrgFile)
        Panel = New SimulatedPanel(model, code, 1024) With {.BlockSize = 128, .IdleMs = 100, .Prg = File.ReadAllBytes(PrgFile)}
        Text.Encoding.ASCII.GetBytes("Porta   ").CopyTo(Panel.Prg, 64)
        Panel.Start()
        Environment.SetEnvironmentVariable("DRX_PANEL", "127.0.0.1:" & Panel.Port.ToString)
        App = New AppRun(Site.Bin)
        Assert.True(App.Agent.WaitForm("fLic2"), "fLic2")
        RunUntil(AddressOf CloseLicence, Function() Not App.Agent.Forms().Contains("fLic2"))
        RunUntil(AddressOf Login, Function() App.Agent.WaitForm("fMain", 3))
        RunUntil(AddressOf OpenPrg, Function() App.Agent.WaitForm("fPrg", 3))
    End Sub

    ''' <summary>Runs step until done holds: a window may not take a click before it is ready.</summary>
    Private Sub RunUntil(stepToRun As Func(Of String), done As Func(Of Boolean))
        For i As Integer = 1 To 20
            App.Agent.Run(stepToRun)
            Thread.Sleep(300)
            If done() Then Exit Sub
        Next
        Assert.True(done(), stepToRun.Method.Name)
    End Sub

    ''' <summary>Waits up to 20 s for a condition on this side (the panel's memory).</summary>
    Public Shared Sub Until(check As Func(Of Boolean))
        For i As Integer = 1 To 100
            If check() Then Exit Sub
            Thread.Sleep(200)
        Next
    End Sub

    ''' <summary>Waits until the log pane holds text count times.</summary>
    Public Function WaitLog(text As String, Optional count As Integer = 1) As String
        Dim r As String = App.WaitFor(AddressOf LogPane, Function(s) s.Split({text}, StringSplitOptions.None).Length > count)
        Assert.True(r.Split({text}, StringSplitOptions.None).Length > count, r)
        Return r
    End Function

    ''' <summary>Clicks the named tool item or menu item of fPrg (later, so that a message box it opens can be answered).</summary>
    Public Sub Click(item As String)
        Environment.SetEnvironmentVariable("DRX_ITEM", item)
        Assert.Equal("clicked", App.WaitFor(AddressOf ClickItem, Function(s) s = "clicked"))
    End Sub

    ''' <summary>Waits for a message box and presses its button with the given text.</summary>
    Public Sub Answer(button As String)
        Assert.True(App.Agent.WaitForm("MessageBoxForm"), "MessageBoxForm")
        Environment.SetEnvironmentVariable("DRX_BUTTON", button)
        App.Agent.Run(AddressOf AnswerMessage)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The panel hangs up first, so the program's link has ended when it is closed, and the
        ' program is saved, so that closing asks nothing.
        Panel.Stop()
        Click("btnSave")
        App.Dispose()
    End Sub
End Class

''' <summary>
''' A relay between the program and the simulated panel that spoils or holds back what it carries,
''' chunk by chunk (each side writes one frame at a time).
''' </summary>
Friend Class LinkFault
    Implements IDisposable

    Private ReadOnly listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
    ''' <summary>The bytes to pass on for the n-th chunk (from 0) from the panel; Nothing holds it back.</summary>
    Public ToPc As Func(Of Integer, Byte(), Byte()) = Function(n, b) b
    ''' <summary>The same for the chunks from the program.</summary>
    Public ToPanel As Func(Of Integer, Byte(), Byte()) = Function(n, b) b

    ''' <summary>Stands between the panel on panelPort and the program, which is pointed at the relay.</summary>
    Public Sub New(panelPort As Integer)
        listener.Start()
        Dim t As New Thread(Sub()
                                Try
                                    Using pc As Net.Sockets.TcpClient = listener.AcceptTcpClient(), panel As New Net.Sockets.TcpClient("127.0.0.1", panelPort)
                                        Dim back As New Thread(Sub() Pump(panel, pc, Function(n, b) ToPc(n, b))) With {.IsBackground = True}
                                        back.Start()
                                        Pump(pc, panel, Function(n, b) ToPanel(n, b))
                                        back.Join(5000)
                                    End Using
                                Catch ex As Exception
                                End Try
                            End Sub) With {.IsBackground = True}
        t.Start()
        Environment.SetEnvironmentVariable("DRX_PANEL", "127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port.ToString)
    End Sub

    ''' <summary>Carries one direction until either side hangs up, then closes both.</summary>
    Private Shared Sub Pump(source As Net.Sockets.TcpClient, target As Net.Sockets.TcpClient, change As Func(Of Integer, Byte(), Byte()))
        Dim buf(4095) As Byte
        Dim n As Integer = 0
        Try
            Do
                Dim k As Integer = source.GetStream().Read(buf, 0, buf.Length)
                If k <= 0 Then Exit Do
                Dim b As Byte() = change(n, buf.Take(k).ToArray())
                n += 1
                If b IsNot Nothing Then target.GetStream().Write(b, 0, b.Length)
            Loop
        Catch ex As Exception
        End Try
        source.Close()
        target.Close()
    End Sub

    ''' <summary>A copy of a frame with the byte at index changed.</summary>
    Public Shared Function Spoil(b As Byte(), index As Integer) As Byte()
        Dim c As Byte() = CType(b.Clone(), Byte())
        c(index) = c(index) Xor CByte(1)
        Return c
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub
End Class

Public Class PanelTests

    <Fact>
    Public Sub ConnectsLogsInAndDisconnects()
        Using r As New PrgRun()
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            Assert.Equal("start=False stop=True rec=True", r.App.WaitFor(AddressOf ToolState, Function(s) s.EndsWith("rec=True")))
            Assert.True(r.Panel.LoggedIn)
            r.Click("btnStop")
            Assert.Equal("start=True stop=False rec=False", r.App.WaitFor(AddressOf ToolState, Function(s) s.StartsWith("start=True")))
            Assert.False(r.Panel.Connected)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectsOverTheSerialPort()
        ' Over the serial port the program sends the installer code alone, and its frames go
        ' without the cipher.
        Using r As New PrgRun(code:="123456")
            ' _cfgcomm names COM7: a pseudo-terminal in the working folder that socat joins to the
            ' panel once the program opens it.
            r.Panel.Plain = True
            File.WriteAllText(Path.Combine(r.Site.Base, "sys", "cfg", "_cfgcomm"), DravoTec.Functions.DB_Crypto("7|1|1"))
            Dim port As String = Path.Combine(Environment.CurrentDirectory, "COM7")
            Using socat As Process = Process.Start("socat", "pty,link=" & port & ",raw,echo=0,wait-slave tcp:127.0.0.1:" & r.Panel.Port.ToString)
                Try
                    PrgRun.Until(Function() File.Exists(port))
                    r.Click("btnStart")
                    r.WaitLog("Codice riconosciuto")
                    Assert.True(r.Panel.LoggedIn)
                    r.Click("btnStop")
                    Assert.Equal("start=True stop=False rec=False", r.App.WaitFor(AddressOf ToolState, Function(s) s.StartsWith("start=True")))
                Finally
                    If Not socat.HasExited Then socat.Kill()
                End Try
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ReadsAndWritesTheProgrammingWithAndWithoutCodesAndStops()
        Using r As New PrgRun()
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            r.Click("btnDownload")
            r.WaitLog("Trasferimento programmazione completato")
            Assert.Equal("1 Porta|Porta", r.App.Agent.Run(AddressOf Zone1))

            ' Without codes the panel's code (byte 16) stays as it is; with codes it is written too.
            r.Panel.Prg(16) = 0
            Text.Encoding.ASCII.GetBytes("Altro").CopyTo(r.Panel.Prg, 64)
            r.Click("btnUpload")
            r.Answer("OK")
            r.WaitLog("Trasferimento programmazione completato", 2)
            Dim prg As Byte() = File.ReadAllBytes(r.PrgFile)
            Assert.Equal("Porta", Text.Encoding.ASCII.GetString(r.Panel.Prg, 64, 5))
            Assert.Equal(0, r.Panel.Prg(16))
            r.Click("mnuSend")
            r.Answer("OK")
            r.WaitLog("Trasferimento programmazione completato", 3)
            Assert.Equal(prg, r.Panel.Prg)

            r.Panel.ReplyDelayMs = 300
            r.Click("btnDownload")
            r.Click("btnDownloadStop")
            r.WaitLog("Ricezione interrotta")
            r.Click("mnuSend")
            r.Answer("OK")
            r.Click("btnUploadStop")
            r.WaitLog("Invio programmazione interrotto")
        End Using
    End Sub

    <Fact>
    Public Sub ReadsAndSendsOneParameterBlock()
        Using r As New PrgRun()
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Ricevuto blocco di programmazione")
            ' The grid cell (zone 1's name) from the panel.
            r.Click("cmnuGrdRec")
            r.WaitLog("Ricevuto blocco di programmazione", 2)
            Assert.Equal("1 Porta|Porta", r.App.Agent.Run(AddressOf Zone1))
            ' The trw2 node (zone 1) to the panel: its type comes back to 2.
            r.Panel.Prg(256) = 3
            r.Click("cmnuTrw2Send")
            PrgRun.Until(Function() r.Panel.Prg(256) = 2)
            Assert.Equal(2, r.Panel.Prg(256))
            ' The trw1 node (communication) from the panel: its code.
            r.Panel.Prg(18) = &H87
            Assert.Equal("Comunicazione", r.App.Agent.Run(AddressOf SelectCommunication))
            Assert.Equal("123456", r.App.Agent.Run(AddressOf FirstCell))
            r.Click("cmnuTrw1Rec")
            Assert.Equal("123478", r.App.WaitFor(AddressOf FirstCell, Function(s) s = "123478"))
        End Using
    End Sub

    <Fact>
    Public Sub ResetsAnEntryShowsAdvancedParametersAndSaves()
        Using r As New PrgRun()
            ' Zone 1's type (copia) goes back to the default 2 of sys/24.prg; its name is no copia field.
            r.Panel.Prg(256) = 3
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            r.Click("btnDownload")
            r.WaitLog("Trasferimento programmazione completato")
            Assert.Equal("1 Porta", r.App.Agent.Run(AddressOf SelectZone1))
            r.Click("cmnuTrw2Reset")
            Assert.Equal("7", r.App.Agent.Run(AddressOf GridRows))
            r.Click("btnAdvPlus")
            Assert.Equal("8", r.App.WaitFor(AddressOf GridRows, Function(s) s = "8"))
            r.Click("mnuAdvMinus")
            Assert.Equal("7", r.App.WaitFor(AddressOf GridRows, Function(s) s = "7"))
            r.Click("btnSave")
            PrgRun.Until(Function() Text.Encoding.ASCII.GetString(File.ReadAllBytes(r.PrgFile), 64, 5) = "Porta")
            Assert.Equal(2, File.ReadAllBytes(r.PrgFile)(256))
            Assert.Equal("Porta", Text.Encoding.ASCII.GetString(File.ReadAllBytes(r.PrgFile), 64, 5))
        End Using
    End Sub

    <Fact>
    Public Sub ReadsTheEventMemoryIntoAMemFileThatFMemLists()
        Using r As New PrgRun()
            r.Panel.Memory.Add(SimulatedPanel.DirRecord(New DateTime(2026, 3, 4, 5, 6, 7), 1, 1))
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            r.Click("btnMem")
            r.WaitLog("Download memoria eventi completato")
            Assert.True(r.App.Agent.WaitForm("fMem"), "fMem")
            Dim mem As String = Directory.GetFiles(Path.GetDirectoryName(r.PrgFile), "*.mem").Single()
            Dim b As Byte() = File.ReadAllBytes(mem)
            Assert.Equal(24, b(0))
            Assert.Equal(SimulatedPanel.DirRecord(New DateTime(2026, 3, 4, 5, 6, 7), 1, 1), b.Skip(6).Take(8).ToArray())
            Assert.Contains("05:06:07", r.App.Agent.Run(AddressOf MemList))
        End Using
    End Sub

    <Fact>
    Public Sub SendsTheFirmwareAndStopsIt()
        Using r As New PrgRun()
            Dim bin As String = Path.Combine(r.Site.Base, "fw.bin")
            Dim fw As Byte() = Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 251)).ToArray()
            File.WriteAllBytes(bin, fw)
            Environment.SetEnvironmentVariable("DRX_FILE", bin)
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            ' Stopped while the panel is slow to answer, then sent whole.
            r.Panel.ReplyDelayMs = 300
            r.Click("mnuUpdateFW")
            Assert.True(r.App.Agent.WaitForm("fFW2"), "fFW2")
            r.App.Agent.Run(AddressOf SendFirmware)
            r.Click("mnuStopUpdateFW")
            ' cComm2 ends a stopped transfer as a finished one (log 79).
            r.WaitLog("Invio FW completato")
            Assert.True(r.Panel.FwImage.Count < fw.Length)
            r.Panel.ReplyDelayMs = 0
            r.Click("mnuUpdateFW")
            Assert.True(r.App.Agent.WaitForm("fFW2"), "fFW2")
            r.App.Agent.Run(AddressOf SendFirmware)
            r.WaitLog("Invio FW completato", 2)
            Assert.Equal(fw, r.Panel.FwImage.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SendsATestCommandFromFPrgCmd()
        Using r As New PrgRun()
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            r.Click("btnTest")
            Assert.True(r.App.Agent.WaitForm("fPrgCmd"), "fPrgCmd")
            Assert.Equal("ZO_Test_Alarm", r.App.Agent.Run(AddressOf SendTestCommand))
            ' 'b' and the zone bitmap: zone 3 is bit 2.
            PrgRun.Until(Function() r.Panel.Received.ToArray().Any(Function(d) d.Length = 2 AndAlso d(0) = 98 AndAlso d(1) = 4))
            Assert.Contains(r.Panel.Received.ToArray(), Function(d) d.Length = 2 AndAlso d(0) = 98 AndAlso d(1) = 4)
        End Using
    End Sub

    <Fact>
    Public Sub ShowsTheLiveZoneStatusBypassesAZoneAndShowsAllZones()
        Using r As New PrgRun()
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            r.Click("mnuViewCdir")
            r.App.Agent.Run(AddressOf ShowZones)
            ' Only the programmed zones (the even ones of sys/24.prg) until all are asked for.
            Assert.Equal("ZO2,ZO4,ZO6,ZO8", r.App.Agent.Run(AddressOf ZoneNames))
            Assert.Equal("Inclusa", r.App.WaitFor(AddressOf Zone2State, Function(s) s = "Inclusa"))
            ' Zone 2 bypassed from the list's command: the panel's status frame shows it.
            Environment.SetEnvironmentVariable("DRX_ITEM", "Escludi")
            Assert.Equal("clicked", r.App.WaitFor(AddressOf ZoneCommand, Function(s) s = "clicked"))
            Assert.Equal("Esclusa", r.App.WaitFor(AddressOf Zone2State, Function(s) s = "Esclusa"))
            Assert.Equal(2, r.Panel.Status(4))
            r.Click("mnuViewOnlyProgrammedItems")
            Assert.Equal("ZO1,ZO2,ZO3,ZO4,ZO5,ZO6,ZO7,ZO8", r.App.WaitFor(AddressOf ZoneNames, Function(s) s.StartsWith("ZO1")))
        End Using
    End Sub

    <Fact>
    Public Sub ShowsTheAnalogValueOfAZone()
        Using r As New PrgRun()
            r.Panel.Analog(2) = 200
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            r.Click("mnuViewCdir")
            r.App.Agent.Run(AddressOf ShowZones)
            Assert.Equal("Inclusa", r.App.WaitFor(AddressOf Zone2State, Function(s) s = "Inclusa"))
            Environment.SetEnvironmentVariable("DRX_ITEM", "Valore analogico")
            Assert.Equal("clicked", r.App.WaitFor(AddressOf ZoneCommand, Function(s) s = "clicked"))
            Assert.True(r.App.Agent.WaitForm("fPrgValAna"), "fPrgValAna")
            ' Model 24's scale: 200 of 255 is 2.59 V.
            Assert.Equal(CSng(2.59).ToString & " Volt", r.App.Agent.Run(AddressOf Zone2Analog))
        End Using
    End Sub

    <Fact>
    Public Sub EditsAValueWithItsRuleAndCopiesAnEntry()
        Using r As New PrgRun()
            Environment.SetEnvironmentVariable("DRX_ITEM", "1")
            r.App.Agent.Run(AddressOf SelectZone)
            Environment.SetEnvironmentVariable("DRX_ITEM", "Esclusa")
            r.App.Agent.Run(AddressOf EditCell)
            Assert.Contains("Esclusa=" & ChrW(164), r.App.WaitFor(AddressOf GridValues, Function(s) s.Contains("Esclusa=" & ChrW(164))))
            ' structR of 24.mdb: a type of 0 clears Esclusa.
            Environment.SetEnvironmentVariable("DRX_ITEM", "Tipo")
            r.App.Agent.Run(AddressOf EditCell)
            Environment.SetEnvironmentVariable("DRX_ITEM", "0")
            r.App.Agent.Run(AddressOf PickValue)
            Dim zone1 As String = r.App.WaitFor(AddressOf GridValues, Function(s) s.Contains("Esclusa=-"))
            Assert.Contains("Esclusa=-", zone1)
            ' The fields after the name (no copia field).
            zone1 = zone1.Substring(zone1.IndexOf("|Tipo="))
            r.Click("cmnuTrw2Copy")
            Environment.SetEnvironmentVariable("DRX_ITEM", "3")
            r.App.Agent.Run(AddressOf SelectZone)
            Assert.DoesNotContain(zone1, r.App.Agent.Run(AddressOf GridValues))
            r.Click("cmnuTrw2Paste")
            Assert.EndsWith(zone1, r.App.WaitFor(AddressOf GridValues, Function(s) s.EndsWith(zone1)))
        End Using
    End Sub

    <Fact>
    Public Sub ExportsAndImportsTheTexts()
        Using r As New PrgRun()
            r.Click("mnuTxtExport")
            Assert.True(r.App.Agent.WaitForm("fPrgTxt"), "fPrgTxt")
            Dim txt As String = r.App.Agent.Run(AddressOf TxtOK)
            ' The file is there before the program has written it out.
            Dim zone1 As String = "ZO" & vbTab & "1" & vbTab & r.App.Agent.Run(AddressOf Zone1Name)
            PrgRun.Until(Function() File.Exists(txt) AndAlso File.ReadAllLines(txt).Contains(zone1))
            Dim lines As String() = File.ReadAllLines(txt)
            Assert.Contains(zone1, lines)
            File.WriteAllLines(txt, lines.Select(Function(l) If(l.StartsWith("ZO" & vbTab & "1" & vbTab), "ZO" & vbTab & "1" & vbTab & "Atrio", l)))
            r.Click("mnuTxtImport")
            Assert.True(r.App.Agent.WaitForm("fPrgTxt"), "fPrgTxt")
            r.App.Agent.Run(AddressOf TxtOK)
            Assert.Equal("Atrio", r.App.WaitFor(AddressOf Zone1Name, Function(s) s = "Atrio"))
        End Using
    End Sub

    <Fact>
    Public Sub AddsAndDeletesEntriesOfTheVoiceMenu()
        Using r As New PrgRun()
            r.App.WaitFor(AddressOf SelectVoiceMenu, Function(s) s <> "")
            Dim before As String = r.App.Agent.Run(AddressOf MenuEntries)
            ' A new entry takes the first free slot under the selected entry and is selected in turn.
            r.Click("cmnuTrw2New")
            Assert.Contains("|01 Principale » 09 Voce 9|", "|" & r.App.WaitFor(AddressOf MenuEntries, Function(s) s <> before))
            r.Click("cmnuTrw2New")
            Assert.Contains("|01 Principale » 09 Voce 9 » 10 Voce 10|", "|" & r.App.WaitFor(AddressOf MenuEntries, Function(s) s.Contains("10 Voce 10")))
            r.Click("btnSave")
            PrgRun.Until(Function() Not File.ReadAllBytes(r.PrgFile).SequenceEqual(File.ReadAllBytes(Path.Combine(r.Site.Base, "sys", "24.prg"))))
            Assert.NotEqual(File.ReadAllBytes(Path.Combine(r.Site.Base, "sys", "24.prg")), File.ReadAllBytes(r.PrgFile))
            ' Deleting an entry takes its sub-entries along; a fixed top-level entry stays.
            Environment.SetEnvironmentVariable("DRX_ITEM", "9")
            r.App.Agent.Run(AddressOf SelectMenuEntry)
            r.Click("cmnuTrw2Del")
            Assert.Equal(before, r.App.WaitFor(AddressOf MenuEntries, Function(s) s = before))
            Environment.SetEnvironmentVariable("DRX_ITEM", "1")
            r.App.Agent.Run(AddressOf SelectMenuEntry)
            r.Click("cmnuTrw2Del")
            Assert.Equal(before, r.App.Agent.Run(AddressOf MenuEntries))
        End Using
    End Sub

    <Fact>
    Public Sub SavesTheCheckedPartsOfTheProgramAsAPdf()
        Using r As New PrgRun()
            r.App.Agent.Run(AddressOf CheckZones)
            r.Click("mnuPrint")
            Dim pdf As String = Path.ChangeExtension(r.PrgFile, ".pdf")
            PrgRun.Until(Function() File.Exists(pdf) AndAlso New FileInfo(pdf).Length > 0)
            Dim text As String = Site.Output("pdftotext", """" & pdf & """ -")
            ' Each zone of the program with its parameters, as the grid shows them.
            Assert.Contains("Programmazione » Zone » 1 Ingresso", text)
            Assert.Contains("Programmazione » Zone » 8 ", text)
            Assert.Contains("Ritardata", text)
            Assert.DoesNotContain("MessageBoxForm", r.App.Agent.Forms())
        End Using
    End Sub

    <Fact>
    Public Sub MakesTheMyWebProfileOfTheProgram()
        Using r As New PrgRun()
            r.Click("mnuMyWeb")
            Assert.True(r.App.Agent.WaitForm("fMyWeb"))
            Assert.True(File.Exists(Path.ChangeExtension(r.PrgFile, ".mw")))
        End Using
    End Sub

    <Fact>
    Public Sub ShowsAndClosesTheFieldDevices()
        ' A model with two radio receivers (family SR), named where the zones are.
        Using r As New PrgRun(prepare:=Sub(s)
                                           s.Sql("sys/obsys.mdb", "INSERT INTO pnl_obj (pnl, obj, maxi, sb, nb, mb, tbl, offset, ob) VALUES (24, 'SR01', 2, 64, 16, 0, 0, 16, 1);")
                                           s.Sql("sys/24.mdb", "INSERT INTO struct (id, idp, ord, txt, idh, view2, maxi, tbl, sb, nb, offset, tblcalc2) VALUES (99, -1, 3, '[cdir SR txt]', '[cdir SR txt]', 9, 2, 0, 64, 16, 16, 0);")
                                       End Sub)
            For Each item As String In {"mnuViewCdir", "mnuViewFD"}
                Environment.SetEnvironmentVariable("DRX_ITEM", item)
                Assert.Equal("", r.App.Agent.Run(AddressOf PickMenuItem))
            Next
            Assert.Equal("shown 1: 01 - Ingresso, 02 - Cucina", r.App.WaitFor(AddressOf FieldDevices, Function(s) s.StartsWith("shown")))
            r.Click("btnCloseFD")
            Assert.Equal("hidden 0", r.App.WaitFor(AddressOf FieldDevices, Function(s) s.StartsWith("hidden")))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAWrongCode()
        Using r As New PrgRun(code:="654321654321")
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice non riconosciuto")
            Assert.False(r.Panel.LoggedIn)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAPanelOfAnotherModel()
        Using r As New PrgRun(model:=26)
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Modello centrale non corretto")
            Assert.Equal("start=True stop=False rec=False", r.App.WaitFor(AddressOf ToolState, Function(s) s.StartsWith("start=True")))
            Assert.Equal(&H4E, r.Panel.Received.Single()(0))
        End Using
    End Sub

    <Fact>
    Public Sub IgnoresAFrameThatFailsItsCrcAndTimesOut()
        Using r As New PrgRun(), fault As New LinkFault(r.Panel.Port)
            ' The greeting arrives with its model byte changed and its CRC no longer matching; the
            ' panel repeats nothing within the program's first 5 s.
            fault.ToPc = Function(n, b) If(n = 0, LinkFault.Spoil(b, 7), b)
            r.App.Agent.Run(AddressOf Connect)
            Dim log As String = r.WaitLog("Timeout")
            Assert.DoesNotContain("Modello", log)
            Assert.Empty(r.Panel.Received)
            Assert.Equal("start=True stop=False rec=False", r.App.WaitFor(AddressOf ToolState, Function(s) s.StartsWith("start=True")))
        End Using
    End Sub

    <Fact>
    Public Sub HangsUpAfterFiveNaks()
        Using r As New PrgRun(), fault As New LinkFault(r.Panel.Port)
            ' Once logged in, every frame of the program reaches the panel with a spoiled CRC.
            fault.ToPanel = Function(n, b) If(n < 2, b, LinkFault.Spoil(b, b.Length - 1))
            r.App.Agent.Run(AddressOf Connect)
            r.WaitLog("Codice riconosciuto")
            r.WaitLog("NACK OVERFLOW")
            Assert.Equal("start=True stop=False rec=False", r.App.WaitFor(AddressOf ToolState, Function(s) s.StartsWith("start=True")))
        End Using
    End Sub

    <Fact>
    Public Sub RegistersThePanelWithTheCloud()
        Dim cloud As New CloudService()
        cloud.Start()
        Try
            Using r As New PrgRun()
                File.WriteAllText(Path.Combine(r.Site.Base, "sys", "cfg", "_cfgcloud"), DravoTec.Functions.DB_Crypto("|||PC|0A0B0C0D0E0F|0|" & cloud.Url & "|"))
                r.Click("mnuCloudReg")
                r.Answer("OK")
            End Using
            ' The program's address of the panel, 127.0.0.1:5000 (sys/24.prg), and its second port.
            Assert.StartsWith("a1=0A0B0C0D0E0F&a2=AX&a3=0&a4=0&a5=", cloud.Registrations.Single())
            Assert.StartsWith("127.0.0.1:5000,", Text.Encoding.ASCII.GetString(Convert.FromBase64String(Uri.UnescapeDataString(cloud.Registrations.Single().Split({"a5="}, StringSplitOptions.None)(1)))))
        Finally
            cloud.Stop()
        End Try
    End Sub

End Class
