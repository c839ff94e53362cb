' Drives the running application through its site list grid and site card, one small UI-thread
' step per function, and checks each step against the site's databases and files. Each step is
' passed to app.Agent.Run, which hands the step's returned string back to the test. Steps that
' open a modal dialog queue their click with BeginInvoke so that Run can return first, and the
' test then waits for the dialog by its form name. Input reaches the steps through DRX_ARG, which
' is set just before each step that calls Arg(). The steps share the open forms, so each test must
' keep its calls in this order.
Imports DrataRex.My
Imports System.Reflection

''' <summary>
''' Job 1 of the registries: the site list (fAnag 33) and the site card (fPnl).
''' </summary>
Public Class SiteTests

    Private Shared Function NewSite() As String
        ' Only starts a new record; the card that opens is filled in a later step, once the test
        ' has seen fPnl.
        Grid(33).btnNew.PerformClick()
        Return ""
    End Function

    Private Shared Function TypeAndSave() As String
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        p.txtName.Text = Arg()
        p.txtCode.Text = "000123"
        ' With chk1 ticked, the saved row is expected to carry fw0=2.
        p.chk1.Checked = True
        p.btnSave.PerformClick()
        p.Close()
        Return ""
    End Function

    Private Shared Function CopyFirst() As String
        Dim g As DrataRex.fAnag = Grid(33)
        ' Selects the first row so the copy acts on it; with one site saved, the returned row
        ' count goes from 1 to 2.
        g.grd.CurrentCell = g.grd.Rows(0).Cells(1)
        g.btnCopy.PerformClick()
        Return g.grd.Rows.Count.ToString
    End Function

    Private Shared Function Find() As String
        Dim g As DrataRex.fAnag = Grid(33)
        ' Reloads the grid first, because the second site's name and code were changed straight in
        ' the database, behind the application.
        g.GRD_RefreshData()
        g.grd.CurrentCell = g.grd.Rows(0).Cells(1)
        ' The search dialog is modal, so the click is queued and Run returns; the test then waits
        ' for the dialog and types the code into it.
        g.BeginInvoke(Sub() g.btnFind.PerformClick())
        Return ""
    End Function

    Private Shared Function CurrentRow() As String
        ' The first cell holds the id, so after the search for code 000456 this is expected to
        ' give 2.
        Return Grid(33).grd.CurrentRow.Cells(0).Value.ToString
    End Function

    Private Shared Function Filter() As String
        Dim g As DrataRex.fAnag = Grid(33)
        g.txtF1.Text = Arg()
        g.cmnuFilter.PerformClick()
        ' Gives the ids of the visible rows in grid order: with "rossi" only site 1 still matches,
        ' since site 2 was renamed; with an empty filter both rows show, as 2,1.
        Return String.Join(",", g.grd.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) r.Cells(0).Value.ToString))
    End Function

    Private Shared Function Bin() As String
        Dim g As DrataRex.fAnag = Grid(33)
        SelectRow(g)
        ' Queued because the confirmation box is modal; the test passes OK to Answer for it.
        g.BeginInvoke(Sub() g.btnTrash.PerformClick())
        Return ""
    End Function

    Private Shared Function Delete() As String
        Dim g As DrataRex.fAnag = Grid(33)
        ' Switches the list to the bin view before the row is chosen and deleted.
        MyProject.Forms.fMain.mnuTrash2.PerformClick()
        SelectRow(g)
        g.BeginInvoke(Sub() g.btnDel.PerformClick())
        Return ""
    End Function

    <Fact>
    Public Sub ASiteIsCreatedCopiedWithItsFolderFoundFilteredBinnedAndDeleted()
        Dim site As Site = AlignedSite()
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Assert.True(app.Agent.WaitForm("fAnag"))
            app.Agent.Run(AddressOf NewSite)
            Assert.True(app.Agent.WaitForm("fPnl"))
            Environment.SetEnvironmentVariable("DRX_ARG", "Villa Rossi")
            app.Agent.Run(AddressOf TypeAndSave)
            ' Site 1 with the name from DRX_ARG, the typed code and fw0=2, read straight from
            ' archive/obmain.mdb.
            Assert.Equal("1|Villa Rossi|000123|2", site.Sql("archive/obmain.mdb", "SELECT id,name,code,fw0 FROM impianti;"))
            ' A file in the site's folder lets the copy step show that documents are copied along
            ' with the record.
            File.WriteAllText(Path.Combine(site.Base, "archive", "pnl", "1", "a.txt"), "doc")

            Assert.Equal("2", app.Agent.Run(AddressOf CopyFirst))
            Assert.Equal("2|Villa Rossi", site.Sql("archive/obmain.mdb", "SELECT id,name FROM impianti WHERE id=2;"))
            Assert.True(File.Exists(Path.Combine(site.Base, "archive", "pnl", "2", "a.txt")))
            ' Renames site 2 behind the application so that the search and the filter below can
            ' tell the two sites apart.
            site.Sql("archive/obmain.mdb", "UPDATE impianti SET name='Casa Bianchi', code='000456' WHERE id=2;")

            app.Agent.Run(AddressOf Find)
            Environment.SetEnvironmentVariable("DRX_ARG", "000456")
            Assert.True(app.Agent.WaitForm("Form"))
            app.Agent.Run(AddressOf TypeInput)
            Assert.Equal("2", app.Agent.Run(AddressOf CurrentRow))
            Environment.SetEnvironmentVariable("DRX_ARG", "rossi")
            Assert.Equal("1", app.Agent.Run(AddressOf Filter))

            Environment.SetEnvironmentVariable("DRX_ARG", "")
            Assert.Equal("2,1", app.Agent.Run(AddressOf Filter))
            Environment.SetEnvironmentVariable("DRX_ARG", "2")
            Answer(app, AddressOf Bin, "OK")
            ' After binning, site 2 keeps its row with del=1 while site 1 stays at 0; the filter
            ' then no longer lists site 2.
            Assert.Equal("1|0|2|1", site.Sql("archive/obmain.mdb", "SELECT group_concat(id || '|' || del, '|') FROM impianti;"))
            Assert.Equal("1", app.Agent.Run(AddressOf Filter))

            Environment.SetEnvironmentVariable("DRX_ARG", "1")
            Answer(app, AddressOf Delete, "OK")
            ' Only site 2 is left, and site 1's document folder is gone along with its row.
            Assert.Equal("2", site.Sql("archive/obmain.mdb", "SELECT group_concat(id) FROM impianti;"))
            Assert.False(Directory.Exists(Path.Combine(site.Base, "archive", "pnl", "1")))
        End Using
    End Sub

    Private Shared Function FindCustomer() As String
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        ' Opens the customer list (grid 32) from the card, selects a row with DRX_ARG set to 7 and
        ' links it back to the card.
        p.btnFindCust.PerformClick()
        Dim g As DrataRex.fAnag = Grid(32)
        SelectRow(g)
        g.cmnuLink.PerformClick()
        Return ""
    End Function

    Private Shared Function Customer() As String
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        Return p.txtIDR.Text & " " & p.lblCUST.Text
    End Function

    Private Shared Function NewFavourite() As String
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        ' Queued because the model list opens as a modal dialog.
        p.BeginInvoke(Sub() p.btnNewFav.PerformClick())
        Return ""
    End Function

    Private Shared Function PickModel() As String
        Dim l As DrataRex.fPnlList = Open(Of DrataRex.fPnlList)()
        ' Chooses model 24 by its item key; the favourite file is then written in site 1's folder.
        l.lsw.Items("k24").Selected = True
        l.btnOK.PerformClick()
        Return ""
    End Function

    Private Shared Function Convert() As String
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        p.mnuView2.PerformClick()
        ' Selects and focuses the file named by Arg() so that the context menu acts on it.
        p.lsw.Items(Arg()).Selected = True
        p.lsw.FocusedItem = p.lsw.Items(Arg())
        ' The menu is shown before its Convert submenu is read; the item texts are collected, the
        ' first target is clicked and the menu is closed again.
        p.cmnuDoc.Show(p, 0, 0)
        Dim s As String = String.Join(",", p.cmnuConvert.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        p.cmnuConvert.DropDownItems(0).PerformClick()
        p.cmnuDoc.Close()
        Return s
    End Function

    Private Shared Function LinkExpectedEvent() As String
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        p.btnEolAdd.PerformClick()
        Dim g As DrataRex.fAnag = Grid(34)
        SelectRow(g)
        ' Same linking path as the customer, on grid 34 with DRX_ARG set to 4.
        g.cmnuLink.PerformClick()
        Return ""
    End Function

    Private Shared Function CloseAndSave() As String
        Dim p As DrataRex.fPnl = Open(Of DrataRex.fPnl)()
        p.chk3.Checked = True
        ' The close is queued so that the event list can still be read and the step returns before
        ' the closing message box blocks; the returned names are the linked events.
        p.BeginInvoke(Sub() p.Close())
        Return String.Join(",", p.lswEOL.Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
    End Function

    <Fact>
    Public Sub TheSiteCardLinksItsCustomerMakesAndConvertsItsFavouriteProgramAndLinksExpectedEvents()
        Dim site As Site = AlignedSite()
        ' Seeds model 25 in series 24, turns conversion on for every series and adds event 4,
        ' already linked to |9|, so the conversion and linking steps have targets.
        site.Sql("archive/obmain.mdb", "INSERT INTO pnl (id, txt, cpy, serie, ord, modules, sb_03) VALUES (25, 'Modello 25', 'AX', 24, 2, 0, 16); UPDATE pnl_serie SET cvt=1; INSERT INTO att (id, del, txt, pnl) VALUES (4, 0, 'Chiusura', '|9|');")
        Using app As New AppRun(site.Bin)
            Assert.True(SignIn(app))
            Environment.SetEnvironmentVariable("DRX_ARG", "Mario Rossi")
            ' Name and lvl are produced by the running application's Crypt and CryptZero, with the
            ' name taken from the DRX_ARG set just above.
            site.Sql("archive/obmain.mdb", "INSERT INTO rubrica (id, name, lvl, del) VALUES (7, '" & app.Agent.Run(AddressOf Crypt) & "', '" & app.Agent.Run(AddressOf CryptZero) & "', 0);")
            Assert.True(app.Agent.WaitForm("fAnag"))
            app.Agent.Run(AddressOf NewSite)
            Assert.True(app.Agent.WaitForm("fPnl"))

            Environment.SetEnvironmentVariable("DRX_ARG", "7")
            app.Agent.Run(AddressOf FindCustomer)
            Assert.Equal("7 Mario Rossi", WaitFor(app, AddressOf Customer, "7 Mario Rossi"))

            app.Agent.Run(AddressOf NewFavourite)
            Assert.True(app.Agent.WaitForm("fPnlList"))
            app.Agent.Run(AddressOf PickModel)
            Dim fav As String = Path.Combine(site.Base, "archive", "pnl", "1", "Modello 24 Default it.prg")
            ' The favourite file's first byte matches the model number: 24 here, 25 for the
            ' converted copy.
            Assert.Equal(24, File.ReadAllBytes(fav)(0))
            Assert.Equal("Modello 24 Default it.prg", site.Sql("archive/obmain.mdb", "SELECT prg FROM impianti WHERE id=1;"))

            Environment.SetEnvironmentVariable("DRX_ARG", "Modello 24 Default it.prg")
            Assert.Equal("Modello 25", app.Agent.Run(AddressOf Convert))
            ' Converting keeps the original and writes a second file with (2) added to its name.
            Assert.Equal(25, File.ReadAllBytes(Path.Combine(site.Base, "archive", "pnl", "1", "Modello 24 Default it (2).prg"))(0))

            Environment.SetEnvironmentVariable("DRX_ARG", "4")
            app.Agent.Run(AddressOf LinkExpectedEvent)
            Assert.Equal("4", WaitFor(app, AddressOf CloseAndSave, "4"))
            Assert.True(app.Agent.WaitForm("MessageBoxForm"))
            Environment.SetEnvironmentVariable("DRX_ARG", "Yes")
            app.Agent.Run(AddressOf PressButton)
            app.Agent.Run(AddressOf Arg)
            ' After answering Yes, the card is saved: customer 7, fw0=8 with chk3 ticked, and the
            ' favourite file name unchanged.
            Assert.Equal("7|8|Modello 24 Default it.prg", site.Sql("archive/obmain.mdb", "SELECT idr, fw0, prg FROM impianti WHERE id=1;"))
            ' Site 1's id is appended to the event's existing list, giving |9|1|.
            Assert.Equal("|9|1|", site.Sql("archive/obmain.mdb", "SELECT pnl FROM att WHERE id=4;"))
        End Using
    End Sub

End Class
