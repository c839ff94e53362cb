' Declares part of a Windows Forms form: the constructor builds the designer controls, fields hold
' editing, loading and save flags plus a speech synthesizer with events, and Dispose releases the
' designer component container before the base form.
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports System.Math

Partial Public Class fPrg
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.

    Dim StartConnectionAddress As String = ""
    Dim LoadingData As Boolean = False
    ''' <summary>
    ''' Both edit-cell coordinates start at -1, which lies outside any zero-based row or column
    ''' index.
    ''' </summary>
    Dim EditCellRow As Integer = -1
    Dim EditCellColumn As Integer = -1
    Dim n1 As New TreeNode()
    Dim n2 As New TreeNode
    Dim WithEvents sps As New System.Speech.Synthesis.SpeechSynthesizer()
    Dim cntr As Integer = 0
    Dim SomethingToSave As Boolean = False
    Dim aColors As New List(Of tColor)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even when disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
