' Queues log records in a thread-safe queue and prints them to the console in colour. Enqueue
' turns a numeric event ID into text through GetLogText, folds the caller's note into that text
' for some IDs, stamps the record with the current time and pushes it onto Items. TryDequeue
' removes the oldest record, and WriteLogOnConsole prints a record. The OleDb connection set up by
' the constructor is the only other shared state: when it is present, GetLogText asks GetTXT for
' the text of the event's code instead of using the built-in Italian text.
Imports System.Collections.Concurrent

Public Class cLogs
    ''' <summary>
    ''' Stays Nothing when the connection string is empty or the connection object cannot be
    ''' created; GetLogText then falls back to its built-in texts.
    ''' </summary>
    Private cn As Data.OleDb.OleDbConnection

    ''' <summary>
    ''' One log record. Enqueue fills every field, and TryDequeue returns a default instance (ID 0,
    ''' Nothing strings, DateTime.MinValue) when the queue is empty.
    ''' </summary>
    Public Structure tLog3
        Dim ID As Integer
        Dim Text As String
        Dim Note As String
        Dim FunctionName As String
        Dim RemoteEndPoint As String
        Dim DateTime As DateTime
        Dim AnagID As Long
    End Structure

    ''' <summary>
    ''' ConcurrentQueue lets several threads enqueue and dequeue without extra locking, and records
    ''' come out in the order they were added.
    ''' </summary>
    Public Items As New ConcurrentQueue(Of tLog3)

    ''' <summary>
    ''' Maps an event ID to a text code and a built-in text. IDs without a code, such as 17, 21 and
    ''' 31, leave Cod at its default 0 and so always use the built-in text. Unlisted IDs return
    ''' "UNKNOWN", and -100 returns an empty string because Enqueue replaces it with the note.
    ''' </summary>
    Function GetLogText(ID As Integer) As String
        Dim retVal As String
        Dim Cod As Integer
        retVal = "UNKNOWN"

        Select Case ID
            Case -100
                retVal = ""
            Case 5
                Cod = 2057
                retVal = "Avvio ricezione"
            Case 6
                Cod = 1934
                retVal = "Ricezione interrotta"
            Case 10
                Cod = 2970
                retVal = "Avvio comunicazione"
            Case 11
                Cod = 740
                retVal = "Connessione interrotta"
            Case 12
                Cod = 732
                retVal = "Connessione in corso..."
            Case 13
                Cod = 733
                retVal = "Connessione stabilita"
            Case 14
                Cod = 740
                retVal = "Socket non connesso"
            Case 15
                Cod = 739
                retVal = "Connessione fallita"
            Case 16
                Cod = 734
                retVal = "Timeout..."
            Case 17
                retVal = "Timeout"

            Case 20
                Cod = 2420
                retVal = "Verifica del certificato server"
            Case 21
                retVal = "Autenticazione SSL ok"
            Case 22
                Cod = 2419
                retVal = "Autenticazione SSL fallita"
            Case 30
                Cod = 751
                retVal = "Dati non validi"
            Case 31
                retVal = "NACK RECEIVED"
            Case 32
                retVal = "NACK OVERFLOW"
            Case 33
                Cod = 845
                retVal = "ASK FOR CLOSE"
            Case 34
                retVal = "MODEM ANSWER"
            Case 35
                Cod = 909
                retVal = "Inviato comando"
            Case 36
                Cod = 2966
                retVal = "Ripetuto comando"
            Case 37
                Cod = 2967
                retVal = "Ripetuto comando"
            Case 38
                Cod = 2968
                retVal = "Ripetuto comando"
            Case 39
                Cod = 2969
                retVal = "Ripetuto comando"
            Case -39
                Cod = 3054
                retVal = "Comando non disponibile"

            Case 40
                Cod = 2386
                retVal = "Verifica modello centrale"
            Case 41
                Cod = 652
                retVal = "Verifica versione fw"
            Case 42
                Cod = 2395
                retVal = "Modello centrale non corretto"
            Case 43
                Cod = 2396
                retVal = "Modello o versione della centrale non corretti"
            Case 44
                Cod = 741
                retVal = "Riconoscimento codice in corso..."
            Case 45
                Cod = 742
                retVal = "Codice riconosciuto"
            Case 46
                Cod = 743
                retVal = "Codice non riconosciuto"
            Case 47
                Cod = 752
                retVal = "Variazioni di stato"
            Case 48
                Cod = 1834
                retVal = "Ricevuto stato"
            Case 49
                Cod = 1832
                retVal = "Ricevuto stato 1"
            Case 50
                Cod = 1833
                retVal = "Ricevuto stato 2"
            Case 51
                Cod = 755
                retVal = "Ricevuto evento"
            Case 52
                Cod = 754
                retVal = "Ricevuta programmazione termostato"
            Case 53
                Cod = 756
                retVal = "Ricevuto valore analogico"
            Case 54
                Cod = 758
                retVal = "Ricevuto blocco di programmazione"
            Case 55
                Cod = 760
                retVal = "Download memoria eventi completato"
            Case 56
                Cod = 763
                retVal = "Download programmazione completato"
            Case 57
                Cod = 1997
                retVal = "Download file audio completato"
            Case 59
                Cod = 759
                retVal = "Download memoria eventi in corso..."
            Case 60
                Cod = 757
                retVal = "Download programmazione in corso..."
            Case 61
                Cod = 2010
                retVal = "Download file audio in corso..."
            Case 63
                Cod = 1934
                retVal = "Download programmazione interrotto"
            Case 64
                Cod = 1998
                retVal = "Download file audio interrotto"
            Case 66
                Cod = 761
                retVal = "Invio programmazione in corso..."
            Case 67
                Cod = 1999
                retVal = "Invio file audio in corso..."
            Case 68
                Cod = 2418
                retVal = "Invio file xml in corso..."
            Case 69
                Cod = 2389
                retVal = "Invio FW in corso..."
            Case 71
                Cod = 1935
                retVal = "Invio programmazione interrotto"
            Case 72
                Cod = 1996
                retVal = "Invio file audio interrotto"
            Case 73
                Cod = 1965
                retVal = "Invio file xml interrotto"
            Case 74
                Cod = 2388
                retVal = "Invio FW interrotto"
            Case 76
                Cod = 763
                retVal = "Invio programmazione completato"
            Case 77
                Cod = 1995
                retVal = "Invio file audio completato"
            Case 78
                Cod = 2417
                retVal = "Invio file xml completato"
            Case 79
                Cod = 2387
                retVal = "Invio FW completato"
        End Select

        ' Example: ID 13 sets Cod to 733, so with a connection the result is GetTXT(733, cn)
        ' instead of "Connessione stabilita". Some IDs are looked up with the same code; for
        ' example, 11 and 14 both use 740.
        If Not IsNothing(cn) And Cod > 0 Then
            retVal = GetTXT(Cod, cn)
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' log is passed by value, so replacing Nothing strings with "" below changes only this copy
    ''' and not the record the caller holds.
    ''' </summary>
    Sub WriteLogOnConsole(log As tLog3)

        If IsNothing(log.Text) Then log.Text = ""
        If IsNothing(log.Note) Then log.Note = ""
        If IsNothing(log.FunctionName) Then log.FunctionName = ""
        If IsNothing(log.RemoteEndPoint) Then log.RemoteEndPoint = ""

        ' Red marks -100 and the interruption IDs 6 and 11, green marks the start IDs 5 and 10,
        ' and grey covers every other ID.
        Select Case log.ID
            Case -100, 6, 11
                Console.ForegroundColor = ConsoleColor.Red

            Case 5, 10
                Console.ForegroundColor = ConsoleColor.Green

            Case Else
                Console.ForegroundColor = ConsoleColor.Gray
        End Select


        ' Example: Text "Connessione stabilita" with an empty Note and RemoteEndPoint "host:port"
        ' prints as "Connessione stabilita host:port". When mEnvironment.myCfg.TestMode is set, a
        ' "[FunctionName] " prefix is added in front.
        Dim S As String = log.Text
        If log.Note.Length > 0 Then S &= " " & log.Note

        If log.RemoteEndPoint.Length > 0 Then S &= " " & log.RemoteEndPoint
        If mEnvironment.myCfg.TestMode Then S = "[" & log.FunctionName & "] " & S

        Console.WriteLine(S)

        ' Resets the colour so that later console output is not left in the event's colour.
        Console.ForegroundColor = ConsoleColor.White
    End Sub

    ''' <summary>
    ''' Builds a record and queues it. Nothing arguments become empty strings, so the queued Note,
    ''' RemoteEndPoint and FunctionName are never Nothing.
    ''' </summary>
    Sub Enqueue(id As Integer, Note As String, RemoteEndPoint As String, FunctionName As String, Optional AnagID As Long = 0)
        If IsNothing(Note) Then Note = ""
        If IsNothing(RemoteEndPoint) Then RemoteEndPoint = ""
        If IsNothing(FunctionName) Then FunctionName = ""


        Dim S As String = GetLogText(id).Trim
        ' For these IDs the note is merged into Text and then cleared, so WriteLogOnConsole does
        ' not print it a second time. IDs -100 and 22 use the note as the whole text. Progress IDs
        ' append it after a space; for example, 60 with note "50%" gives "Download programmazione
        ' in corso... 50%". Command IDs 35 to 39 append it with no space.
        Select Case id
            Case -100, 22
                S = Note
                Note = ""
            Case 59, 60, 61, 66, 67, 68, 69
                S &= " " & Note
                Note = ""
            Case 35, 36, 37, 38, 39
                S &= Note
                Note = ""
        End Select

        Dim log As tLog3
        log.ID = id
        log.Text = S
        log.Note = Note

        log.FunctionName = FunctionName
        log.RemoteEndPoint = RemoteEndPoint
        ' Now is the local time when the record is enqueued, not when it is printed.
        log.DateTime = Now
        log.AnagID = AnagID
        Items.Enqueue(log)
    End Sub

    ''' <summary>
    ''' The Boolean result is ignored. On an empty queue out keeps its default value, so the caller
    ''' receives a record with ID 0 and Nothing strings instead of an exception.
    ''' </summary>
    Function TryDequeue() As tLog3
        Dim out As tLog3
        Items.TryDequeue(out)
        Return out
    End Function
    ''' <summary>
    ''' An empty connection string skips the database entirely. Any exception from creating or
    ''' opening the connection is caught and ignored, so a bad connection string does not stop
    ''' construction.
    ''' </summary>
    Sub New(sConnectionString As String)
        If sConnectionString.Length = 0 Then Exit Sub
        Try
            cn = New Data.OleDb.OleDbConnection(sConnectionString)
            cn.Open()
        Catch
        End Try
    End Sub
End Class
