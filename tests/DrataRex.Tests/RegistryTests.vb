' Runs the registry windows end to end. Each test builds a site with AlignedSite, seeds rows with
' Site.Sql, starts AppRun and signs in. It then runs Shared step functions inside the program
' through app.Agent.Run and checks the databases and files on disk. Arguments reach steps through
' DRX_ARG, set just before each Run. Steps whose click opens a box or dialog queue that click with
' BeginInvoke and are followed by Answer, PressOK or WaitForm. fAnag grids are found by type
' number: 30 operators, 32 customers, 33 sites, 34 rules, 37 modems and 50 event codes.
Imports DrataRex.My

''' <summary>
''' Jobs 2, 3, 5, 7 and 8 of the registries: customers and operators (fUsr), expected-event rules
''' (fAtt), the bin (fTrash), backups (fBck) and the PDF list, each through its menu item's and buttons' handlers.
''' </summary>
Public Class RegistryTests

    ''' <summary>
    ''' Both registries edit through fUsr; after each btnNew, Open(Of fUsr) returns the editor just
    ''' opened.
    ''' </summary>
    Private Shared Function NewOperatorAndCustomer() As String
        MyProject.Forms.fMain.mnuOper.PerformClick()
        Grid(30).btnNew.PerformClick()
        Dim u As DrataRex.fUsr = Open(Of DrataRex.fUsr)()
        u.txtName.Text = "Op Uno"
        u.txtUid.Text = "op1"
        u.txtPwd.Text = "pw1"
        ' Level index 1 is stored as level 2, as the test reads back; the customer keeps level 0.
        u.cmbLvl.SelectedIndex = 1
        u.btnSave.PerformClick()
        u.Close()
        MyProject.Forms.fMain.cmnuCust.PerformClick()
        Grid(32).btnNew.PerformClick()
        u = Open(Of DrataRex.fUsr)()
        u.txtName.Text = "Mario Rossi"
        u.txtEmail.Text = "mario@example.test"
        u.btnSave.PerformClick()
        u.Close()
        Return ""
    End Function

    Private Shared Function Decrypt() As String
        ' Decrypts inside the program, so the check uses the program's own DB_Decrypto.
        Return DrataRex.mCrypto.DB_Decrypto(Arg())
    End Function

    ''' <summary>The fields of a rubrica row, decrypted as the program reads them.</summary>
    Private Shared Function Plain(app As AppRun, site As Site, id As Integer, ParamArray fields() As String) As String
        ' One Sql query and one Agent.Run per field, with DRX_ARG set just before each Run; the
        ' values are joined by spaces.
        Return String.Join(" ", fields.Select(Function(f)
                                                  Environment.SetEnvironmentVariable("DRX_ARG", site.Sql("archive/obmain.mdb", "SELECT " & f & " FROM rubrica WHERE id=" & id & ";"))
                                                  Return app.Agent.Run(AddressOf Decrypt)
                                              End Function))
    End Function

    <Fact>
    Public Sub AnOperatorAndACustomerAreSavedEncryptedAndTheOperatorLogsIn()
        Dim site As Site = AlignedSite()
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.Equal("", app.Agent.Run(AddressOf NewOperatorAndCustomer))
            ' Id 1 is the operator and id 2 the customer, in the order they were saved.
            Assert.Equal("Op Uno op1 pw1 2", Plain(app, site, 1, "name", "uid", "pwd", "lvl"))
            Assert.Equal("Mario Rossi mario@example.test 0", Plain(app, site, 2, "name", "email", "lvl"))
            ' The stored uid does not hold the plain text.
            Assert.DoesNotContain("op1", site.Sql("archive/obmain.mdb", "SELECT uid FROM rubrica WHERE id=1;"))
        End Using
        ' A second start on the same site checks that the saved operator can log in.
        Using app As New AppRun(site.Bin)
            Assert.True(app.Agent.WaitForm("fLic2"))
            app.Agent.Run(AddressOf CloseLicence)
            Assert.True(app.Agent.WaitForm("fLogin"))
            ' A wrong password brings a message box, and no fMain opens.
            Environment.SetEnvironmentVariable("DRX_ARG", "op1|wrong")
            app.Agent.Run(AddressOf TypeLogin)
            Assert.True(app.Agent.WaitForm("MessageBoxForm"))
            Environment.SetEnvironmentVariable("DRX_ARG", "OK")
            app.Agent.Run(AddressOf PressButton)
            Assert.DoesNotContain("fMain", app.Agent.Forms())
            Environment.SetEnvironmentVariable("DRX_ARG", "op1|pw1")
            app.Agent.Run(AddressOf TypeLogin)
            Assert.True(app.Agent.WaitForm("fMain"))
        End Using
    End Sub

    ''' <summary>Fills the new rule with the codes and time range "eoldetail|tm1" of DRX_ARG and saves it.</summary>
    Private Shared Function SaveRule() As String
        ' The editor is opened only on the first call; later calls refill the one still open.
        If Application.OpenForms.OfType(Of DrataRex.fAtt).Count = 0 Then
            MyProject.Forms.fMain.cmnuAtt.PerformClick()
            Grid(34).btnNew.PerformClick()
        End If
        Dim a As DrataRex.fAtt = Open(Of DrataRex.fAtt)()
        a.txtName.Text = "Chiusura"
        ' DRX_ARG is split on '|': "3|08:00" gives codes 3 and time 08:00, and "5;3|" leaves the
        ' time empty.
        a.txtObj.Text = Arg.Split("|"c)(0)
        a.txtTM1.Text = Arg.Split("|"c)(1)
        a.btnSave.PerformClick()
        Return ""
    End Function

    <Fact>
    Public Sub AnExpectedEventRuleIsSavedOnlyWithAscendingCodesAndForwardTimeRanges()
        Dim site As Site = AlignedSite()
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            ' Among the refused values, 5;3 descends, 08:00-07:00 runs backwards, 08:00 has no end
            ' and 3-4-5 has two dashes. After each one, no row 1 named Chiusura exists.
            For Each bad As String In {"5;3|", "3;2000|", "3|08:00-07:00", "3|08:00", "3-4-5|"}
                Environment.SetEnvironmentVariable("DRX_ARG", bad)
                app.Agent.Run(AddressOf SaveRule)
                Assert.NotEqual("Chiusura", site.Sql("archive/obmain.mdb", "SELECT txt FROM att WHERE id=1;"))
            Next
            ' Semicolons separate items and a dash joins a range's ends, as in 5-7 and
            ' 08:00-12:00.
            Environment.SetEnvironmentVariable("DRX_ARG", "3;5-7|08:00-12:00;14:00-18:00")
            app.Agent.Run(AddressOf SaveRule)
            Assert.Equal("Chiusura|3;5-7|08:00-12:00;14:00-18:00", site.Sql("archive/obmain.mdb", "SELECT txt, eoldetail, tm1 FROM att WHERE id=1;"))
        End Using
    End Sub

    Private Shared Function BinSite() As String
        Dim g As DrataRex.fAnag = Grid(33)
        ' The refresh is needed because the site row was inserted after the grid loaded.
        g.GRD_RefreshData()
        SelectRow(g)
        ' Queued, because the bin click asks for confirmation, which Answer then gives.
        g.BeginInvoke(Sub() g.btnTrash.PerformClick())
        Return ""
    End Function

    Private Shared Function Restore() As String
        MyProject.Forms.fMain.mnuTrash.PerformClick()
        Dim t As DrataRex.fTrash = Open(Of DrataRex.fTrash)()
        Dim listed As String = String.Join(",", t.lsw.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' The first listed item is restored. The result is the list as it was before, then the
        ' site grid's row count.
        t.lsw.Items(0).Selected = True
        t.btnRestore.PerformClick()
        Return listed & "|" & Grid(33).grd.Rows.Count
    End Function

    <Fact>
    Public Sub ASiteMovedToTheBinIsListedThereAndRestored()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, del) VALUES (1, 'Villa Rossi', 0);")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.True(app.Agent.WaitForm("fAnag"))
            Environment.SetEnvironmentVariable("DRX_ARG", "1")
            Answer(app, AddressOf BinSite, "OK")
            ' del = 1 marks the site as in the bin.
            Assert.Equal("1", site.Sql("archive/obmain.mdb", "SELECT del FROM impianti WHERE id=1;"))
            Assert.Equal("Villa Rossi|1", app.Agent.Run(AddressOf Restore))
            Assert.Equal("0", site.Sql("archive/obmain.mdb", "SELECT del FROM impianti WHERE id=1;"))
        End Using
    End Sub

    Private Shared Function OpenBackups() As String
        ' Queued, so the step returns and WaitForm can find fBck.
        MyProject.Forms.fMain.BeginInvoke(Sub() MyProject.Forms.fMain.mnuBackup.PerformClick())
        Return ""
    End Function

    Private Shared Function BackUp() As String
        Dim b As DrataRex.fBck = Open(Of DrataRex.fBck)()
        b.txtFLD.Text = Arg()
        ' Button1 backs up into the folder in txtFLD; the list count then shows one backup.
        b.Button1.PerformClick()
        Return b.lsw.Items.Count.ToString
    End Function

    Private Shared Function RestoreBackup() As String
        Dim b As DrataRex.fBck = Open(Of DrataRex.fBck)()
        b.Button3.PerformClick()
        ' Counts through the program's own open connection cnMain, so the result is what the
        ' program sees after the restore.
        Return DrataRex.mEnvironment.GetFieldValue("SELECT count(*) AS n FROM impianti", "n", DrataRex.mEnvironment.cnMain)
    End Function

    <Fact>
    Public Sub ABackupOfTheArchiveIsMadeAndRestoredOverTheOpenDatabase()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, del) VALUES (1, 'Villa Rossi', 0);")
        Dim folder As String = Path.Combine(site.Base, "bk")
        Directory.CreateDirectory(folder)
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            app.Agent.Run(AddressOf OpenBackups)
            Assert.True(app.Agent.WaitForm("fBck"))
            Environment.SetEnvironmentVariable("DRX_ARG", folder)
            Assert.Equal("1", app.Agent.Run(AddressOf BackUp))
            ' Single: the backup made exactly one subfolder in bk.
            Dim copy As String = Directory.GetDirectories(folder).Single()
            Assert.True(File.Exists(Path.Combine(copy, "obmain.mdb")))
            ' Row 2 is added after the backup, so restoring has to remove it again.
            site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, del) VALUES (2, 'Casa Bianchi', 0);")
            Assert.Equal("1", app.Agent.Run(AddressOf RestoreBackup))
            Assert.Equal("1", site.Sql("archive/obmain.mdb", "SELECT count(*) FROM impianti;"))
        End Using
    End Sub

    Private Shared Function ExportPdf() As String
        Dim g As DrataRex.fAnag = Grid(33)
        ' The folder browser starts at DRX_ARG, so accepting it picks that folder.
        g.FBD.SelectedPath = Arg()
        g.BeginInvoke(Sub() g.mnuPDF.PerformClick())
        Return ""
    End Function

    Private Shared Function PressOK() As String
        Dim f As Form = Application.OpenForms.Cast(Of Form).Last(Function(x) x.GetType().Name = "DialogForm")
        ' Presses the dialog's default button, whatever its caption.
        f.AcceptButton.PerformClick()
        Return ""
    End Function

    ''' <summary>Job 8: the list's rows go to "&lt;caption&gt;.pdf" in the chosen folder.</summary>
    <Fact>
    Public Sub TheSiteListGoesToAPdfFile()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, code, del) VALUES (1, 'Villa Rossi', '000123', 0), (2, 'Casa Bianchi', '000456', 0);")
        Dim folder As String = Path.Combine(site.Base, "pdf")
        Directory.CreateDirectory(folder)
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.True(app.Agent.WaitForm("fAnag"))
            Environment.SetEnvironmentVariable("DRX_ARG", folder)
            app.Agent.Run(AddressOf ExportPdf)
            Assert.True(app.Agent.WaitForm("DialogForm"))
            Assert.Equal("", app.Agent.Run(AddressOf PressOK))
            ' A no-op step; it returns only once the export handler has finished on the program's
            ' thread.
            app.Agent.Run(AddressOf Arg)
            ' Polls up to 100 times at 200 ms, 20 seconds in all, for the file.
            For i As Integer = 1 To 100
                If Directory.GetFiles(folder, "*.pdf").Any() Then Exit For
                Threading.Thread.Sleep(200)
            Next
            ' Three is the WaitForm timeout for an error box, which must not come.
            Assert.False(app.Agent.WaitForm("MessageBoxForm", 3), "an error box came")
            Dim pdf As String = Directory.GetFiles(folder, "*.pdf").Single()
            Assert.StartsWith("%PDF", File.ReadAllText(pdf).Substring(0, 4))
            ' pdftotext turns the PDF back into text, so the rows can be matched.
            Dim text As String = Site.Output("pdftotext", """" & pdf & """ -")
            Assert.Contains("Villa Rossi", text)
            Assert.Contains("000456", text)
        End Using
    End Sub

    Private Shared Function RenameImage() As String
        MyProject.Forms.fMain.mnuImages.PerformClick()
        Dim f As DrataRex.fImgList = Open(Of DrataRex.fImgList)()
        ' The item's key is the image id, -1.
        Dim it As ListViewItem = f.lsw.Items("-1")
        it.Selected = True
        f.lsw.FocusedItem = it
        ' cmnuRename starts the label edit on the focused item, which is why it is both selected
        ' and focused.
        f.cmnuRename.PerformClick()
        ' The user's typing ends the label edit: the list view raises AfterLabelEdit.
        f.lsw.GetType().GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.lsw, {New LabelEditEventArgs(it.Index, "Sirena 2")})
        ' The item's label after the edit, which the test also finds in img.txt.
        Return it.Text
    End Function

    Private Shared Function DeleteImage() As String
        Dim f As DrataRex.fImgList = Open(Of DrataRex.fImgList)()
        ' Queued, because delete asks for confirmation, which Answer then gives.
        f.BeginInvoke(Sub() f.btnDel.PerformClick())
        Return ""
    End Function

    <Fact>
    Public Sub AnImageOfTheLibraryIsRenamedAndDeletedWithItsFile()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO img (id, img, txt, mw, cpy) VALUES (-1, 'sirena.png', 'Sirena', 1, 'AX');")
        Dim png As String = Path.Combine(site.Base, "sys", "mw", "images", "sirena.png")
        Directory.CreateDirectory(Path.GetDirectoryName(png))
        Using b As New Drawing.Bitmap(16, 16)
            b.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.Equal("Sirena 2", app.Agent.Run(AddressOf RenameImage))
            Assert.Equal("Sirena 2", site.Sql("archive/obmain.mdb", "SELECT txt FROM img WHERE id=-1;"))
            Answer(app, AddressOf DeleteImage, "OK")
            Assert.Equal("0", site.Sql("archive/obmain.mdb", "SELECT count(*) FROM img WHERE id=-1;"))
            ' The image file on disk goes with its row.
            Assert.False(File.Exists(png))
        End Using
    End Sub

    Private Shared Function SaveModem() As String
        ' mnuMdm is disabled and hidden by the designer: the list opens as its handler opens it.
        DrataRex.mMain.OpenAnag(DrataRex.mEnvironment.cnMain, DrataRex.mMain.GetSQL(37, 0), 37, MyProject.Forms.fMain)
        ' Grid 37 is the modem list opened just above.
        Grid(37).btnNew.PerformClick()
        Dim m As DrataRex.fMdm = Open(Of DrataRex.fMdm)()
        m.txtName.Text = "GSM-1"
        m.txtMDM.Text = "ATZ"
        m.btnSave.PerformClick()
        m.Close()
        ' The CONTACT ID menu opens grid 50. Its row count is taken before and after btnNew, and
        ' both are 0, so New adds nothing there.
        MyProject.Forms.fMain.ProtocolloCONTACTIDToolStripMenuItem.PerformClick()
        Dim g As DrataRex.fAnag = Grid(50)
        Dim n As Integer = g.grd.Rows.Count
        g.btnNew.PerformClick()
        Return Grid(37).grd.Rows.Count & "|" & n & "|" & g.grd.Rows.Count
    End Function

    <Fact>
    Public Sub AModemProfileIsSavedAndTheEventCodeListStaysReadOnly()
        Dim site As Site = AlignedSite()
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.Equal("1|0|0", app.Agent.Run(AddressOf SaveModem))
            ' The saved profile gets id -1.
            Assert.Equal("-1|GSM-1|ATZ", site.Sql("archive/obmain.mdb", "SELECT id, txt, mdm FROM mdm;"))
        End Using
    End Sub

    Private Shared Function DeleteDocument() As String
        ' mnuTrash2 is clicked first, so the delete below runs with the bin setting it leaves.
        MyProject.Forms.fMain.mnuTrash2.PerformClick()
        MyProject.Forms.fMain.cmnuCust.PerformClick()
        Dim g As DrataRex.fAnag = Grid(32)
        SelectRow(g)
        g.btnEdit.PerformClick()
        Dim u As DrataRex.fUsr = Open(Of DrataRex.fUsr)()
        u.mnuView2.PerformClick()
        ' Single: exactly one document named contratto.pdf is listed.
        u.lsw.Items.Cast(Of ListViewItem).Single(Function(i) i.Name = "contratto.pdf").Selected = True
        u.BeginInvoke(Sub() u.btnDel.PerformClick())
        Return ""
    End Function

    ''' <summary>Job 9: with the bin off, fUsr's Delete deletes the document for good.</summary>
    <Fact>
    Public Sub WithTheBinOffACustomerDocumentIsDeleted()
        Dim site As Site = AlignedSite()
        Dim doc As String = Path.Combine(site.Base, "archive", "usr", "7", "contratto.pdf")
        Directory.CreateDirectory(Path.GetDirectoryName(doc))
        File.WriteAllText(doc, "%PDF")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Environment.SetEnvironmentVariable("DRX_ARG", "Mario Rossi")
            ' Name and level are encrypted by the program itself, as its grid reads them. Id 7
            ' matches the folder archive/usr/7.
            site.Sql("archive/obmain.mdb", "INSERT INTO rubrica (id, name, lvl, del) VALUES (7, '" & app.Agent.Run(AddressOf Crypt) & "', '" & app.Agent.Run(AddressOf CryptZero) & "', 0);")
            Environment.SetEnvironmentVariable("DRX_ARG", "7")
            Answer(app, AddressOf DeleteDocument, "OK")
            ' Polls up to 20 seconds for the file to go.
            For i As Integer = 1 To 100
                If Not File.Exists(doc) Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.False(File.Exists(doc))
            ' No file is left anywhere under archive/usr, so nothing was moved aside into a bin
            ' folder.
            Assert.Empty(Directory.GetFiles(Path.Combine(site.Base, "archive", "usr"), "*", SearchOption.AllDirectories))
        End Using
    End Sub

    Private Shared Function ExportSite() As String
        Dim g As DrataRex.fAnag = Grid(33)
        g.GRD_RefreshData()
        SelectRow(g)
        ' Queued, because export brings up a dialog that PressOK accepts.
        g.BeginInvoke(Sub() g.cmnuExport.PerformClick())
        Return ""
    End Function

    ''' <summary>In the panel archive (fBck2), ticks the folder DRX_ARG and presses Import.</summary>
    Private Shared Function ImportSite() As String
        Dim b As DrataRex.fBck2 = Open(Of DrataRex.fBck2)()
        ' Single: exactly one node carries the DRX_ARG text.
        b.trw.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = Arg()).Checked = True
        b.BeginInvoke(Sub() b.ToolStripButton7.PerformClick())
        Return ""
    End Function

    <Fact>
    Public Sub ASiteGoesToThePanelArchiveAndComesBackAsANewSite()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, del) VALUES (1, 'Villa Rossi', 0);")
        Directory.CreateDirectory(Path.Combine(site.Base, "archive", "pnl", "1"))
        File.WriteAllText(Path.Combine(site.Base, "archive", "pnl", "1", "casa.prg"), "x")
        Dim sync As String = Path.Combine(site.Base, "sync")
        Directory.CreateDirectory(sync)
        ' _cfgbck holds "backup folder|sync folder" through DB_Crypto; the export writes into the
        ' sync folder.
        File.WriteAllText(Path.Combine(site.Base, "sys", "cfg", "_cfgbck"), DravoTec.Functions.DB_Crypto(Path.Combine(site.Base, "backup") & "|" & sync))
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.True(app.Agent.WaitForm("fAnag"))
            Environment.SetEnvironmentVariable("DRX_ARG", "1")
            app.Agent.Run(AddressOf ExportSite)
            Assert.True(app.Agent.WaitForm("DialogForm"))
            app.Agent.Run(AddressOf PressOK)
            Assert.True(app.Agent.WaitForm("fBck2"))
            ' The export puts the site's files in a folder named after the site.
            Assert.Equal("x", File.ReadAllText(Path.Combine(sync, "Villa Rossi", "casa.prg")))
            ' The site is renamed first, so the import has to make a new site 2 with the exported
            ' name and leave site 1 alone.
            site.Sql("archive/obmain.mdb", "UPDATE impianti SET name='Casa Bianchi' WHERE id=1;")
            Environment.SetEnvironmentVariable("DRX_ARG", "Villa Rossi")
            Answer(app, AddressOf ImportSite, "OK")
            Assert.Equal("2|Villa Rossi", site.Sql("archive/obmain.mdb", "SELECT id, name FROM impianti WHERE id=2;"))
            ' The imported files land under the new id's folder.
            Assert.Equal("x", File.ReadAllText(Path.Combine(site.Base, "archive", "pnl", "2", "casa.prg")))
        End Using
    End Sub

    Private Shared Function SaveCode() As String
        Dim g As DrataRex.fAnag = Grid(33)
        g.GRD_RefreshData()
        SelectRow(g)
        g.btnEdit.PerformClick()
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        ' 000123 already belongs to site 1, so saving it on site 2 blanks the box.
        p.txtCode.Text = "000123"
        p.btnSave.PerformClick()
        Return p.txtCode.Text
    End Function

    ''' <summary>A code that another site holds is blanked on save.</summary>
    <Fact>
    Public Sub ADuplicateSiteCodeIsNotSaved()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, code, del) VALUES (1, 'Villa Rossi', '000123', 0), (2, 'Casa Bianchi', '000456', 0);")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.True(app.Agent.WaitForm("fAnag"))
            Environment.SetEnvironmentVariable("DRX_ARG", "2")
            Assert.Equal("", app.Agent.Run(AddressOf SaveCode))
            ' Site 1 keeps 000123, and site 2's code is now empty.
            Assert.Equal("000123|", site.Sql("archive/obmain.mdb", "SELECT group_concat(code, '|') FROM impianti;"))
        End Using
    End Sub

    Private Shared Function Operators() As String
        MyProject.Forms.fMain.mnuOper.PerformClick()
        ' Ids are sorted as strings and joined by commas.
        Return String.Join(",", Grid(30).grd.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value.ToString).OrderBy(Function(x) x))
    End Function

    ''' <summary>An operator below Administrator sees only its own row in the operator list.</summary>
    <Fact>
    Public Sub AnOperatorSeesOnlyItsOwnRowAndAnAdministratorAll()
        Dim site As Site = AlignedSite()
        ' Rows are seeded already encrypted with DravoTec's DB_Crypto. Level "2" is the
        ' administrator and "1" the operator.
        Dim c As Func(Of String, String) = AddressOf DravoTec.Functions.DB_Crypto
        site.Sql("archive/obmain.mdb", "INSERT INTO rubrica (id, name, uid, pwd, lvl, del) VALUES (1, '" & c("Capo") & "', '" & c("adm") & "', '" & c("pw0") & "', '" & c("2") & "', 0), (2, '" & c("Op Due") & "', '" & c("op2") & "', '" & c("pw2") & "', '" & c("1") & "', 0);")
        Using app As New AppRun(site.Bin)
            ' op2 sees only its own row, id 2.
            Assert.True(SignIn(app, "op2", "pw2"))
            Assert.Equal("2", app.Agent.Run(AddressOf Operators))
        End Using
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app, "adm", "pw0"))
            Assert.Equal("1,2", app.Agent.Run(AddressOf Operators))
        End Using
    End Sub

    Private Shared Function BinDocument() As String
        Dim g As DrataRex.fAnag = Grid(33)
        g.GRD_RefreshData()
        SelectRow(g)
        g.btnEdit.PerformClick()
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        p.mnuView2.PerformClick()
        ' The document's item key is its file name.
        p.lsw.Items("a.pdf").Selected = True
        p.BeginInvoke(Sub() p.btnTrash.PerformClick())
        Return ""
    End Function

    ''' <summary>Jobs 1 and 5: a site document goes to the bin and comes back.</summary>
    <Fact>
    Public Sub ASiteDocumentMovedToTheBinIsRestored()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, del) VALUES (1, 'Villa Rossi', 0);")
        Dim doc As String = Path.Combine(site.Base, "archive", "pnl", "1", "a.pdf")
        Directory.CreateDirectory(Path.GetDirectoryName(doc))
        File.WriteAllText(doc, "%PDF")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.True(app.Agent.WaitForm("fAnag"))
            Environment.SetEnvironmentVariable("DRX_ARG", "1")
            Answer(app, AddressOf BinDocument, "OK")
            ' A binned document goes to archive/pnl/recycled, with its site id in brackets before
            ' the name.
            Assert.True(File.Exists(Path.Combine(site.Base, "archive", "pnl", "recycled", "[1]a.pdf")))
            Assert.False(File.Exists(doc))
            ' The bin lists it as the lower-case site name, " \ " and the file name; the site grid
            ' still has its one row.
            Assert.Equal("villa rossi \ a.pdf|1", app.Agent.Run(AddressOf Restore))
            Assert.True(File.Exists(doc))
        End Using
    End Sub

    Private Shared Function UnlinkSite() As String
        MyProject.Forms.fMain.cmnuAtt.PerformClick()
        Dim g As DrataRex.fAnag = Grid(34)
        SelectRow(g)
        g.btnEdit.PerformClick()
        Dim a As DrataRex.fAtt = Open(Of DrataRex.fAtt)()
        ' Site items are keyed by site id.
        a.lswPnl.Items("2").Selected = True
        a.btnPnlDel.PerformClick()
        a.btnSave.PerformClick()
        ' Gives the names of the sites still linked after saving.
        Return String.Join(",", a.lswPnl.Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
    End Function

    ''' <summary>A site unlinked in fAtt leaves the others where fPnl finds them.</summary>
    <Fact>
    Public Sub ASiteUnlinkedFromARuleLeavesTheOthersLinked()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, code, del) VALUES (1, 'A', '01', 0), (2, 'B', '02', 0), (3, 'C', '03', 0); INSERT INTO att (id, del, txt, pnl) VALUES (4, 0, 'Chiusura', '|1|2|3|');")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Environment.SetEnvironmentVariable("DRX_ARG", "4")
            Assert.Equal("1,3", app.Agent.Run(AddressOf UnlinkSite))
            ' pnl keeps its "|id|" form, with 2 taken out.
            Assert.Equal("|1|3|", site.Sql("archive/obmain.mdb", "SELECT pnl FROM att WHERE id=4;"))
        End Using
    End Sub

    Private Shared Function EmptyBin() As String
        MyProject.Forms.fMain.mnuTrash.PerformClick()
        Dim t As DrataRex.fTrash = Open(Of DrataRex.fTrash)()
        ' Queued, because emptying asks for confirmation, which Answer gives.
        t.BeginInvoke(Sub() t.btnErase.PerformClick())
        Return ""
    End Function

    Private Shared Function BinCount() As String
        Return Open(Of DrataRex.fTrash)().lsw.Items.Count.ToString
    End Function

    ''' <summary>Job 5: emptying the bin deletes the binned site with its folder and the binned file.</summary>
    <Fact>
    Public Sub EmptyingTheBinDeletesItsSitesAndFiles()
        Dim site As Site = AlignedSite()
        ' Site 1 is already in the bin (del = 1) and site 2 is live; the file in recycled belongs
        ' to site 2.
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, del) VALUES (1, 'Villa Rossi', 1), (2, 'Casa Bianchi', 0);")
        Dim pnl As String = Path.Combine(site.Base, "archive", "pnl")
        Directory.CreateDirectory(Path.Combine(pnl, "1"))
        Directory.CreateDirectory(Path.Combine(pnl, "recycled"))
        File.WriteAllText(Path.Combine(pnl, "recycled", "[2]a.pdf"), "%PDF")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Answer(app, AddressOf EmptyBin, "OK")
            Assert.Equal("0", app.Agent.Run(AddressOf BinCount))
            ' Only the live site 2 remains.
            Assert.Equal("2", site.Sql("archive/obmain.mdb", "SELECT group_concat(id) FROM impianti;"))
            Assert.False(Directory.Exists(Path.Combine(pnl, "1")))
            Assert.Empty(Directory.GetFiles(Path.Combine(pnl, "recycled")))
        End Using
    End Sub

    Private Shared Function CopyAndRenameDocument() As String
        Dim g As DrataRex.fAnag = Grid(33)
        g.GRD_RefreshData()
        SelectRow(g)
        g.btnEdit.PerformClick()
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        p.mnuView2.PerformClick()
        Dim it As ListViewItem = p.lsw.Items("a.pdf")
        it.Selected = True
        p.lsw.FocusedItem = it
        ' The copy is made from the selected, focused document.
        p.btnCopy.PerformClick()
        ' Everything is deselected, including the new copy, so the rename acts on the original
        ' alone.
        p.lsw.SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Selected = False)
        it.Selected = True
        p.cmnuRen.PerformClick()
        ' The user's typing ends the label edit: the list view raises AfterLabelEdit.
        p.lsw.GetType().GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p.lsw, {New LabelEditEventArgs(it.Index, "b.pdf")})
        Return String.Join(",", p.lsw.Items.Cast(Of ListViewItem).Select(Function(i) i.Name).OrderBy(Function(x) x))
    End Function

    ''' <summary>Job 1: a site document is copied and renamed on disk.</summary>
    <Fact>
    Public Sub ASiteDocumentIsCopiedAndRenamed()
        Dim site As Site = AlignedSite()
        site.Sql("archive/obmain.mdb", "INSERT INTO impianti (id, name, del) VALUES (1, 'Villa Rossi', 0);")
        Dim dir As String = Path.Combine(site.Base, "archive", "pnl", "1")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "a.pdf"), "%PDF")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.True(app.Agent.WaitForm("fAnag"))
            Environment.SetEnvironmentVariable("DRX_ARG", "1")
            ' The copy is named "a (2).pdf" and the original becomes b.pdf; the list and the
            ' folder have to agree.
            Assert.Equal("a (2).pdf,b.pdf", app.Agent.Run(AddressOf CopyAndRenameDocument))
            Assert.Equal({"a (2).pdf", "b.pdf"}, Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(x) x).ToArray())
        End Using
    End Sub

End Class
