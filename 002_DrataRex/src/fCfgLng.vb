' Fills a language picker from cfg/lang.txt under the system directory and saves the chosen
' language code. cmb shows display names and cmbAux holds the matching two-letter codes at the
' same indices, so the save handler maps a name to its code by position.
Option Compare Text
Imports System.IO
Imports VB = Microsoft.VisualBasic

Public Class fCfgLng

    Private Sub LoadLanguages(cfg As mEnvironment.tCfg)
        Dim line As String, p As String
        Dim idx As Integer

        p = IO.Path.Combine(cfg.DirSys, "cfg")
        p = IO.Path.Combine(p, "lang.txt")
        If Not IO.File.Exists(p) Then Exit Sub

        Dim stream As TextReader = New StreamReader(p)
        Do
            line = stream.ReadLine
            If line Is Nothing Then Exit Do
            p = IO.Path.Combine(cfg.DirSys, "cfg")
            p = IO.Path.Combine(p, VB.Left(line, 2) + ".txt")
            ' A line is listed only if its language file exists, e.g. "de.txt" for a line starting
            ' "de".
            If IO.File.Exists(p) Then
                cmbAux.Items.Add(VB.Left(line, 2))
                ' Skips the code and one separator; "de Deutsch|x" leaves "Deutsch|x", whose text
                ' before "|" becomes the name.
                line = Mid(line, 4)
                idx = InStr(line, "|")
                If idx > 0 Then
                    cmb.Items.Add(VB.Left(line, idx - 1))
                Else
                    cmb.Items.Add(line)
                End If
            End If
        Loop Until False
        stream.Close()
        stream.Dispose()

        cmb.SelectedItem = cmb.Items(0)
    End Sub

    Private Sub fLng_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = mEnvironment.GetSoftwareName(mEnvironment.myCpy)
        LoadLanguages(mEnvironment.myCfg)
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mEnvironment.myCfg.SoftwareLanguage = cmbAux.Items(cmb.SelectedIndex)
        mCfg.Set_CfgLanguage(mEnvironment.myCfg.DirSys, mEnvironment.myCfg.SoftwareLanguage, "")
        Me.Close()
    End Sub
End Class
