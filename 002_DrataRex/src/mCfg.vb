' Sets up the program's folders and seed files, styles forms and their controls from a shared
' drawing configuration, and saves and loads small configuration records. Each record has a Get_
' and Set_ pair working on one file under the 'cfg' subfolder of the system directory. Set_ joins
' several fields with '|', passes the text through DB_Crypto and rewrites the file. When the
' system folder exists, Get_ first loads defaults; if the file is present it reads it whole, runs
' DB_Decrypto and GetKeyWords, and takes fields back by position. SetFormLayout sizes a form
' against its parent's MDI client and hands each child to SetControlLayout, which recurses through
' the control tree. Both setup routines end the process on any exception after showing a message.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Module mCfg
    '-----------------------------------------------------------------
    'February 19th 2014
    '-----------------------------------------------------------------

    Public myCfglayout As tCfgLayout
    ''' <summary>
    ''' Program-wide configuration values; the routines in this module take their records as
    ''' parameters instead of reading these fields.
    ''' </summary>
    Public myCfgBCK As tCfgBCK
    Public myCfgTTS As tCfgTTS
    Public myCfgGeneral As tCfgGeneral
    Public myCfgPrg As tCfgPrg
    Public myCfgDrawing As tCfgDrawing
    Public myOper As tOper

    ''' <summary>
    ''' Name of the login file SetLogin writes inside the program folder.
    ''' </summary>
    Public Const cLoginFileName As String = "_lgn"
    Public Const cCfg_FileName As String = "_cfg"

    ''' <summary>
    ''' Win32 calls SetFormLayout uses to read and rewrite a window's extended style; Auto lets the
    ''' runtime pick the ANSI or Unicode entry point.
    ''' </summary>
    Private Declare Auto Function SetWindowLong Lib "User32.Dll" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Private Declare Auto Function GetWindowLong Lib "User32.Dll" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' GWL_EXSTYLE selects the extended style word, and WS_EX_CLIENTEDGE is its sunken-border bit.
    ''' </summary>
    Private Const GWL_EXSTYLE As Integer = -20
    Private Const WS_EX_CLIENTEDGE As Integer = &H200

    ''' <summary>
    ''' Makes sure the needed folders exist, then records the panel and user data folders on cfg;
    ''' cfg is ByRef, so the caller sees DirDataPanel and DirDataUser afterwards. Any exception
    ''' shows a critical message and ends the process with End, so a failure never returns to the
    ''' caller.
    ''' </summary>
    Sub CheckSetupProgramDirectories(ByVal cpy As String, ByRef cfg As mEnvironment.tCfg)
        Dim sdir As String

        Try

            sdir = cfg.DirSys 'Dir Exe
            CheckSystemDir(cpy, sdir, 0)

            sdir = cfg.DirImg
            CheckSystemDir(cpy, sdir, 0)

            ' The cfg subfolder under DirSys holds every configuration file the Get_ and Set_
            ' routines in this module work on.
            sdir = IO.Path.Combine(cfg.DirSys, "cfg")
            CheckSystemDir(cpy, sdir, 0)

            sdir = cfg.DirData
            ' DirData is created directly because the pnl and usr folders below are built inside
            ' it.
            If Not IO.Directory.Exists(cfg.DirData) Then
                IO.Directory.CreateDirectory(cfg.DirData)
            End If

            ' An empty cpy adds the DirMW, DirImgLarge and backup folders.
            If cpy.Length = 0 Then
                sdir = cfg.DirMW
                CheckSystemDir(cpy, sdir, 0)

                sdir = cfg.DirImgLarge
                CheckSystemDir(cpy, sdir, 0)

                If Not IO.Directory.Exists(cfg.DirBck) Then
                    IO.Directory.CreateDirectory(cfg.DirBck)
                End If
            End If

            'dir Panel
            cfg.DirDataPanel = System.IO.Path.Combine(cfg.DirData, "pnl")
            ' DirDataPanel is always rebuilt from DirData, so any value the caller set beforehand
            ' is replaced.
            If Not IO.Directory.Exists(cfg.DirDataPanel) Then
                IO.Directory.CreateDirectory(cfg.DirDataPanel)
            End If

            'dir User
            cfg.DirDataUser = System.IO.Path.Combine(cfg.DirData, "usr")
            If Not IO.Directory.Exists(cfg.DirDataUser) Then
                IO.Directory.CreateDirectory(cfg.DirDataUser)
            End If


        Catch ex As Exception
            ' End after the message box terminates the process at once.
            Dim sMsg As String = ex.Message & myCfg.SoftwareName & " will stop."
            MsgBox(sMsg, MsgBoxStyle.Critical, myCfg.SoftwareName)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Checks the configuration text files and the template database under DirSys through
    ''' CheckSystemFile, then seeds the main database from the template. cfg is ByVal since nothing
    ''' on it changes, and any failure shows a message and ends the process.
    ''' </summary>
    Sub CheckSetupProgramFiles(ByVal cpy As String, ByVal cfg As mEnvironment.tCfg)
        Dim sFile As String


        Try
            'copy configuration files
            sFile = IO.Path.Combine(cfg.DirSys, "cfg")
            sFile = IO.Path.Combine(sFile, "lang.txt")
            CheckSystemFile(cpy, sFile, 0)

            sFile = IO.Path.Combine(cfg.DirSys, "cfg")
            sFile = IO.Path.Combine(sFile, "01.txt")
            CheckSystemFile(cpy, sFile, 0)

            'copy db
            sFile = IO.Path.Combine(cfg.DirSys, "obsys.mdb")
            ' sFile must still point at the template when the copy below runs, so these steps keep
            ' this order.
            CheckSystemFile(cpy, sFile, 0)

            ' The copy runs only when the main database is missing, so an existing database is
            ' never overwritten.
            If Not IO.File.Exists(cfg.PathDbMain) Then
                IO.File.Copy(sFile, cfg.PathDbMain)
            End If

        Catch ex As Exception
            Dim sMsg As String = ex.Message & cfg.SoftwareName & " will stop."
            MsgBox(sMsg, MsgBoxStyle.Critical, cfg.SoftwareName)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Styles one control and then, recursively, all of its children. The branch is picked by the
    ''' lowercase runtime type name, so a subclass with another name falls to the generic branch. In
    ''' most branches a Tag of 'hdr' or 'note', in any case, selects the header or note styling, and
    ''' anything else the normal one. Example: a Label tagged 'Note' gets NoteFont, NoteBackColor
    ''' and NoteForeColor.
    ''' </summary>
    Private Sub SetControlLayout(ByRef ctl As Control, ByVal cfgDrawing As tCfgDrawing)
        Dim c As Control
        Dim sField As String = ""

        'default datagridview, can be overwritten by the ctl.tag with a cGrd
        'datagridview
        Select Case ctl.GetType.Name.ToLower
            Case "datagridview", "cgrd"
                ' The implicit conversion succeeds only if the control is a DataGridView or
                ' derives from one.
                Dim dg As DataGridView = ctl

                ' Grids get fixed system colours and take only their fonts from cfgDrawing; this
                ' branch does not read the Tag.
                dg.BackgroundColor = Color.FromKnownColor(KnownColor.Window)
                dg.GridColor = Color.FromKnownColor(KnownColor.ControlLight)

                'datagrisview.RowTemplate
                dg.AlternatingRowsDefaultCellStyle.Font = cfgDrawing.Font
                dg.DefaultCellStyle.Font = cfgDrawing.Font
                dg.DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.Window)
                dg.DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
                dg.DefaultCellStyle.Padding = New Padding(2)
                ' Wrapping lets cell text span several lines; with resizing enabled below, the
                ' user can drag the header sizes away from their 32 and 40 pixel starting values.
                dg.DefaultCellStyle.WrapMode = DataGridViewTriState.True

                ' The RowTemplate style applies to rows the grid creates from this point on.
                dg.RowTemplate.DefaultCellStyle.Font = cfgDrawing.Font

                dg.RowHeadersDefaultCellStyle.Font = cfgDrawing.Font
                dg.RowHeadersDefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                dg.RowHeadersDefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                dg.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
                dg.RowHeadersWidth = 32

                dg.ColumnHeadersDefaultCellStyle.Font = cfgDrawing.Font
                dg.ColumnHeadersDefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.ControlLight)
                dg.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                dg.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                dg.ColumnHeadersHeight = 40

            ' In the default case these controls keep the system window colours, unlike the
            ' generic branch, which uses cfgDrawing's back and fore colours.
            Case "listview", "treeview", "textbox", "combobox", "ctrw"
                ' With no Tag, sField stays empty and the Case Else styling applies.
                If ctl.Tag IsNot Nothing Then
                    sField = ctl.Tag.ToString.ToLower
                End If
                Select Case sField
                    Case "hdr"
                        ctl.Font = cfgDrawing.HdrFont
                        ctl.BackColor = cfgDrawing.BackColor
                        ctl.ForeColor = cfgDrawing.ForeColor
                    Case "note"
                        ctl.Font = cfgDrawing.NoteFont
                        ctl.BackColor = cfgDrawing.NoteBackColor
                        ctl.ForeColor = cfgDrawing.NoteForeColor
                    Case Else
                        ctl.Font = cfgDrawing.Font
                        ctl.BackColor = Color.FromKnownColor(KnownColor.Window)
                        ctl.ForeColor = Color.FromKnownColor(KnownColor.WindowText)

                End Select

            Case "linklabel"
                Dim l As LinkLabel = ctl

                If l.Tag IsNot Nothing Then
                    sField = ctl.Tag.ToString.ToLower
                End If
                Select Case sField
                    ' Here a header tag gets the header font but the note colours.
                    Case "hdr"
                        l.Font = cfgDrawing.HdrFont
                        l.BackColor = cfgDrawing.NoteBackColor
                        l.ForeColor = cfgDrawing.NoteForeColor
                    Case "note"
                        l.Font = cfgDrawing.NoteFont
                        l.BackColor = cfgDrawing.NoteBackColor
                        l.ForeColor = cfgDrawing.NoteForeColor
                    Case Else
                        l.Font = cfgDrawing.Font
                        l.BackColor = cfgDrawing.BackColor
                        l.ForeColor = cfgDrawing.ForeColor

                End Select
                ' Link and visited colours follow the chosen fore colour, so links match the
                ' surrounding text.
                l.LinkColor = l.ForeColor
                l.VisitedLinkColor = l.ForeColor

            ' Any other type, such as labels, panels or buttons, takes cfgDrawing's colours in the
            ' default case.
            Case Else
                If ctl.Tag IsNot Nothing Then
                    sField = ctl.Tag.ToString.ToLower
                End If
                Select Case sField
                    Case "hdr"
                        ctl.Font = cfgDrawing.HdrFont
                        ctl.BackColor = cfgDrawing.BackColor
                        ctl.ForeColor = cfgDrawing.ForeColor
                    Case "note"
                        ctl.Font = cfgDrawing.NoteFont
                        ctl.BackColor = cfgDrawing.NoteBackColor
                        ctl.ForeColor = cfgDrawing.NoteForeColor
                    Case Else
                        ctl.Font = cfgDrawing.Font
                        ctl.BackColor = cfgDrawing.BackColor
                        ctl.ForeColor = cfgDrawing.ForeColor

                End Select

        End Select


        'loop recursivo
        For Each c In ctl.Controls
            ' Recursion reaches containers at any depth, so one call from SetFormLayout styles a
            ' whole subtree.
            SetControlLayout(c, cfgDrawing)
        Next

    End Sub

    ''' <summary>
    ''' Sets the form icon, then sizes and places f according to resize, then styles every top-level
    ''' control. A resize of 0 leaves size and place alone. A value of 2 puts f at the origin and
    ''' sizes it to the parent's MDI client less 4 pixels each way, and 3 makes it two thirds of the
    ''' client, centred. Any other value fixes and applies a minimum of 889x500. fParent is read
    ''' only for 2 and 3; if it has no MdiClient, the size is left as it was.
    ''' </summary>
    Sub SetFormLayout(ByVal f As Form, ByVal fParent As Form, ByVal cfgdrawing As tCfgDrawing, Optional ByVal resize As Integer = 1)

        Dim i As Integer

        f.Icon = My.Resources.ico16

        'resize
        Select Case resize
            Case 0

            Case 2 'rapportino di laboratorio
                f.Location = New Point(0, 0)
                ' objChild is untyped, so bounds and Handle are resolved late, at run time.
                For Each objChild In fParent.Controls
                    If TypeOf objChild Is MdiClient Then
                        f.Size = New Size(objChild.bounds.width - 4, objChild.bounds.Height - 4)
                        Exit For
                    End If
                Next

            Case 3 '
                For Each objChild In fParent.Controls
                    If TypeOf objChild Is MdiClient Then
                        ' Example: a 900x600 client gives a 600x400 form at (150,100), a sixth of
                        ' each dimension on every side, which centres it; integer division drops
                        ' remainders.
                        f.Size = New Size((objChild.bounds.width * 2) \ 3, (objChild.bounds.Height * 2) \ 3)
                        f.Location = New Point(objChild.bounds.width \ 6, objChild.bounds.Height \ 6)
                        Exit For
                    End If
                Next

            Case Else
                ' Setting MinimumSize first stops the user shrinking the form below it, and Size
                ' then starts at that same value.
                f.MinimumSize = New Size(889, 500)

                f.Size = f.MinimumSize

        End Select

        'layout
        For Each objChild In f.Controls
            ' Only a form that hosts MDI children has an MdiClient among its controls; its colour
            ' and border are set here.
            If TypeOf objChild Is MdiClient Then
                objChild.BackColor = cfgdrawing.BackColor

                ' The window style is a Windows (User32) call, not to be had on other systems.
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    i = GetWindowLong(objChild.Handle, GWL_EXSTYLE)
                    ' Clears just the client-edge bit and keeps every other extended style bit: if
                    ' 0x200 is set in i, And Not removes it; if not, i is unchanged.
                    i = i And Not WS_EX_CLIENTEDGE
                    SetWindowLong(objChild.Handle, GWL_EXSTYLE, i)
                End If
                ' Changing the width by one pixel makes the MDI client go through a resize after
                ' its style change.
                objChild.Width = objChild.Width + 1
            End If

            ' Every top-level child, the MdiClient included, is then styled with its descendants;
            ' the untyped value is converted to Control for the ByRef parameter.
            SetControlLayout(objChild, cfgdrawing)
        Next

    End Sub


    ''' <summary>
    ''' Loads the serial port and keypad settings. If sSysDir doesn't exist it returns without
    ''' touching cfgcomm. Otherwise the defaults of 1 are set before the file check, so a missing
    ''' file yields COM=1, COM2=1 and MDM=1.
    ''' </summary>
    Sub Get_CfgComm(ByVal sSysDir As String, ByRef cfgcomm As tCfgComm)
        Dim sFile As String
        Dim StReader As IO.StreamReader
        Dim sKeys As String()

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        ' Readers also create the cfg folder, so a later Set_ call finds it in place.
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgcomm")

        cfgcomm.COM = 1
        cfgcomm.COM2 = 1
        cfgcomm.MDM = 1

        If Not IO.File.Exists(sFile) Then
            Exit Sub
        End If

        StReader = New IO.StreamReader(sFile)
        ' sFile is reused: from here on it holds the file content instead of its path.
        sFile = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sFile = DB_Decrypto(sFile)
        Call GetKeyWords(sFile, sKeys, "")

        ' Val reads a leading number and yields 0 for text, so '2' gives 2 and 'x' gives 0. Fields
        ' are read by position, in the order Set_CfgComm writes them.
        cfgcomm.COM = CInt(Val(sKeys(0)))
        cfgcomm.COM2 = CInt(Val(sKeys(1)))
        cfgcomm.MDM = CInt(Val(sKeys(2)))
        ' A zero modem value, whether stored as 0 or read from text that isn't a number, falls
        ' back to the default 1; COM and COM2 are kept as read.
        If cfgcomm.MDM = 0 Then cfgcomm.MDM = 1

    End Sub

    ''' <summary>
    ''' Rewrites the comm file as COM|COM2|MDM, passed through DB_Crypto. Deleting the old file
    ''' first means the append-mode writer starts from nothing, so the file holds only the new
    ''' record.
    ''' </summary>
    Sub Set_CfgComm(ByVal sSysDir As String, ByVal cfgcomm As tCfgComm)
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgcomm")

        If IO.File.Exists(sFile) Then
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        ' Example: COM 2, COM2 1 and MDM 1 produce '2|1|1' before encryption.
        sFile = cfgcomm.COM.ToString & "|" & cfgcomm.COM2.ToString & "|" & cfgcomm.MDM.ToString
        sFile = DB_Crypto(sFile)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()


    End Sub

    ''' <summary>
    ''' Loads branding. The cpy code chooses the default header image, logo, signature and link. If
    ''' '_cfglayout' exists, all four are replaced from it in the order imgHdr, signature, imgLogo,
    ''' link. Field p is neither set nor read here.
    ''' </summary>
    Sub Get_CfgLayout(ByVal sSysDir As String, ByRef cfglayout As tCfgLayout, Optional ByVal cpy As String = "")
        Dim sFile As String
        Dim StReader As IO.StreamReader
        Dim sKeys As String()

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfglayout")

        ' An empty or unrecognised cpy takes the Case Else defaults.
        Select Case cpy
            Case "VNT"
                cfglayout.imgHdr = "vnthdr.jpg"
                cfglayout.imgLogo = "vntlogo.bmp"
                cfglayout.signature = "Brightline Ltd" & vbCrLf & "www.brightline.example"
                cfglayout.link = "http://www.brightline.example"
            Case "VMR"
                cfglayout.imgHdr = "vmrhdr.jpg"
                cfglayout.imgLogo = "vmrlogo.jpg"
                cfglayout.signature = "Lumenhaus Ltd" & vbCrLf & "www.lumenhaus.example"
                cfglayout.link = "http://www.lumenhaus.example"
            Case "FCC"
                cfglayout.imgHdr = "fcchdr.jpg"
                cfglayout.imgLogo = "fcclogo.jpg"
                cfglayout.signature = "Steelworks Ltd" & vbCrLf & "www.steelworks.example"
                cfglayout.link = "http://www.steelworks.example"
            Case Else
                cfglayout.imgHdr = "ax_hdr.jpg"
                cfglayout.imgLogo = "ax_logo.bmp"
                cfglayout.signature = "Keystone Software Ltd" & vbCrLf & "www.keystonesoft.example"
                cfglayout.link = "http://www.keystonesoft.example"
        End Select

        If Not IO.File.Exists(sFile) Then
            Exit Sub
        End If

        StReader = New IO.StreamReader(sFile)
        sFile = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sFile = DB_Decrypto(sFile)
        Call GetKeyWords(sFile, sKeys, "")

        ' In the stored order the signature comes second, before the logo, matching the join order
        ' in Set_CfgLayout.
        cfglayout.imgHdr = sKeys(0)
        cfglayout.signature = sKeys(1)
        cfglayout.imgLogo = sKeys(2)
        cfglayout.link = sKeys(3)

    End Sub

    ''' <summary>
    ''' Writes the four branding fields joined by '|'. The file name takes cpy as a prefix, so a
    ''' non-empty cpy writes a file separate from the plain '_cfglayout'.
    ''' </summary>
    Sub Set_CfgLayout(ByVal sSysDir As String, ByVal cfglayout As tCfgLayout, Optional ByVal cpy As String = "")
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, cpy & "_cfglayout")

        If IO.File.Exists(sFile) Then
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        ' Example: header h.jpg, signature S, logo l.bmp and link L give 'h.jpg|S|l.bmp|L' before
        ' encryption.
        sFile = cfglayout.imgHdr & "|" & cfglayout.signature & "|" & cfglayout.imgLogo & "|" & cfglayout.link
        sFile = DB_Crypto(sFile)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()


    End Sub

    ''' <summary>
    ''' Loads the backup and sync folders. The defaults are 'backup' and 'archive' beside the system
    ''' folder, built from the parent of myCfg.DirSys rather than of sSysDir. A stored file replaces
    ''' both.
    ''' </summary>
    Sub Get_CfgBCK(ByVal sSysDir As String, ByRef cfgbck As tCfgBCK)
        Dim sFile As String
        Dim StReader As IO.StreamReader
        Dim sKeys As String()

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgbck")

        ' Example: with myCfg.DirSys at C:\App\sys, the defaults are C:\App\backup and
        ' C:\App\archive.
        cfgbck.BackupFolder = IO.Path.Combine(IO.Directory.GetParent(myCfg.DirSys).FullName, "backup")
        cfgbck.SincroFolder = IO.Path.Combine(IO.Directory.GetParent(myCfg.DirSys).FullName, "archive")

        If Not IO.File.Exists(sFile) Then
            Exit Sub
        End If

        StReader = New IO.StreamReader(sFile)
        sFile = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sFile = DB_Decrypto(sFile)
        Call GetKeyWords(sFile, sKeys, "")

        cfgbck.BackupFolder = sKeys(0)
        cfgbck.SincroFolder = sKeys(1)

    End Sub

    ''' <summary>
    ''' Rewrites the backup file as BackupFolder|SincroFolder, the order Get_CfgBCK reads back.
    ''' </summary>
    Sub Set_CfgBCK(ByVal sSysDir As String, ByVal cfgbck As tCfgBCK)
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgbck")

        If IO.File.Exists(sFile) Then
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        sFile = cfgbck.BackupFolder & "|" & cfgbck.SincroFolder
        sFile = DB_Crypto(sFile)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()


    End Sub

    ''' <summary>
    ''' Loads the speech voice index. It defaults to 0 when the file is missing, and text that isn't
    ''' a number also yields 0 through Val.
    ''' </summary>
    Sub Get_CfgTTS(ByVal sSysDir As String, ByRef cfgtts As tCfgTTS)
        Dim sFile As String
        Dim StReader As IO.StreamReader
        Dim sKeys As String()

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgtts")

        cfgtts.VoiceIX = 0

        If Not IO.File.Exists(sFile) Then Exit Sub

        StReader = New IO.StreamReader(sFile)
        sFile = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sFile = DB_Decrypto(sFile)
        Call GetKeyWords(sFile, sKeys, "")

        cfgtts.VoiceIX = CInt(Val(sKeys(0)))


    End Sub

    ''' <summary>
    ''' Stores VoiceIX alone, with no separator; deleting first and then appending leaves only this
    ''' value in the file.
    ''' </summary>
    Sub Set_CfgTTS(ByVal sSysDir As String, ByVal cfgtts As tCfgTTS)
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgtts")

        If IO.File.Exists(sFile) Then
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        sFile = cfgtts.VoiceIX.ToString
        sFile = DB_Crypto(sFile)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()


    End Sub

    ''' <summary>
    ''' Loads general options from cpy &amp; '_cfggeneral'. The defaults are icon_size 32 and mdi 0,
    ''' with trash 1 for an empty cpy and 0 otherwise. When the file exists, only trash comes from
    ''' it, as the third field; icon_size and mdi are set back to 32 and 0.
    ''' </summary>
    Sub Get_CfgGeneral(ByVal sSysDir As String, ByRef cfggeneral As tCfgGeneral, Optional ByVal cpy As String = "")
        Dim sFile As String
        Dim StReader As IO.StreamReader
        Dim sKeys As String()

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, cpy & "_cfggeneral")

        cfggeneral.icon_size = 32
        cfggeneral.mdi = 0
        If cpy.Length = 0 Then
            cfggeneral.trash = 1
        Else
            cfggeneral.trash = 0
        End If

        If Not IO.File.Exists(sFile) Then Exit Sub

        StReader = New IO.StreamReader(sFile)
        sFile = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sFile = DB_Decrypto(sFile)
        Call GetKeyWords(sFile, sKeys, "")


        cfggeneral.icon_size = 32
        cfggeneral.mdi = 0
        ' CInt on the raw text, without Val, raises an exception when the field isn't numeric, and
        ' nothing here catches it.
        cfggeneral.trash = CInt(sKeys(2))


    End Sub

    ''' <summary>
    ''' Writes icon_size|mdi|trash under the same cpy-prefixed name Get_CfgGeneral reads, so each
    ''' cpy keeps its own general options.
    ''' </summary>
    Sub Set_CfgGeneral(ByVal sSysDir As String, ByVal cfggeneral As tCfgGeneral, Optional ByVal cpy As String = "")
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        If Not IO.Directory.Exists(sSysDir) Then Exit Sub

        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, cpy & "_cfggeneral")

        If IO.File.Exists(sFile) Then 'overwritten file
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        ' Example: 32, 0 and 1 are stored as '32|0|1'; the reader takes the third field.
        sFile = cfggeneral.icon_size.ToString & "|" & cfggeneral.mdi.ToString & "|" & cfggeneral.trash.ToString
        sFile = DB_Crypto(sFile)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the language number, which is 1 when sSysDir or the file is missing. The whole
    ''' decrypted text goes through Val, so '3' gives 3, while text that isn't a number gives 0
    ''' rather than the default 1.
    ''' </summary>
    Function Get_CfgLanguage(ByVal sSysDir As String, Optional ByVal cpy As String = "") As Integer
        Dim iL As Integer = 1 'default language
        Dim sFile As String
        Dim StReader As IO.StreamReader
        Dim sTmp As String


        If Not IO.Directory.Exists(sSysDir) Then Return iL

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, cpy & "_cfglanguage")

        If Not IO.File.Exists(sFile) Then Return iL

        StReader = New IO.StreamReader(sFile)
        sTmp = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sTmp = DB_Decrypto(sTmp)
        iL = CInt(Val(sTmp))

        Return iL

    End Function

    ''' <summary>
    ''' Stores the language number alone, encrypted, under the same cpy-prefixed name
    ''' Get_CfgLanguage reads.
    ''' </summary>
    Sub Set_CfgLanguage(ByVal sSysDir As String, ByVal softwarelanguage As Integer, Optional ByVal cpy As String = "")
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        If Not IO.Directory.Exists(sSysDir) Then Exit Sub

        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, cpy & "_cfglanguage")

        If IO.File.Exists(sFile) Then 'overwritten file
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        sFile = DB_Crypto(softwarelanguage.ToString)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()

    End Sub

    ''' <summary>
    ''' Loads program options from '_cfgprg', whose name has no cpy prefix. cpy only picks the
    ''' default prg_adv: 1 for 'VMR', else 0. The other defaults are cdir_all, cdir_p1 and cdir_p2
    ''' set to 1, and cdir_p3, cdir_p4 and cdir_fd set to 0.
    ''' </summary>
    Sub Get_CfgPrg(ByVal sSysDir As String, ByRef cfgprg As tCfgPrg, Optional ByVal cpy As String = "")
        Dim sFile As String
        Dim StReader As IO.StreamReader
        Dim sKeys As String()

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgprg")

        If cpy = "VMR" Then
            cfgprg.prg_adv = 1
        Else
            cfgprg.prg_adv = 0
        End If

        cfgprg.cdir_all = 1
        cfgprg.cdir_p1 = 1
        cfgprg.cdir_p2 = 1
        cfgprg.cdir_p3 = 0
        cfgprg.cdir_p4 = 0
        cfgprg.cdir_fd = 0

        If Not IO.File.Exists(sFile) Then Exit Sub

        StReader = New IO.StreamReader(sFile)
        sFile = StReader.ReadToEnd()
        StReader.Close()
        StReader.Dispose()

        sFile = DB_Decrypto(sFile)
        Call GetKeyWords(sFile, sKeys, "")

        ' Fields are assigned in order. If reading stops at a missing or failing field, the ones
        ' before it keep the file's values and the rest keep the defaults set above; the exception
        ' is dropped.
        Try
            cfgprg.prg_adv = CInt(Val(sKeys(0)))

            cfgprg.cdir_all = CInt(Val(sKeys(1)))
            cfgprg.cdir_p1 = CInt(Val(sKeys(2)))
            cfgprg.cdir_p2 = CInt(Val(sKeys(3)))
            cfgprg.cdir_p3 = CInt(Val(sKeys(4)))
            cfgprg.cdir_p4 = CInt(Val(sKeys(5)))
            cfgprg.cdir_fd = CInt(Val(sKeys(6)))

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes the seven program options joined by '|', in the index order Get_CfgPrg reads, for
    ''' example '0|1|1|1|0|0|0'.
    ''' </summary>
    Sub Set_CfgPrg(ByVal sSysDir As String, ByVal cfgprg As tCfgPrg)
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        If Not IO.Directory.Exists(sSysDir) Then
            Exit Sub
        End If

        'check cfg dir
        sFile = IO.Path.Combine(sSysDir, "cfg")
        If Not IO.Directory.Exists(sFile) Then
            IO.Directory.CreateDirectory(sFile)
        End If
        sFile = IO.Path.Combine(sFile, "_cfgprg")

        If IO.File.Exists(sFile) Then
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        sFile = cfgprg.prg_adv.ToString & "|" & cfgprg.cdir_all.ToString & "|" & cfgprg.cdir_p1.ToString & "|" & cfgprg.cdir_p2.ToString _
        & "|" & cfgprg.cdir_p3.ToString & "|" & cfgprg.cdir_p4.ToString _
        & "|" & cfgprg.cdir_fd.ToString
        sFile = DB_Crypto(sFile)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()
    End Sub

    ''' <summary>
    ''' Stores the operator's UID and PWD as UID|PWD, encrypted, in the _lgn file inside sDirExe. It
    ''' does not check that the folder exists, so a missing sDirExe makes the writer throw. ID, LVL
    ''' and IMG are not written, and op is not changed.
    ''' </summary>
    Public Sub SetLogin(ByRef op As tOper, ByVal sDirExe As String)
        Dim sFile As String
        Dim StWriter As IO.StreamWriter

        sFile = IO.Path.Combine(sDirExe, cLoginFileName)

        If IO.File.Exists(sFile) Then 'overwritten file
            IO.File.Delete(sFile)
        End If

        StWriter = New IO.StreamWriter(sFile, True)
        sFile = op.UID & "|" & op.PWD
        sFile = DB_Crypto(sFile)
        StWriter.Write(sFile)
        StWriter.Close()
        StWriter.Dispose()

    End Sub

    ''' <summary>
    ''' Communication settings, stored by Set_CfgComm in the order COM, COM2, MDM.
    ''' </summary>
    Public Structure tCfgComm
        Dim COM As Integer 'COM1-COM2
        Dim COM2 As Integer '1 o 2
        Dim MDM As Integer '1 tastierino - Pal 950
    End Structure

    ''' <summary>
    ''' Fonts and colours for SetControlLayout, which reads Font, HdrFont, NoteFont, BackColor,
    ''' ForeColor and the two note colours.
    ''' </summary>
    Public Structure tCfgDrawing
        'common for all drawing
        Dim Font As Drawing.Font
        Dim FontBold As Drawing.Font
        Dim BackColor As Drawing.Color
        Dim ForeColor As Drawing.Color

        'for header
        Dim HdrFont As Drawing.Font
        Dim HdrBackColor As Drawing.Color
        Dim HdrForeColor As Drawing.Color

        'for note
        Dim NoteFont As Drawing.Font
        Dim NoteBackColor As Drawing.Color
        Dim NoteForeColor As Drawing.Color

    End Structure

    ''' <summary>
    ''' General options; after a reload from file with the system folder present, only trash keeps
    ''' its stored value, and icon_size and mdi come back as 32 and 0.
    ''' </summary>
    Public Structure tCfgGeneral
        Dim icon_size As Integer
        Dim mdi As Integer
        Dim trash As Integer
    End Structure

    ''' <summary>
    ''' Branding record; p is not part of the stored file.
    ''' </summary>
    Public Structure tCfgLayout
        Dim imgHdr As String
        Dim imgLogo As String 'image
        Dim signature As String
        Dim link As String  'home page
        Dim p As tPage

    End Structure

    ''' <summary>
    ''' Program options, stored as seven integers in declaration order.
    ''' </summary>
    Public Structure tCfgPrg
        Dim prg_adv As Integer

        Dim cdir_all As Integer 'tutto (row+ rig, man fatt prz, man alt, op_list...)
        Dim cdir_p1 As Integer 'prodotto
        Dim cdir_p2 As Integer 'anagrafiche
        Dim cdir_p3 As Integer 'reserved
        Dim cdir_p4 As Integer 'reserved
        Dim cdir_fd As Integer
    End Structure

    ''' <summary>
    ''' Backup and sync folder paths; Set_CfgBCK stores both.
    ''' </summary>
    Structure tCfgBCK
        Dim BackupFolder As String
        Dim SincroFolder As String
    End Structure

    Structure tCfgTTS
        Dim VoiceIX As Integer 'index array collection voices
    End Structure

    ''' <summary>
    ''' Operator record; SetLogin saves only UID and PWD.
    ''' </summary>
    Public Structure tOper
        Dim ID As Long
        Dim UID As String
        Dim PWD As String
        Dim LVL As Integer
        Dim IMG As String
    End Structure

    ''' <summary>
    ''' Page geometry held in tCfgLayout.p; nothing in this module reads or writes it.
    ''' </summary>
    Public Structure tPage
        Dim Width As Integer
        Dim Height As Integer
        Dim MarginL As Integer
        Dim MarginT As Integer
        Dim MarginR As Integer
        Dim MarginB As Integer
        Dim BodyT As Integer
        Dim BodyB As Integer
        Dim BodyW As Integer
    End Structure

End Module
