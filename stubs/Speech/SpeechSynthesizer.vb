' Stand-in for System.Speech.Synthesis (SpeechSynthesizer, InstalledVoice, VoiceInfo,
' SpeakCompletedEventArgs; Mono has no System.Speech), over Debian's espeak-ng. The voices are those of
' "espeak-ng --voices" (VoiceName, and Language as a CultureInfo where it parses, else the invariant
' culture). SpeakAsync runs espeak-ng in the background, one prompt after another, with the selected
' voice, Volume 0..100 as -a 0..100 and Rate -10..10 as -s 175*3^(Rate/10) words a minute, and raises
' SpeakCompleted when it ends (Cancelled when SpeakAsyncCancelAll killed or dropped it), on the
' synchronization context it was created on. The default audio device is used while /dev/snd exists;
' where it is absent (no sound device), the speech is written to the WAV file
' <temp folder>/SpeechSynthesizer.wav instead (espeak-ng -w).
Option Strict On

Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Threading.Tasks

Namespace Global.System.Speech.Synthesis

    Public Class VoiceInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Culture As CultureInfo
        Friend ReadOnly File As String
        Friend Sub New(name As String, culture As CultureInfo, file As String)
            Me.Name = name
            Me.Culture = culture
            Me.File = file
        End Sub
    End Class

    Public Class InstalledVoice
        Public ReadOnly Property VoiceInfo As VoiceInfo
        Friend Sub New(info As VoiceInfo)
            VoiceInfo = info
        End Sub
    End Class

    ''' <summary>
    ''' Carries no Prompt here, unlike the public event arguments.
    ''' </summary>
    Public Class SpeakCompletedEventArgs
        Inherits AsyncCompletedEventArgs
        Friend Sub New([error] As Exception, cancelled As Boolean)
            MyBase.New([error], cancelled, Nothing)
        End Sub
    End Class

    Public Class SpeechSynthesizer
        Implements IDisposable

        ''' <summary>
        ''' No range check here: the public class throws ArgumentOutOfRangeException for Volume
        ''' outside 0 to 100 or Rate outside -10 to 10, while SpeakAsync here clamps them.
        ''' </summary>
        Public Property Volume As Integer = 100
        Public Property Rate As Integer
        Public Event SpeakCompleted As EventHandler(Of SpeakCompletedEventArgs)

        Private ReadOnly _context As SynchronizationContext = SynchronizationContext.Current
        Private ReadOnly _gate As New Object
        Private _voices As ReadOnlyCollection(Of InstalledVoice)
        Private _voice As VoiceInfo
        Private _wavFile As String
        Private _queue As Task = Task.FromResult(0)
        Private _generation As Integer
        Private _running As Process

        Public Sub New()
            SetOutputToDefaultAudioDevice()
        End Sub

        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            If _voices Is Nothing Then
                Dim list As New List(Of InstalledVoice)
                ' Columns: Pty Language Age/Gender VoiceName File [Other Languages]
                For Each line In Espeak("--voices").Split(ControlChars.Lf).Skip(1)
                    Dim f = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    If f.Length < 5 Then Continue For
                    Dim culture As CultureInfo
                    Try
                        culture = New CultureInfo(f(1))
                    Catch ex As ArgumentException
                        culture = CultureInfo.InvariantCulture
                    End Try
                    list.Add(New InstalledVoice(New VoiceInfo(f(3), culture, f(4))))
                Next
                _voices = list.AsReadOnly()
            End If
            Return _voices
        End Function

        Public Sub SelectVoice(name As String)
            Dim v = GetInstalledVoices().FirstOrDefault(Function(x) x.VoiceInfo.Name = name)
            If v Is Nothing Then Throw New ArgumentException("No installed voice is named " & name & ".", NameOf(name))
            _voice = v.VoiceInfo
        End Sub

        Public Sub SetOutputToDefaultAudioDevice()
            _wavFile = If(Directory.Exists("/dev/snd"), Nothing, Path.Combine(Path.GetTempPath(), "SpeechSynthesizer.wav"))
        End Sub

        ''' <summary>
        ''' Returns nothing here, where the public method returns the queued Prompt.
        ''' </summary>
        Public Sub SpeakAsync(textToSpeak As String)
            Dim args = "--stdin -a " & Math.Max(0, Math.Min(100, Volume)) &
                " -s " & CInt(175 * Math.Pow(3, Math.Max(-10, Math.Min(10, Rate)) / 10))
            If _voice IsNot Nothing Then args &= " -v " & _voice.File
            If _wavFile IsNot Nothing Then args &= " -w " & _wavFile
            SyncLock _gate
                Dim generation = _generation
                _queue = _queue.ContinueWith(Sub(t) Speak(args, textToSpeak, generation), TaskScheduler.Default)
            End SyncLock
        End Sub

        Public Sub SpeakAsyncCancelAll()
            SyncLock _gate
                _generation += 1
                Try
                    If _running IsNot Nothing Then _running.Kill()
                Catch ex As Exception ' it has just ended
                End Try
            End SyncLock
        End Sub

        ''' <summary>
        ''' Only cancels queued speech, and the synthesizer stays usable afterwards, unlike the
        ''' public class, which throws ObjectDisposedException once disposed.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            SpeakAsyncCancelAll()
        End Sub

        Private Sub Speak(args As String, prompt As String, generation As Integer)
            Dim err As Exception = Nothing, cancelled As Boolean
            Try
                Dim p As Process = Nothing
                SyncLock _gate
                    If generation = _generation Then
                        _running = Process.Start(New ProcessStartInfo("espeak-ng", args) With {.UseShellExecute = False, .RedirectStandardInput = True})
                        p = _running
                    End If
                End SyncLock
                If p IsNot Nothing Then
                    Using p
                        Dim bytes = Text.Encoding.UTF8.GetBytes(prompt)
                        p.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
                        p.StandardInput.Close()
                        p.WaitForExit()
                        SyncLock _gate
                            _running = Nothing
                        End SyncLock
                        If p.ExitCode <> 0 Then err = New InvalidOperationException("espeak-ng " & args & " exited with code " & p.ExitCode & ".")
                    End Using
                End If
            Catch ex As Exception
                err = ex
            End Try
            SyncLock _gate
                cancelled = generation <> _generation
            End SyncLock
            Dim e As New SpeakCompletedEventArgs(If(cancelled, Nothing, err), cancelled)
            If _context Is Nothing Then
                RaiseEvent SpeakCompleted(Me, e)
            Else
                _context.Post(Sub(o) RaiseEvent SpeakCompleted(Me, e), Nothing)
            End If
        End Sub

        ' The output of "espeak-ng <args>".
        Private Shared Function Espeak(args As String) As String
            Using p = Process.Start(New ProcessStartInfo("espeak-ng", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim output = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return output
            End Using
        End Function
    End Class

End Namespace
