' Drives the MyWeb editor of a running DrataRex through xUnit facts. MwRun lays out a site with a
' copied panel program, starts the program through AppRun, logs in and opens a new MyWeb project.
' Each fact then passes shared step functions to Agent.Run, which runs them in the program's
' domain on its window thread, and checks the results in the project's database
' (archive/pnl/12/test.mw) or in archive/obmain.mdb through Sql. Agent.Run takes only
' parameterless functions, so steps get their arguments from process-wide environment variables
' (DRX_ITEM, DRX_NODE, DRX_TFTP). Tftpd puts a local TFTP server in place of the panel for the
' upload and download facts.
Imports System.Diagnostics
Imports System.Threading
Imports DrataRex.My

''' <summary>
''' A DrataRex started for the first time and logged in, with archive/pnl/12/test.prg (a copy of the
''' shipped sys/24.prg), its MyWeb project test.mw made by NewMW and opened as a .mw file is.
''' </summary>
Friend Class MwRun
    Implements IDisposable

    Public ReadOnly Site As New Site()
    Public ReadOnly App As AppRun
    Public ReadOnly Mw As String

    Public Sub New()
        ' OpenProject builds this same folder from myCfg.DirDataPanel and "12", so the copy must
        ' be in place before the program starts. File.Copy does not overwrite and throws if
        ' test.prg already exists.
        Dim dir As String = Path.Combine(Site.Base, "archive", "pnl", "12")
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(Site.Base, "sys", "24.prg"), Path.Combine(dir, "test.prg"))
        Mw = Path.Combine(dir, "test.mw")
        App = New AppRun(Site.Bin)
        ' FirstStart chooses the language, closes the licence dialog and logs in with
        ' FirstStartSteps.Login, then waits for fMain.
        App.FirstStart(AddressOf Login)
        ' The path that NewMW gives inside the program must equal the one built here from
        ' Site.Base, or the Sql calls would read another file.
        Assert.Equal(Mw, App.Agent.Run(AddressOf OpenProject))
        Assert.True(App.Agent.WaitForm("fMyWeb"))
        ' The project counts as loaded once trw1 has a selected node. WaitFor tries up to 100
        ' times, 200 ms apart, and its result is not asserted.
        App.WaitFor(AddressOf Opened, Function(s) s = "True")
    End Sub

    ''' <summary>
    ''' Runs in the program's domain. NewMW makes the .mw from the .prg, and OpenFile opens it with
    ''' fMain as a .mw file is opened, which brings up fMyWeb.
    ''' </summary>
    Private Shared Function OpenProject() As String
        Dim prg As String = Path.Combine(myCfg.DirDataPanel, "12", "test.prg")
        Dim mw As String = NewMW(prg, Nothing, myCfg.DirSys, cnMain)
        OpenFile(myCpy, mw, MyProject.Forms.fMain, "", prg)
        Return mw
    End Function

    ''' <summary>
    ''' Gives "True" or "False" as text, because Agent.Run carries only strings back across the
    ''' domains.
    ''' </summary>
    Private Shared Function Opened() As String
        Return (W.trw1.SelectedNode IsNot Nothing).ToString
    End Function

    ''' <summary>The MyWeb window (in the program's domain).</summary>
    Public Shared Function W() As fMyWeb
        ' First throws when no fMyWeb is open, so every step that calls W needs the window up.
        Return Application.OpenForms.OfType(Of fMyWeb).First()
    End Function

    Public Shared Function Dialog(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).First()
    End Function

    ''' <summary>Raises a control's event as the control itself does (its protected On... method).</summary>
    Public Shared Sub Raise(c As Object, eventName As String, e As EventArgs)
        ' The handler is looked up among non-public instance methods, base types included, so
        ' "KeyDown" reaches Control's protected OnKeyDown(e). The name must match such a method on
        ' the control's type.
        c.GetType().GetMethod("On" & eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Ends the rename in place the control has begun: the text typed, then Enter.</summary>
    Public Shared Sub Rename(c As Control, text As String)
        ' A ListView's edit box is not among its own children: it sits under the inner control
        ' held in the private field item_control, so the search moves there.
        If TypeOf c Is ListView Then c = CType(GetType(ListView).GetField("item_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), Control)
        ' The visible TextBox is the one the rename opened. First throws if the rename has not
        ' begun.
        Dim t As TextBox = c.Controls.OfType(Of TextBox).First(Function(x) x.Visible)
        t.Text = text
        ' Return through OnKeyDown commits the edit as a user's Enter would.
        Raise(t, "KeyDown", New KeyEventArgs(Keys.Return))
    End Sub

    ''' <summary>Texts of a list's items, each with its subitems, one item a line.</summary>
    Public Shared Function Items(lw As ListView) As String
        ' SubItems(0) is the item's own text, so the item "Giorno" gives a line such as
        ' "Giorno|Giorno|» Giorno|…". An empty list gives "".
        Return String.Join(vbLf, lw.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
    End Function

    Public Function Sql(query As String) As String
        ' The path is relative to the site, the same file as Mw.
        Return Site.Sql("archive/pnl/12/test.mw", query)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the program is ended and its domain unloaded. The Site's files are left in place.
        App.Dispose()
    End Sub
End Class

''' <summary>
''' The panel's TFTP server: Debian's tftpd-hpa on 127.0.0.1 and a free port, serving its own folder,
''' where a request is granted only when the file name starts with the panel's code (as the code
''' prefixes every name the program asks for) and then goes to prj/.
''' </summary>
Friend Class Tftpd
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly Address As String
    Private ReadOnly server As Process

    Public Sub New(dir As String, code As String)
        ' Uploads land in Root/prj, where the facts look for them.
        Root = Path.Combine(dir, "tftp")
        Directory.CreateDirectory(Path.Combine(Root, "prj"))
        ' Example with code 123456123456: a request for "123456123456prj/test.mw" matches the
        ' first rule and becomes "prj/test.mw", and that rule ends the matching. Any other name
        ' falls to "a .*" and is refused, as in the fact with code 999999999999, which expects
        ' "Access denied".
        File.WriteAllText(Path.Combine(dir, "tftp.rules"), "re ^" & code & "prj/ prj/" & vbLf & "a .*" & vbLf)
        ' Binding to port 0 lets the system choose a free UDP port on the loopback. The socket is
        ' closed so that the server can bind the same port.
        Dim u As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 0))
        Address = "127.0.0.1:" & CType(u.Client.LocalEndPoint, Net.IPEndPoint).Port.ToString
        u.Close()
        ' -L keeps the server in the foreground as this process's child, so Kill in Dispose ends
        ' it. -s serves paths under Root, -c lets an upload create a file, -m applies the rules,
        ' and -u runs it as the current user.
        server = Process.Start("/usr/sbin/in.tftpd", "-L -s -c -u " & Environment.UserName & " -m " & Path.Combine(dir, "tftp.rules") & " -a " & Address & " " & Root)
        ' Gives the server time to bind before the program is pointed at it.
        Thread.Sleep(500)
        ' The Send and Receive steps read this in the program's domain, since the environment
        ' belongs to the whole process.
        Environment.SetEnvironmentVariable("DRX_TFTP", Address)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

Public Class MyWebTests

    ''' <summary>Clicks the tool or menu item of fMyWeb named in DRX_ITEM later, so that the window it opens can be answered.</summary>
    Private Shared Function ClickLater() As String
        Dim F As fMyWeb = MwRun.W()
        ' The item is looked up among fMyWeb's non-public instance properties by the name in
        ' DRX_ITEM. A wrong name leaves GetProperty with Nothing.
        Dim it As ToolStripItem = CType(F.GetType().GetProperty(Environment.GetEnvironmentVariable("DRX_ITEM"), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F), ToolStripItem)
        ' BeginInvoke lets the step return first, so a modal window the click opens does not hold
        ' Agent.Run's wait.
        F.BeginInvoke(Sub() it.PerformClick())
        Return ""
    End Function

    Private Shared Sub Open(r As MwRun, item As String, form As String)
        Environment.SetEnvironmentVariable("DRX_ITEM", item)
        r.App.Agent.Run(AddressOf ClickLater)
        ' WaitForm matches a visible form's type name, for up to 60 s.
        Assert.True(r.App.Agent.WaitForm(form))
    End Sub

    Private Shared Function Lists() As String
        Dim F As fMyWeb = MwRun.W()
        Dim s As String = String.Join(",", F.trw1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) & vbLf & MwRun.Items(F.lsw2) & vbLf & "--" & vbLf & MwRun.Items(F.lsw3) & vbLf & "--" & vbLf
        ' Switching to view 2 fills trw2 with the object families and their styles.
        F.mnuView2.PerformClick()
        s &= String.Join(",", F.trw2.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name & "(" & String.Join(",", n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text)) & ")")) & vbLf
        ' Selecting GR's first style fills lsw4 with its states, the last lines of the result.
        F.trw2.SelectedNode = F.trw2.Nodes("GR").Nodes(0)
        Return s & MwRun.Items(F.lsw4)
    End Function

    <Fact>
    Public Sub OpensTheProjectWithItsPagesElementsCommandsStylesAndStates()
        Using r As New MwRun()
            Dim s() As String = r.App.Agent.Run(AddressOf Lists).Split(CChar(vbLf))
            Assert.Equal("HOME,Giorno,INFO,Notte,Perimetro,Box", s(0))
            Assert.StartsWith("Giorno|Giorno|" & ChrW(187) & " Giorno|", s(1))
            Assert.Equal("Box", s(4).Split("|"c)(0))
            Assert.Equal({"INSERISCI", "INSERISCI INTERNO", "INSERISCI PARZIALE", "DISINSERISCI"}, s.Skip(6).Take(4).Select(Function(x) x.Split("|"c)(0)))
            Assert.Equal("GR(Gruppo),ZO(Zona),GS(GS),PB(PB),PP(PP),TL(TL),FREE(Testo)", s(11))
            Assert.Equal({"Disinserito|||Default", "Inserito|||Default"}, s.Skip(12))
        End Using
    End Sub

    Private Shared Function NewPageAsHomeAndElementCopies() As String
        Dim F As fMyWeb = MwRun.W()
        ' New page, renamed in place and made the home page.
        F.btnNew1.PerformClick()
        MwRun.Rename(F.trw1, "Allarmi")
        F.btnHome.PerformClick()
        ' The page keyed "1" is the one whose elements have idp=1 in struct.
        F.trw1.SelectedNode = F.trw1.Nodes("1")
        ' Focus on lsw2 makes the context menu act on elements. New, copy of it, copy moved first,
        ' then a new command under the selected copy.
        MwRun.Raise(F.lsw2, "GotFocus", EventArgs.Empty)
        F.cmnuNew.PerformClick()
        F.cmnuCopy.PerformClick()
        F.cmnuFirst.PerformClick()
        F.btnNew3.PerformClick()
        ' Read before the move: the copy's id and the id of its command.
        Dim s As String = F.lsw2.SelectedItems(0).Name & "," & F.lsw3.Items(0).Name
        ' The copy goes one place down, below Giorno, as the fact's SQL expects.
        F.cmnuDOWN.PerformClick()
        Return s
    End Function

    Private Shared Function DeleteElement() As String
        Dim F As fMyWeb = MwRun.W()
        ' A left press on lsw2 at (5, 5) gives the context menu the list to act on. cmnuDel then
        ' deletes the element, and the fact checks that the copy is gone.
        MwRun.Raise(F.lsw2, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        F.cmnuDel.PerformClick()
        Return MwRun.Items(F.lsw2)
    End Function

    <Fact>
    Public Sub PagesElementsAndCommandsAreMadeCopiedMovedRenamedAndDeleted()
        Using r As New MwRun()
            Dim ids() As String = r.App.Agent.Run(AddressOf NewPageAsHomeAndElementCopies).Split(","c)
            ' The pages at the top (idp=0) with a nonzero ho, in ho order.
            Assert.Equal("Allarmi|1" & vbLf & "INFO|2", r.Sql("SELECT txt, ho FROM struct WHERE idp=0 AND ho<>0 ORDER BY ho;"))
            ' The copy went first, then one place down; its new command is under it.
            Assert.Equal("Giorno" & vbLf & ids(0), r.Sql("SELECT CASE WHEN txt LIKE 'Item%' THEN id ELSE txt END FROM struct WHERE idp=1 ORDER BY ord LIMIT 2;"))
            ' The new command hangs under the copy.
            Assert.Equal(ids(0), r.Sql("SELECT idp FROM struct WHERE id=" & ids(1) & ";"))
            Assert.DoesNotContain(ids(0), r.App.Agent.Run(AddressOf DeleteElement))
            ' Deleting the element took its command along.
            Assert.Equal("", r.Sql("SELECT id FROM struct WHERE id IN (" & ids(0) & "," & ids(1) & ");"))
            ' 4 shipped elements, plus the new one and its copy, minus the deleted copy, gives 5.
            Assert.Equal("5", r.Sql("SELECT count(*) FROM struct WHERE idp=1;"))
        End Using
    End Sub

    Private Shared Function ResetByEditButton() As String
        Dim F As fMyWeb = MwRun.W()
        ' The drop-down is opened and closed before its item is clicked, as a user reaches the
        ' item through the open menu.
        F.btnEdit2.ShowDropDown()
        F.btnEdit2.HideDropDown()
        F.cmnu2Reset.PerformClick()
        Return ""
    End Function

    Private Shared Function Choose() As String
        Dim d As fMyWebEdit = MwRun.Dialog(Of fMyWebEdit)()
        ' The node key comes from DRX_NODE, for example "ZO" for zones or "FREE" for text.
        d.trw.SelectedNode = d.trw.Nodes(Environment.GetEnvironmentVariable("DRX_NODE"))
        ' The last item of the list is chosen. With the zones it is zone 8, hence objix 8 below. A
        ' list without items leaves the choice to the node.
        If d.lsw.Items.Count > 0 Then d.lsw.Items(d.lsw.Items.Count - 1).Selected = True
        ' Only a click action stores the URL, as the url column shows later.
        d.txtURL.Text = "http://127.0.0.1/x"
        d.btnOK.PerformClick()
        Return ""
    End Function

    Private Shared Function FirstElement() As String
        Dim F As fMyWeb = MwRun.W()
        Return MwRun.Items(F.lsw2).Split(CChar(vbLf))(0)
    End Function

    Private Shared Function ResetByContextMenu() As String
        Dim F As fMyWeb = MwRun.W()
        MwRun.Raise(F.lsw2, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        F.cmnuReset.PerformClick()
        Return ""
    End Function

    ' Gives the first element once the dialog is gone and the reloaded list starts with expected.
    Private Shared Function Edit(r As MwRun, item As String, node As String, Optional expected As String = "") As String
        Open(r, item, "fMyWebEdit")
        Environment.SetEnvironmentVariable("DRX_NODE", node)
        r.App.Agent.Run(AddressOf Choose)
        ' With the default "" StartsWith always holds, so only the dialog's closing is awaited.
        Return r.App.WaitFor(AddressOf FirstElement, Function(s) Not r.App.Agent.Forms().Contains("fMyWebEdit") AndAlso s.StartsWith(expected))
    End Function

    <Fact>
    Public Sub AnElementGetsAStyleAnObjectAndAClickActionAndLosesThem()
        Using r As New MwRun()
            ' The first element of page 1: object, index, style, command, its index and URL.
            Dim q As String = "SELECT obj, objix, sty, cmd, cmdix, url FROM struct WHERE idp=1 ORDER BY ord LIMIT 1;"
            ' The style of the zone family, which the element gets with its zone object.
            Dim sty As String = r.Site.Sql("archive/obmain.mdb", "SELECT id FROM obj_sty WHERE obj='ZO';")
            r.App.Agent.Run(AddressOf ResetByEditButton)
            ' Reset clears every field: an empty object and URL, zeros elsewhere.
            Assert.Equal("|0|0|0|0|", r.Sql(q))
            Edit(r, "cmnu2Sty", "FREE")
            ' The FREE node gives the style of obj='', the text style.
            Assert.Equal("|0|" & r.Site.Sql("archive/obmain.mdb", "SELECT id FROM obj_sty WHERE obj='';") & "|0|0|", r.Sql(q))
            Assert.StartsWith("Giorno|Finestre|", Edit(r, "cmnu2Obj", "ZO", "Giorno|Finestre|"))
            Assert.Equal("ZO|8|" & sty & "|0|0|", r.Sql(q))
            ' Node -2 is stored as cmd -2 with the URL typed in Choose, and the list shows it
            ' after ».
            Assert.StartsWith("Giorno|Finestre|" & ChrW(187) & " http://127.0.0.1/x|", Edit(r, "cmnu2Click", "-2", "Giorno|Finestre|" & ChrW(187)))
            Assert.Equal("ZO|8|" & sty & "|-2|0|http://127.0.0.1/x", r.Sql(q))
            r.App.Agent.Run(AddressOf ResetByContextMenu)
            Assert.Equal("|0|0|0|0|", r.Sql(q))
        End Using
    End Sub

    Private Shared Function NewStyleAndState() As String
        Dim F As fMyWeb = MwRun.W()
        F.mnuView2.PerformClick()
        F.trw2.SelectedNode = F.trw2.Nodes("GR")
        ' A new style for GR, renamed in place, then a new state under it that gets priority, is
        ' hidden and has its image changed.
        F.btnNewS1.PerformClick()
        MwRun.Rename(F.trw2, "Mio stile")
        F.btnNewS2.PerformClick()
        MwRun.Rename(F.lsw4, "Aperta")
        F.btnPriority1S2.PerformClick()
        F.btnHdnS2.PerformClick()
        ' The image button opens fImgList, which the fact waits for before PickImage2.
        F.btnImgS2.PerformClick()
        Return F.trw2.SelectedNode.Name
    End Function

    Private Shared Function PickImage2() As String
        Dim F As fMyWeb = MwRun.W()
        Dim d As fImgList = MwRun.Dialog(Of fImgList)()
        ' The focused item is the one DoubleClick takes, here image "2".
        d.lsw.Items.Cast(Of ListViewItem).First(Function(i) i.Name = "2").Focused = True
        MwRun.Raise(d.lsw, "DoubleClick", EventArgs.Empty)
        Return MwRun.Items(F.lsw4)
    End Function

    Private Shared Function DeleteStateAndStyle() As String
        Dim F As fMyWeb = MwRun.W()
        ' The state goes first, so lsw4 is read empty ("") before the style is deleted.
        F.btnDelS2.PerformClick()
        Dim s As String = MwRun.Items(F.lsw4)
        F.btnDelS1.PerformClick()
        Return s
    End Function

    <Fact>
    Public Sub AStyleAndItsStateAreMadeRenamedGivenPriorityHiddenAndImageAndDeleted()
        Using r As New MwRun()
            Dim id As String = r.App.Agent.Run(AddressOf NewStyleAndState)
            ' A newly made style has a negative id.
            Assert.True(CInt(id) < 0)
            Assert.Equal("GR|Mio stile|0|AX", r.Site.Sql("archive/obmain.mdb", "SELECT obj, txt, def, cpy FROM obj_sty WHERE id=" & id & ";"))
            ' Priority gave lvl 1 and hidden gave hdn 1. img2 stays 0 until an image is picked.
            Assert.Equal("Aperta|1|1|0", r.Site.Sql("archive/obmain.mdb", "SELECT txt, lvl, hdn, img2 FROM obj_sty_sts WHERE sty=" & id & ";"))
            Assert.True(r.App.Agent.WaitForm("fImgList"))
            Assert.StartsWith("Aperta|", r.App.Agent.Run(AddressOf PickImage2))
            Assert.Equal("2", r.Site.Sql("archive/obmain.mdb", "SELECT img2 FROM obj_sty_sts WHERE sty=" & id & ";"))
            Assert.Equal("", r.App.Agent.Run(AddressOf DeleteStateAndStyle))
            Assert.Equal("0|0", r.Site.Sql("archive/obmain.mdb", "SELECT (SELECT count(*) FROM obj_sty WHERE id=" & id & "), (SELECT count(*) FROM obj_sty_sts WHERE sty=" & id & ");"))
        End Using
    End Sub

    Private Shared Function Refresh() As String
        Dim F As fMyWeb = MwRun.W()
        F.btnRefresh.PerformClick()
        Return ""
    End Function

    <Fact>
    Public Sub ThePreviewWritesTheSelectedPageFromTheTemplate()
        Using r As New MwRun()
            Dim page As String = Path.Combine(r.Site.Base, "sys", "mw", "test.htm")
            ' The file is deleted first, so reading it proves that the refresh wrote it.
            ' File.Delete does not throw when the file is absent.
            File.Delete(page)
            r.App.Agent.Run(AddressOf Refresh)
            ' Read as soon as the step returns, so the page must be written within the click.
            Dim html As String = File.ReadAllText(page)
            Assert.Contains("<span id=path_txt>HOME</span>", html)
            Assert.Contains(">Giorno</p>", html)
            Assert.Contains(">INSERISCI PARZIALE</span>", html)
            Assert.Contains("function show_popup(", html)
        End Using
    End Sub

    Private Shared Function Send() As String
        Dim d As fMyWebTFTP = MwRun.Dialog(Of fMyWebTFTP)()
        d.txtIP.Text = Environment.GetEnvironmentVariable("DRX_TFTP")
        d.btnOK.PerformClick()
        ' A good transfer gives "test.mw|OK OK": the list's line, then the dialog's Tag.
        Dim s As String = MwRun.Items(d.lsw) & " " & d.Tag
        d.Close()
        Return s
    End Function

    Private Shared Function Receive() As String
        Dim d As fMyWebTFTP2 = MwRun.Dialog(Of fMyWebTFTP2)()
        d.cmbAddress.Text = Environment.GetEnvironmentVariable("DRX_TFTP")
        d.btnOK.PerformClick()
        ' An empty result label means the download went through.
        Return d.lblRes.Text
    End Function

    Private Shared Function FirstPage() As String
        Dim F As fMyWeb = MwRun.W()
        Return F.trw1.Nodes(0).Text
    End Function

    <Fact>
    Public Sub TheProjectGoesToThePanelAndComesBack()
        ' The code matches the rule's prefix. The server is killed before the program ends, the
        ' reverse order of the Using.
        Using r As New MwRun(), tftp As New Tftpd(r.Site.Base, "123456123456")
            Open(r, "btnUpload", "fMyWebTFTP")
            Assert.Equal("test.mw|OK OK", r.App.Agent.Run(AddressOf Send))
            Dim sent As String = Path.Combine(tftp.Root, "prj", "test.mw")
            ' Row count, id sum and texts of struct must match between the sent file and the open
            ' project.
            Assert.Equal(r.Sql("SELECT count(*), sum(id), group_concat(txt) FROM struct;"), r.Site.Sql(sent, "SELECT count(*), sum(id), group_concat(txt) FROM struct;"))
            ' Page 1 renamed in the panel's copy, so the download must bring "CASA" back.
            r.Site.Sql(sent, "UPDATE struct SET txt='CASA' WHERE id=1;")
            Open(r, "btnDownload", "fMyWebTFTP2")
            Assert.Equal("", r.App.Agent.Run(AddressOf Receive))
            ' trw1 is reloaded after the download, so its first node is polled.
            Assert.Equal("CASA", r.App.WaitFor(AddressOf FirstPage, Function(s) s = "CASA"))
            Assert.Equal("CASA", r.Sql("SELECT txt FROM struct WHERE id=1;"))
        End Using
    End Sub

    <Fact>
    Public Sub APanelWithAnotherCodeRefusesTheUpload()
        Using r As New MwRun(), tftp As New Tftpd(r.Site.Base, "999999999999")
            Open(r, "btnUpload", "fMyWebTFTP")
            Dim s As String = r.App.Agent.Run(AddressOf Send)
            Assert.Contains("Access denied", s)
            ' A good transfer ends in "OK". A refused one must not, and nothing may be written in
            ' prj.
            Assert.False(s.EndsWith("OK"))
            Assert.Empty(Directory.GetFiles(Path.Combine(tftp.Root, "prj")))
        End Using
    End Sub

    Private Shared Function InfoAsHome() As String
        Dim F As fMyWeb = MwRun.W()
        F.trw1.SelectedNode = F.trw1.Nodes("2")
        F.btnHome.PerformClick()
        Return ""
    End Function

    Private Shared Function CloseMessage() As String
        ' The message box is found by its type name, the same name Open waits for.
        Dim m As Form = Application.OpenForms.Cast(Of Form).First(Function(x) x.GetType().Name = "MessageBoxForm")
        m.Close()
        Return ""
    End Function

    <Fact>
    Public Sub UploadNeedsAHomeAndAnInfoPage()
        Using r As New MwRun()
            r.App.Agent.Run(AddressOf InfoAsHome)
            ' After the step INFO is the only page with a nonzero ho, so the project has no
            ' separate info page.
            Assert.Equal("INFO|1", r.Sql("SELECT txt, ho FROM struct WHERE ho<>0;"))
            Open(r, "btnUpload", "MessageBoxForm")
            r.App.Agent.Run(AddressOf CloseMessage)
            ' Seen keeps every form that has been visible since the agent started, so even a brief
            ' showing of the TFTP dialog would fail here.
            Assert.DoesNotContain("fMyWebTFTP", r.App.Agent.Seen())
        End Using
    End Sub

    Private Shared Function DeleteByContextMenuOfCommands() As String
        Dim F As fMyWeb = MwRun.W()
        ' A right press on lsw3 opens cmnu for that list. Its Tag names the list, and the Edit
        ' menu shows the same menu.
        MwRun.Raise(F.lsw3, "MouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        ' Booleans join as "True" or "False", giving "lsw3,True,True" when the menu follows the
        ' list.
        Dim s As String = F.cmnu.Tag & "," & F.cmnu.Visible & "," & (F.mnuEdit.DropDown Is F.cmnu)
        F.cmnuDel.PerformClick()
        ' The menu is closed before the focus moves, so that lsw4's focus switches the Edit menu
        ' to cmnuS.
        F.cmnu.Close()
        MwRun.Raise(F.lsw4, "GotFocus", EventArgs.Empty)
        Return s & "," & F.cmnuS.Tag & "," & (F.mnuEdit.DropDown Is F.cmnuS)
    End Function

    <Fact>
    Public Sub TheContextMenuActsOnTheListItWasOpenedOn()
        Using r As New MwRun()
            Assert.Equal("lsw3,True,True,lsw4,True", r.App.Agent.Run(AddressOf DeleteByContextMenuOfCommands))
            Dim el As String = r.Sql("SELECT id FROM struct WHERE idp=1 ORDER BY ord LIMIT 1;")
            ' The first command, INSERISCI, is gone and the other three keep their order.
            Assert.Equal("INSERISCI INTERNO,INSERISCI PARZIALE,DISINSERISCI", r.Sql("SELECT group_concat(txt) FROM (SELECT txt FROM struct WHERE idp=" & el & " ORDER BY ord);"))
        End Using
    End Sub

    Private Shared Function ImportZone2WithItsFirstCommand() As String
        Dim d As fMyWebImport = MwRun.Dialog(Of fMyWebImport)()
        d.trw.SelectedNode = d.trw.Nodes("ZO")
        ' The grid is found inside the dialog's split panel, since the dialog does not name it.
        Dim g As DataGridView = d.sp.Panel2.Controls.OfType(Of DataGridView).First()
        For Each c As String In {"hdn", "hdn1"}
            g.ClearSelection()
            ' Row 1 is zone 2, "Cucina". Double-clicking its hdn and hdn1 cells sets both to -1
            ' and leaves hdn2 at 0, as the fact checks in base.
            g.Rows(1).Cells(c).Selected = True
            MwRun.Raise(g, "CellMouseDoubleClick", New DataGridViewCellMouseEventArgs(g.Columns(c).Index, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
        Next
        d.btnOK.PerformClick()
        Return ""
    End Function

    <Fact>
    Public Sub TheWizardImportsAZoneWithItsCommandIntoThePage()
        Using r As New MwRun()
            ' Page "2", INFO, receives the import, hence idp=2 in the query.
            r.App.Agent.Run(AddressOf SelectInfo)
            Open(r, "btnImport", "fMyWebImport")
            r.App.Agent.Run(AddressOf ImportZone2WithItsFirstCommand)
            Assert.Contains("Cucina", r.App.WaitFor(AddressOf Elements, Function(s) s.Contains("Cucina")))
            Dim id As String = r.Sql("SELECT id FROM struct WHERE idp=2 AND obj='ZO' AND objix=2 AND txt='Cucina';")
            Assert.NotEqual("", id)
            ' The imported zone gets the zone family's first command (obj_ord 0), ESCLUDI, with
            ' cmdix 2 for zone 2.
            Assert.Equal("ESCLUDI|" & r.Site.Sql("archive/obmain.mdb", "SELECT id FROM obj_cmd WHERE obj='ZO' AND obj_ord=0;") & "|2", r.Sql("SELECT txt, cmd, cmdix FROM struct WHERE idp=" & id & ";"))
            Assert.Equal("-1|-1|0", r.Sql("SELECT hdn, hdn1, hdn2 FROM base WHERE obj='ZO' AND objix=2;"))
        End Using
    End Sub

    Private Shared Function Elements() As String
        Return MwRun.Items(MwRun.W().lsw2)
    End Function

    Private Shared Function SelectInfo() As String
        Dim F As fMyWeb = MwRun.W()
        F.trw1.SelectedNode = F.trw1.Nodes("2")
        Return ""
    End Function

End Class
