' Lets the user pick an installed speech voice, try it on typed text, and save the choice as an
' index. On load the form reads the saved settings, lists the installed voices in the order the
' synthesizer returns them, and restores the stored index. The combo position doubles as the
' voice's position in that list.
Imports System.Collections.ObjectModel
Imports System.Speech.Synthesis

Public Class fCfgTTS
    Private WithEvents sps As SpeechSynthesizer
    Private Sub LoadInstalledVoices()
        sps = New SpeechSynthesizer
        sps.Volume = 100
        sps.Rate = 0

        Dim vc As ReadOnlyCollection(Of InstalledVoice) = sps.GetInstalledVoices
        For i = 0 To vc.Count - 1
            cmb.Items.Add(vc(i).VoiceInfo.Name & " " & vc(i).VoiceInfo.Culture.DisplayName)
        Next
        btnAudio.Enabled = vc.Count > 0
        Try
            ' An out-of-range stored index throws, so the fallback leaves nothing selected, which
            ' Play ignores.
            cmb.SelectedIndex = myCfgTTS.VoiceIX
        Catch ex As Exception
            cmb.SelectedIndex = -1
        End Try
    End Sub
    Private Sub fCfgTTS_Load(sender As Object, e As EventArgs) Handles Me.Load
        GetAllTXT(Me, Nothing, cnMain)

        SetFormLayout(Me, fMain, myCfgDrawing, 0)

        Get_CfgTTS(myCfg.DirSys, myCfgTTS)

        LoadInstalledVoices()
    End Sub

    Private Sub Play(sender As Object, e As EventArgs) Handles btnAudio.Click
        If txt.Text.Length = 0 Then Exit Sub
        If cmb.SelectedIndex < 0 Then Exit Sub

        ' SpeakCompleted re-enables the button, so only one test plays at a time.
        btnAudio.Enabled = False
        Dim vc As ReadOnlyCollection(Of InstalledVoice) = sps.GetInstalledVoices
        ' Relies on the list coming back in the same order used to fill the combo.
        sps.SelectVoice(vc(cmb.SelectedIndex).VoiceInfo.Name)
        sps.SetOutputToDefaultAudioDevice()
        sps.SpeakAsync(txt.Text)
    End Sub
    Private Sub sps_SpeakCompleted(sender As Object, e As SpeakCompletedEventArgs) Handles sps.SpeakCompleted
        sps.SpeakAsyncCancelAll()
        btnAudio.Enabled = True
    End Sub

    Private Sub fCfgTTS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(sps) Then sps.Dispose()
    End Sub
    ''' <summary>
    ''' Losing focus closes without saving, like Cancel.
    ''' </summary>
    Private Sub fCfgTTS_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Stores -1 when nothing is selected.
        myCfgTTS.VoiceIX = cmb.SelectedIndex
        Set_CfgTTS(myCfg.DirSys, myCfgTTS)

        Me.Close()
    End Sub
End Class
