' Edits the settings for two audio alarms. On load, it reads the audio config from the system
' directory into myCfgAudio and fills two checkbox and file-name pairs. OK writes the pairs back
' and saves them, while Cancel closes without saving. The text boxes hold bare file names that the
' play links and the browse step resolve against the config directory.
Imports System.IO

Public Class fCfgRec

    Private Function OFD_GetAudioFile(s As String) As String
        Dim f As String = ""

        OFD.Multiselect = False
        OFD.InitialDirectory = myCfg.DirCfg
        OFD.FileName = s
        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A file already in the config directory is used in place. Otherwise it is copied to
            ' the path that GetFirstFileName returns for that directory. If the dialog is
            ' cancelled, the result stays empty.
            If Path.GetDirectoryName(OFD.FileName) = myCfg.DirCfg Then
                f = OFD.FileName
            Else
                f = GetFirstFileName(myCfg.DirCfg, Path.GetFileName(OFD.FileName))
                System.IO.File.Copy(OFD.FileName, f)
            End If
        End If

        Return f
    End Function

    Private Sub fCfgRec_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)

        lblPlay1.Text = lblPlay1.Text.ToUpper & StrDup(5, " ")
        lblPlay2.Text = lblPlay2.Text.ToUpper & StrDup(5, " ")

        Get_CfgAudio(myCfg.DirSys, myCfgAudio)

        chk1.Checked = CBool(myCfgAudio.active)
        txt1.Text = myCfgAudio.alarm

        chk2.Checked = CBool(myCfgAudio.active2)
        txt2.Text = myCfgAudio.alarm2

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' CInt(True) is -1 in VB, so Math.Abs stores 1 for checked and 0 for unchecked.
        myCfgAudio.active = Math.Abs(CInt(chk1.Checked))
        myCfgAudio.alarm = txt1.Text
        myCfgAudio.active2 = Math.Abs(CInt(chk2.Checked))
        myCfgAudio.alarm2 = txt2.Text

        Set_CfgAudio(myCfg.DirSys, myCfgAudio)
        Close()
    End Sub

    Private Sub lblPlay1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPlay1.LinkClicked
        My.Computer.Audio.Play(Path.Combine(myCfg.DirCfg, txt1.Text))
    End Sub

    Private Sub lblPlay2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPlay2.LinkClicked
        My.Computer.Audio.Play(Path.Combine(myCfg.DirCfg, txt2.Text))
    End Sub

    Private Sub btn1_Click(sender As Object, e As EventArgs) Handles btn1.Click
        Dim s As String = OFD_GetAudioFile(txt1.Text)
        ' The text box keeps only the name, because playing a sound combines it with the config
        ' directory.
        If s <> "" Then txt1.Text = Path.GetFileName(OFD.FileName)
    End Sub

    Private Sub btn2_Click(sender As Object, e As EventArgs) Handles btn2.Click
        Dim s As String = OFD_GetAudioFile(txt2.Text)
        If s <> "" Then txt2.Text = Path.GetFileName(OFD.FileName)
    End Sub
End Class
