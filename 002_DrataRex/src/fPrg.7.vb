' Keeps the form's menus, toolbar and keypad popups in step with the connection state held in
' myComm, and turns user clicks into numbered commands passed to myComm.SetCommand. CmdMenuHandler
' derives its Enabled and Visible flags from myComm's flags and from Prg(0), so it has to run
' again whenever those change. aCMD_Click and SendCommand act only while myComm.IsRunning is true.
' aCMD_Click encodes the ListView items selected in one group either as one command per item or as
' a single bitmask. ResetStato, RefreshStato and RefreshStatoChanged share the four ListViews lsw1
' to lsw4 and myComm.Stato: the first blanks them, the second redraws every item, and the third
' redraws only the item keys queued in vIT and then empties that queue.
Imports System.IO
Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

#Region "Func/Sub"
    ''' <summary>
    ''' On Error Resume Next skips any assignment that fails, so the remaining flags are still set.
    ''' When Prg(0) is 17 the start/stop, web, cloud and communication items are off; when it is 14
    ''' the memory items are off and hidden.
    ''' </summary>
    Private Sub CmdMenuHandler()
        On Error Resume Next
        mnuComm.Enabled = myComm.Prg(0) <> 17
        mnuViewCdir.Enabled = mnuComm.Enabled
        mnuPrint.Enabled = tbsMain.SelectedTab Is tabPRG And myComm.IsRunning = 0
        mnuMyWeb.Enabled = myComm.Prg(0) <> 17 And tbsMain.SelectedTab Is tabPRG
        mnuCloudReg.Enabled = myComm.Prg(0) <> 17 And tbsMain.SelectedTab Is tabPRG
        mnuTxtExport.Enabled = mnuPrint.Enabled
        mnuTxtImport.Enabled = mnuPrint.Enabled
        cmnuGrdEdit.Enabled = tbsMain.SelectedTab Is tabPRG

        mnuStart.Enabled = myComm.Prg(0) <> 17 And myComm.IsRunning = False
        mnuStop.Enabled = myComm.Prg(0) <> 17 And myComm.IsRunning

        mnuStart.Visible = myComm.Prg(0) <> 17
        mnuStop.Visible = mnuStart.Visible
        mnuStopSep.Visible = True

        ' bEnable gates every action that starts a transfer and needs a connection with no command
        ' in progress. bConn alone gates the stop items, which must stay usable while a transfer
        ' is running.
        Dim bEnable As Boolean = myComm.IsConnected And Not myComm.ExecutingCommand
        Dim bConn As Boolean = myComm.IsConnected
        mnuMem.Enabled = bEnable And myComm.Prg(0) <> 14
        mnuSend.Enabled = bEnable
        mnuSendNoCode.Enabled = bEnable
        mnuRec.Enabled = bEnable
        mnuTest.Enabled = bEnable
        mnuUpdateFW.Enabled = bEnable And Val(mnuUpdateFW.Tag) > 0
        ' Each stop item is enabled only while its own transfer flag is set. The firmware items
        ' also need a positive numeric Tag; Val gives 0 for an empty or non-numeric Tag, which
        ' keeps them off.
        mnuMemStop.Enabled = bConn And myComm.DownloadingMemory And myComm.Prg(0) <> 14
        mnuSendStop.Enabled = bConn And myComm.SendingPrg
        mnuRecStop.Enabled = bConn And myComm.DownloadingPrg
        mnuStopUpdateFW.Enabled = bConn And myComm.SendingFw And Val(mnuUpdateFW.Tag) > 0

        cmnuTrw1Rec.Enabled = bEnable
        cmnuTrw1Send.Enabled = bEnable
        cmnuTrw2Rec.Enabled = bEnable
        cmnuTrw2Send.Enabled = bEnable
        cmnuGrdRec.Enabled = bEnable
        cmnuGrdSend.Enabled = bEnable

        ' Stop items are shown only when usable, and they hide their start counterparts, so each
        ' start/stop pair shows just one entry at a time.
        mnuMemStop.Visible = mnuMemStop.Enabled
        mnuSendStop.Visible = mnuSendStop.Enabled
        mnuRecStop.Visible = mnuRecStop.Enabled
        mnuStopUpdateFW.Visible = mnuStopUpdateFW.Enabled
        mnuMem.Visible = Not mnuMemStop.Visible And myComm.Prg(0) <> 14
        mnuSend.Visible = Not mnuSendStop.Visible
        mnuSendNoCode.Visible = Not mnuSendStop.Visible
        mnuRec.Visible = Not mnuRecStop.Visible
        mnuTest.Visible = True
        mnuUpdateFW.Visible = Val(mnuUpdateFW.Tag) > 0
        mnuMemSep.Visible = True
        mnuRecSep.Visible = True
        ' Context entries stay visible whenever the program can be started, even with no
        ' connection, in which case they appear disabled.
        cmnuTrw1Rec.Visible = mnuStart.Enabled Or cmnuTrw1Rec.Enabled
        cmnuTrw1Send.Visible = mnuStart.Enabled Or cmnuTrw1Send.Enabled
        cmnuTrw2Rec.Visible = mnuStart.Enabled Or cmnuTrw2Rec.Enabled
        cmnuTrw2Send.Visible = mnuStart.Enabled Or cmnuTrw2Send.Enabled
        cmnuGrdRec.Visible = mnuStart.Enabled Or cmnuGrdRec.Enabled
        cmnuGrdSend.Visible = mnuStart.Enabled Or cmnuGrdSend.Enabled
        cmnuGrdSep.Visible = cmnuGrdRec.Visible

        'Toolbar
        btnPrint.Enabled = mnuPrint.Enabled
        ' Toolbar buttons copy the menu flags computed above, so this block must come after them.
        btnStart.Enabled = mnuStart.Enabled
        btnStop.Enabled = mnuStop.Enabled
        btnMem.Enabled = mnuMem.Enabled
        btnMemStop.Enabled = mnuMemStop.Enabled
        btnUpload.Enabled = mnuSend.Enabled
        btnUploadStop.Enabled = mnuSendStop.Enabled
        btnDownload.Enabled = mnuRec.Enabled
        btnDownloadStop.Enabled = mnuRecStop.Enabled
        btnTest.Enabled = mnuTest.Enabled
        btnMemStop.Visible = mnuMemStop.Enabled
        btnUploadStop.Visible = mnuSendStop.Enabled
        btnDownloadStop.Visible = mnuRecStop.Enabled
        btnStart.Visible = myComm.Prg(0) <> 17
        btnStop.Visible = btnStart.Visible
        btnMem.Visible = Not btnMemStop.Visible
        btnUpload.Visible = Not btnUploadStop.Visible
        btnDownload.Visible = Not btnDownloadStop.Visible
        btnTest.Visible = btnStop.Visible
        sep.Visible = btnStart.Visible
        sepT.Visible = btnStart.Visible

        'Popup tastiera
        If Not IsNothing(aCMD) Then
            ' Keypad buttons and popup entries follow bEnable; Nothing arrays and Nothing entries
            ' are skipped.
            For i As Integer = 0 To aCMD.Length - 1
                If Not IsNothing(aCMD(i)) Then aCMD(i).Enabled = bEnable
            Next
        End If
        If Not IsNothing(aCMNU) Then
            For i As Integer = 0 To aCMNU.Length - 1
                If Not IsNothing(aCMNU(i)) Then aCMNU(i).Enabled = bEnable
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sender names have the form prefix|table|index. The table is the ListView group key and gives
    ''' the object ID, and index is the command number passed to SetCommand. The last character of
    ''' prefix picks the list: a name like "x3|grp|7" selects lsw3, group grp and command 7, and any
    ''' digit other than 2, 3 or 4 picks lsw1.
    ''' </summary>
    Private Sub aCMD_Click(sender As Object, e As EventArgs)
        If Not myComm.IsRunning Then Exit Sub
        Dim iPos As Integer = InStr(sender.name, "|", CompareMethod.Text)
        ' A name without both separators sends nothing.
        If iPos <= 0 Then Exit Sub
        Dim sObj As String = Mid(sender.name, iPos + Len("|"))
        Dim iPos2 As Integer = InStr(sObj, "|", CompareMethod.Text)
        If iPos2 <= 0 Then Exit Sub
        Dim sTable As String = Strings.Left(sObj, iPos2 - 1)
        Dim iObjID As Integer = GetObjID(sTable)
        Dim iIX As Integer = CInt(Val(Mid(sObj, iPos2 + Len("|"))))
        sObj = Strings.Left(sender.name, iPos - 1)

        Dim s As ListView
        Dim tmpTag As Double = Val(Strings.Right(sObj, 1))
        Select Case tmpTag
            Case 2
                s = lsw2
            Case 3
                s = lsw3
            Case 4
                s = lsw4
            Case Else
                s = lsw1
        End Select
        ' Deselects every item outside the target group and every item still at ImageIndex 0.
        ' Because ResetStato sets all images to 0, nothing can be sent until a refresh gives the
        ' items other images.
        For iPos2 = 0 To s.Items.Count - 1
            If Not (s.Items.Item(iPos2).Group Is s.Groups.Item(sTable) _
                    And s.Items.Item(iPos2).ImageIndex <> 0) Then
                s.Items.Item(iPos2).Selected = False
            End If
        Next
        If s.SelectedItems.Count = 0 Then Exit Sub
        Dim SingleCommand As Boolean = False
        ' Object ID 2 with command 9, and IDs 5, 9, 16, 17, 24 and 55, send one command per
        ' selected item instead of one bitmask.
        Select Case iObjID
            Case 2
                SingleCommand = iIX = 9
            Case 5, 9, 16, 17, 24, 55
                SingleCommand = True
        End Select


        Dim vB As New List(Of Byte)
        If SingleCommand Then
            Select Case iObjID
                Case 16, 55
                    ' IDs 16 and 55 send one command with an empty buffer, whatever the number of
                    ' selected items.
                    myComm.SetCommand(iIX, vB, sender.text)
                Case 2
                    For Each it As Object In s.SelectedItems
                        If it.imageindex <> 0 Then
                            vB.Clear()
                            ' Builds three bytes: a 1, then the item number (the name text after
                            ' the table name) split into high and low bytes. Item 300 gives 1, 1,
                            ' 44.
                            vB.Add(1)
                            vB.Add((Val(Mid(it.name, sTable.Length + 1))) \ 256)
                            vB.Add((Val(Mid(it.name, sTable.Length + 1))) Mod 256)
                            myComm.SetCommand(iIX, vB, sender.text)
                        End If
                    Next
                Case 5, 9, 17, 24
                    For Each it As Object In s.SelectedItems
                        If it.imageindex <> 0 Then
                            vB.Clear()
                            ' One byte holding the item number, sent as a separate command for
                            ' each item.
                            vB.Add(Val(Mid(it.name, sTable.Length + 1)))
                            myComm.SetCommand(iIX, vB, sender.text)
                        End If
                    Next
                Case Else
            End Select
            Exit Sub
        End If

        Dim aValue() As String
        ' The first keyword of the group Tag is the item count iMaxi, which sizes the bitmask.
        GetKeyWords(s.Groups(sTable).Tag, aValue, "")
        Dim iMaxi As Integer = CInt(Val(aValue(0)))

        Select Case iObjID
            Case 3
                ' For ID 3, byte 0 stays zero and bits start at byte 1. iMaxi 16 gives bytes 0 to
                ' 2, and item 10 (iPos2 9) sets 2 in byte 2; one more byte is added when iMaxi is
                ' not a multiple of 8.
                For iPos2 = 0 To iMaxi \ 8
                    vB.Add(0)
                Next
                If iMaxi Mod 8 <> 0 Then
                    vB.Add(0) 'ultimo byte
                End If
                For Each it As Object In s.SelectedItems
                    If it.imageindex <> 0 Then
                        iPos2 = CInt(Val(Mid(it.name, sTable.Length + 1)) - 1)
                        vB.Item(iPos2 \ 8 + 1) = vB.Item(iPos2 \ 8 + 1) Or (2 ^ (iPos2 Mod 8))
                    End If
                Next
            Case 15
                ' The count comes from pnl_obj for the panel type in Prg(0). Every selected item
                ' sets bit (n-1) Mod 8 of byte 0 only, so items 2 and 10 both set 2.
                iMaxi = CInt(GetFieldValue("SELECT maxi FROM pnl_obj WHERE obj='" & GetObj(3) & "' AND pnl=" & myComm.Prg(0).ToString, "maxi", cnMain))
                For iPos2 = 0 To iMaxi \ 8
                    vB.Add(0)
                Next
                If iMaxi Mod 8 <> 0 Then
                    vB.Add(0) 'ultimo byte
                End If
                For Each it As Object In s.SelectedItems
                    If it.imageindex <> 0 Then
                        iPos2 = CInt(Val(Mid(it.name, sTable.Length + 1)) - 1)
                        vB.Item(0) = vB.Item(0) Or (2 ^ (iPos2 Mod 8))
                    End If
                Next
            Case Else
                ' Plain bitmask: item n sets bit (n-1) Mod 8 of byte (n-1)\8. iMaxi 12 gives 2
                ' bytes, and item 12 sets 8 in byte 1; with iMaxi 0 the buffer stays empty.
                For iPos2 = 0 To (iMaxi \ 8 - 1)
                    vB.Add(0)
                Next
                If iMaxi Mod 8 <> 0 Then
                    vB.Add(0) 'ultimo byte
                End If
                For Each it As Object In s.SelectedItems
                    If it.imageindex <> 0 Then
                        iPos2 = CInt(Val(Mid(it.name, sTable.Length + 1)) - 1)
                        vB.Item(iPos2 \ 8) = vB.Item(iPos2 \ 8) Or (2 ^ (iPos2 Mod 8))
                    End If
                Next
        End Select
        myComm.SetCommand(iIX, vB, sender.text)
    End Sub

    ''' <summary>
    ''' Maps each toolbar or menu click to a command code. Names not listed reach Case Else and send
    ''' nothing.
    ''' </summary>
    Private Sub SendCommand(sender As Object, e As EventArgs) Handles btnUpload.Click, mnuSend.Click, mnuSendNoCode.Click,
        btnDownload.Click, mnuRec.Click, mnuMem.Click, btnMem.Click,
        mnuMemStop.Click, btnMemStop.Click, mnuSendStop.Click, btnUploadStop.Click, mnuRecStop.Click, btnDownloadStop.Click, mnuStopUpdateFW.Click
        If Not myComm.IsRunning Then Exit Sub
        Dim vBuff As New List(Of Byte)
        Select Case sender.name
            Case btnMem.Name, mnuMem.Name
                myComm.SetCommand(16, Nothing, sender.text)
            Case btnMemStop.Name, mnuMemStop.Name
                myComm.SetCommand(37, Nothing, sender.text)
            Case btnUpload.Name, mnuSendNoCode.Name, mnuSend.Name
                ' Upload asks for confirmation first, with Cancel as the default button. On OK the
                ' current program bytes overwrite myPrgFile before the command is issued.
                Select Case MsgBox(GetTXT(1782, cnMain), MsgBoxStyle.Information Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, myCfg.SoftwareName)
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
                File.WriteAllBytes(myPrgFile, myComm.Prg.ToArray)
                ' mnuSend issues 11, while btnUpload and mnuSendNoCode issue 17.
                If sender.name = mnuSend.Name Then
                    myComm.SetCommand(11, Nothing, sender.text)
                Else
                    myComm.SetCommand(17, Nothing, sender.text)
                End If

            Case btnUploadStop.Name, mnuSendStop.Name
                myComm.SetCommand(35, Nothing, sender.text)
            Case btnDownload.Name, mnuRec.Name
                myComm.SetCommand(10, Nothing, sender.text)
            Case btnDownloadStop.Name, mnuRecStop.Name
                myComm.SetCommand(36, Nothing, sender.text)
            Case mnuStopUpdateFW.Name
                myComm.SetCommand(132, Nothing, sender.text)
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Returns all four lists to the disconnected look: image 0, the list's own colors, and subitem
    ''' 1 set to sNotConnected.
    ''' </summary>
    Private Sub ResetStato()
        For k As Integer = 1 To 4
            Dim ls As ListView
            Select Case k
                Case 1
                    ls = lsw1
                Case 2
                    ls = lsw2
                Case 3
                    ls = lsw3
                Case 4
                    ls = lsw4
            End Select
            ls.BeginUpdate()

            For Each it As ListViewItem In ls.Items
                it.ImageIndex = 0
                it.ForeColor = ls.ForeColor
                it.BackColor = ls.BackColor
                ' A non-empty Tag holds the item's saved text. It is written back into Text and
                ' then cleared, so a second reset leaves Text unchanged.
                If it.Tag <> "" Then
                    it.Text = it.Tag
                    it.Tag = ""
                End If
                it.SubItems.Item(1).Text = sNotConnected
            Next
            ls.EndUpdate()
        Next k
        ResetStatoRadio()
        ' Stato is emptied after the lists so later refreshes start from no state; this is skipped
        ' when Stato is Nothing.
        If Not IsNothing(myComm.Stato) Then
            myComm.Stato.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Aggiorna gli item dello stato in base all'array myComm.Stato 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshStato()
        ' Can be called from other threads. Invoke reruns the method on the UI thread and waits
        ' for it to finish.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshStato))
        Else
            Dim ls As ListView
            Dim it As ListViewItem

            For k As Integer = 1 To 4
                Select Case k
                    Case 1
                        ls = lsw1
                    Case 2
                        ls = lsw2
                    Case 3
                        ls = lsw3
                    Case 4
                        ls = lsw4
                End Select
                ls.BeginUpdate()
                For Each gr In ls.Items
                    ' A failure on one item is swallowed so the other items and lists still
                    ' refresh.
                    Try
                        it = CType(gr, ListViewItem)
                        RefreshItem(it, ls.SmallImageList, myComm.Stato, myComm.Prg(0), cnMain)
                    Catch
                    End Try
                Next
                ls.EndUpdate()
            Next k
            RefreshStatoRadio()
        End If
    End Sub
    ' ottimizzazione dedicata agli ingressi
    Private Sub RefreshStatoChanged()
        ' vIT holds the keys of changed items; when it is Nothing nothing is refreshed.
        If IsNothing(vIT) Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf RefreshStatoChanged))
        Else
            Dim ls As ListView
            Dim it As ListViewItem

            For k As Integer = 1 To 4
                Select Case k
                    Case 1
                        ls = lsw1
                    Case 2
                        ls = lsw2
                    Case 3
                        ls = lsw3
                    Case 4
                        ls = lsw4
                End Select
                For i = 0 To vIT.Count - 1
                    Dim tb As String
                    Console.WriteLine(vIT(i).ToString)
                    ' Keys that start with the radio-output prefix and are longer than
                    ' GetObj(6601) also refresh the flp panel named prefix|index. The index is the
                    ' number from character 5 onwards, and a missing panel is ignored by the
                    ' catch.
                    tb = GetObj(66) ' uscita radio
                    If vIT(i).ToString.StartsWith(tb) And vIT(i).ToString.Length > GetObj(6601).Length Then
                        Dim tb2 As String = Strings.Left(vIT(i), 4)
                        If vIT(i).ToString.StartsWith(GetObj(6602)) Then tb2 = GetObj(6601)
                        Dim iIX As Integer = CInt(Val(Mid(vIT(i), 5)))
                        Try
                            RefreshStatoRadioBox(CType(flp.Controls(tb & "|" & iIX.ToString), Panel))
                        Catch ex As Exception
                        End Try
                    End If
                    tb = GetObj(65) ' ingresso radio
                    ' Same handling for radio inputs, using GetObj(65) and GetObj(6501).
                    If vIT(i).ToString.StartsWith(tb) And vIT(i).ToString.Length > GetObj(6501).Length Then
                        Dim tb3 As String = Strings.Left(vIT(i), 4)
                        If vIT(i).ToString.StartsWith(GetObj(6502)) Then tb3 = GetObj(6501)
                        Dim iIX As Integer = CInt(Val(Mid(vIT(i), 5)))
                        Try
                            RefreshStatoRadioBox(CType(flp.Controls(tb & "|" & iIX.ToString), Panel))
                        Catch ex As Exception
                        End Try
                    End If
                    ' Each queued key is looked up in every list; when the lookup yields Nothing,
                    ' that list is skipped.
                    it = ls.Items.Item(vIT(i))
                    If Not IsNothing(it) Then
                        RefreshItem(it, ls.SmallImageList, myComm.Stato, myComm.Prg(0), cnMain)
                        it = Nothing
                    End If
                Next
            Next k
            ' The queue is emptied only after all four lists are done, so each key is applied to
            ' every list once.
            vIT.Clear()

        End If

    End Sub
#End Region 'Func/Sub


End Class
