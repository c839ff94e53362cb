' Runs one session with a panel over a serial port or a TCP socket, optionally through SslStream,
' polled by a BackgroundWorker while a one-second timer counts an idle timeout down to a stop.
' Bytes gather in vLLD.aIN; the LLD_ methods cut out a frame checked by class, address, length and
' CRC, and the HLD_ methods dispatch on its first payload byte, advance the current command or
' transfer, and build the reply that LLD_WriteData frames. SetCommand queues commands that the
' worker moves into vCMD, and HLD_HandlerEvent turns vHLD flags into log events and public data.
' COMConnect, NetConnect or BindSocket start a session; StopComm ends it.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports DravoTec
Imports DravoTec.mCommon

''' <summary>
''' Holds the state of one session at a time. The v-prefixed fields are filled by
''' CommVariables_Initialize and mostly cleared by CommVariables_Reset. They are read and written
''' from the worker loop, from the timer's Elapsed handler and from public callers.
''' </summary>
Public Class cComm2
#Region "Enumerators"

    ''' <summary>
    ''' Kinds of link stored in tComm.az. Dir and DirFW go through the serial port and Net and NetFW
    ''' through a socket; the loop in BGW_Dowork polls only these four. COM_Open turns any other
    ''' kind into Modem, and LLD_GetNextStatus never advances the parser for Modem. Rec and Tel
    ''' frames start directly at the length byte. A Net link changes the header and CRC layout used
    ''' for low model IDs.
    ''' </summary>
    Public Enum eTipoComm
        Dir = 0
        Net = 1
        Tel = 3
        Tel2 = 4
        Rec = 7
        DirFW = 8
        NetFW = 9
        Modem = 100
    End Enum

    ''' <summary>
    ''' Backs vConnectionStatus. NetConnect holds WaitingForConnect while it connects, so during
    ''' that time IsRunning is already true while IsConnected is not.
    ''' </summary>
    Public Enum eConnectionStatus
        NotConnected
        WaitingForConnect
        Connected
    End Enum

    ''' <summary>
    ''' Timeout lengths in seconds, since vTMR fires every 1000 ms and each tick takes one from
    ''' TimeOutCounter. ResetTimeoutCounter picks Rec when recmode is 1, OnStart at session start
    ''' and Standard after each write. Modem is loaded when the modem link drops back to command
    ''' mode. ModemCheck serves as the modulus for the modem check cadence in COM_ReadWriteData.
    ''' </summary>
    Public Enum eLLD_Timeout
        Rec = 3
        OnStart = 5
        Standard = 30
        Modem = 60
        ModemCheck = 30
    End Enum

    ''' <summary>
    ''' Which caller style a session follows. NetConnect picks it from the length of the panel code,
    ''' and COMConnect always uses the first value. SetCommand switches the text mask for group
    ''' commands when it is ObNET.
    ''' </summary>
    Public Enum eSwCaller
        DrataRex
        ObNET
    End Enum

    ''' <summary>
    ''' Parser states for LLD_ReadData; the values double as state ids. Models with ID 11 or more,
    ''' and any Net link, expect FirstClass, FirstAddress, SecondClass, SecondAddress and then the
    ''' length. Lower models on other links expect FirstAddress, SecondAddress and then the length,
    ''' and Rec and Tel begin at the length. LenghtFrame_2 is used only for the two-byte length of
    ''' models 24 and up, except 25. Init (-1) is both the start and the fallback. The Crc states
    ''' are returned by LLD_GetNextStatus, but the parser leaves its loop at DataFrame.
    ''' </summary>
    Public Enum eLLD_Protocol
        Init = -1
        SecondClass = 11
        FirstClass = 10
        FirstAddress = 0
        SecondAddress = 1
        LenghtFrame = 2
        LenghtFrame_2 = 3
        DataFrame = 4
        CrcHigh = 5
        CrcLow = 6
        CrcParity = 7
    End Enum

    ''' <summary>
    ''' Life cycle of vCMD.WorkingStatus. SetCommand queues a command as Closed, and
    ''' LLD_ReadWriteData dequeues it and sets ToSend. An 80 packet in HLD_ReadWriteData moves
    ''' ToSend to Sent and WaitingClosure to Repeted. The write in COM_ or SCK_ReadWriteData moves
    ''' Sent or Repeted to WaitingClosure, and HLD_ResetCommand returns it to Closed. New commands
    ''' are dequeued only while the status is Closed.
    ''' </summary>
    Public Enum eHLD_CommandWorkingStatus
        Closed = 0
        ToSend = 1
        Sent = 2
        Repeted = 3
        WaitingClosure = 4
    End Enum

    ''' <summary>
    ''' Values placed in hld.PanelStatus.Received by the status packets. HLD_HandlerEvent logs 50
    ''' for CHANGED_2 and 49 for CHANGED_1. For CHANGED and CHANGED_ONDEMAND it logs 47 or 48 only
    ''' when the status bytes differ from vStato, except on Tel links, which log 48 either way.
    ''' </summary>
    Public Enum eHLD_Status
        CHANGED = -1
        CHANGED_1 = -10
        CHANGED_2 = -20
        CHANGED_ONDEMAND = 2
    End Enum

    ''' <summary>
    ''' Command codes held in tCmd.Status. HLD_GetNextStep turns them into the first payload byte,
    ''' SetCommand shapes their data, and GetStopCommand pairs each interruptible transfer with its
    ''' stop code. The values from 9000 up are states of the serial modem sequence kept in
    ''' vHLD.Modem.Status, not commands sent to the panel.
    ''' </summary>
    Public Enum eHLD_Command
        CLOUD_LOGOUT = -2
        CLOUD_LOGIN = -1
        NoCommand = 0
        GR_ON = 1
        GR_INT = 2
        GR_PAR = 3
        GR_OFF = 4
        OC_ON = 5
        OC_OFF = 6
        RL_ON = -5
        RL_OFF = -6
        ZO_Bypass = 7
        ZO_Include = 8
        ZO_AnalogicValue = 9
        PRG_Receive = 10
        PRG_Send = 11
        Stop_Comm = 12
        XML_StopSend = 13
        XML_Send = 14
        SEND_DATA = 15
        MEM_Receive = 16
        PRG_Send_NoCode = 17
        ZO_Reset = 18
        SEND_SMS = 19
        SEND_SMS_FREE = -19
        MODEM_START = 20
        MODEM_INIT = 21
        MODEM_INIT_END = -21
        MODEM_CALL_PANEL = 22
        MODEM_STOP_CALL = 23
        MODEM_WAIT = -25
        MODEM_ALIVE = 25
        ZO_Receive = 31
        ZO_Send = 32
        TE_Receive = 33
        TE_Send = 34
        PRG_StopSend = 35
        PRG_StopReceive = 36
        MEM_StopReceive = 37
        TT_Receive = 38
        TT_Send = 39
        CU_Receive = 40
        CU_Send = 41
        BLK_Send = 42
        BLK_Receive = 43
        MA_Start = 45
        MA_Stop = 46
        MA_Reset = 47
        TS_Send = 48
        TS_Receive = 49
        PNL_Connect = 50
        PNL_Disconnect = 51
        PNL_Status = 53
        TE_ON = 54
        TE_OFF = 55
        TE_TEST = 56
        TE_CHANGE = 57
        PO_ON = 60
        PO_OFF = 61
        PO_Overtime = 62
        OP_Set = 63
        OP_Posticipa = 64
        OP_Change = 65
        CU_ON = 70
        CU_OFF = 71
        CU_ON2 = 72
        CU_OFF2 = 73
        CU_Change = 74
        TS_SetRM = 80
        TS_SetRA = 81
        TS_SetCM = 82
        TS_SetCA = 83
        TS_SetOFF = 84
        TS_SEND_TERMO_MW_PRG = 85
        TC_SetON = 86
        TC_SetOFF = 87
        KR_Preset_1 = 90
        KR_Preset_2 = 91
        KR_Preset_3 = 92
        KR_Preset_4 = 93
        KR_Preset_5 = 94
        KR_Preset_6 = 95
        KR_Preset_7 = 96
        KR_Preset_8 = 97
        ZO_Test_Alarm = 101
        ZO_Test_Tamper = 102
        ZO_Test_Mask = 103
        ZO_Test_Restore = 104
        KR_Preset_9 = 105
        KR_Preset_10 = 106
        KR_Preset_11 = 107
        KR_Preset_12 = 108
        KR_Preset_13 = 109
        KR_Preset_14 = 110
        KR_Preset_15 = 111
        KR_Preset_16 = 112
        CU_TestOnPad = 121
        CU_TestOnKey = 122
        TEST_COMM = 123
        Audio_Send = 124
        Audio_StopSend = 125
        Audio_Receive = 126
        Audio_StopReceive = 127
        WALK_TEST = 128
        WALK_TEST_STOP = 129
        ZO_Test_Pulse = 130
        FW_Send = 131
        FW_StopSend = 132
        PNL_Reset = 133
        READ_RADIO_DEVICE = 140
        WRITE_RADIO_DEVICE = 141
        Reset_RADIO_DEVICE = 142
        SR_ON = 143
        SR_OFF = 144
        SR_WRITE = 145
        SR_READ = 146
        SR_RESET = 147
        ZC_OPEN = 150
        ZC_CLOSE = 151
        ZC_PULSE = 152
        ACQUIRE_REMOTECONTROL = 153
        ''' <summary>
        ''' The members after ModemInizializing take the following numbers in order, so
        ''' ModemInizialized is 9004 and ModemClosed is 9016. When a state change is flagged,
        ''' HLD_HandlerEvent logs these numbers as text.
        ''' </summary>
        ModemStart = 9000
        ModemStart2 = 9001
        ModemInizializing = 9003
        ModemInizialized
        ModemCheck
        ModemChecked
        ModemOK
        ModemStartCall
        ModemCalling
        ModemRing
        ModemWaitForCheck
        ModemWaitForInit
        ModemUnknownData
        ModemBackToCommandMode
        ModemClosing
        ModemClosed

    End Enum

#End Region

#Region "Structures"

    ''' <summary>
    ''' Link settings for the session. az can change while the session runs: the connect routines
    ''' switch Dir to DirFW or Net to NetFW when a firmware file loads, and COM_Open switches serial
    ''' kinds other than Dir and DirFW to Modem. Cifratura is set for Net and NetFW and makes
    ''' LLD_ReadWriteData decrypt input and encrypt output through mCrypto. Timeout and
    ''' TimeOutCounter are in seconds.
    ''' </summary>
    Structure tComm
        Dim az As Integer 'tipo di comunicazione attuale
        Dim RecMode As Integer ' tipo di ricezione
        Dim Timeout As Integer
        Dim TimeOutCounter As Integer
        Dim Cifratura As Boolean
        Dim useSSL As Boolean
        Dim SwCaller As Integer

    End Structure

    ''' <summary>
    ''' Per-model parameters read from the pnl table by GetPnlParam_db. size is the expected length
    ''' of the programming map, blks holds the five address ranges that transfers keep to, and
    ''' nbMappaBlock is the number of bytes per transfer chunk. nEventMemory and nbEventMemory are
    ''' the event count and the bytes per event. The SB fields are start offsets inside vPrg used by
    ''' the Prg_ properties. The Panel bytes are the header values that the LLD_ methods write and
    ''' expect.
    ''' </summary>
    Public Structure tPnlParam
        Dim Cpy As String
        Dim size As Long
        Dim blks() As tBlock
        Dim nEventMemory As Integer
        Dim nbEventMemory As Integer
        Dim nbMappaBlock As Integer

        Dim nbTermo As Long
        Dim SBPC As Long
        Dim SBCodici As Long
        Dim SBCommCode As Long
        Dim SBCommPwd As Long
        Dim SBIp As Long
        Dim SBTcp As Long
        Dim SBTcp2 As Long
        Dim SBLanCode As Long

        Dim PanelAddress As Byte
        Dim PanelFirstAddress As Byte
        Dim PanelSecondAddress As Byte
        Dim PanelFirstClass As Byte
        Dim PanelSecondClass As Byte
        Dim Version As tDataCheck
    End Structure

    ''' <summary>
    ''' The connected panel. ID is the model number that selects protocol variants throughout the
    ''' class: below 11, 11 and up, 24 and up except 25, and single models such as 3, 4, 14 and 20.
    ''' The pnlCode digits are sent in reply to a 112 packet, and RemoteCfg holds the bytes of the
    ''' last 79 packet.
    ''' </summary>
    Public Structure tPnl
        Dim ID As Integer
        Dim pnlCode As String
        Dim pwdCode As String
        Dim testMode As Boolean
        Dim HalfDuplex As Boolean
        Dim pp As tPnlParam
        Dim RemoteCfg As List(Of Byte)

    End Structure

    ''' <summary>
    ''' Result of the configuration check. The 79 and 112 packets set Received to -1, and
    ''' HLD_HandlerEvent clears it after logging 42 or 43. Either Bad flag makes the read/write
    ''' loops stop the session.
    ''' </summary>
    Structure tDataCfg
        Dim Received As Integer
        Dim BadModel As Boolean
        Dim BadVersion As Boolean
    End Structure

    ''' <summary>
    ''' Buffer plus progress flag for incoming data. For transfers, Received -1 means complete and
    ''' ready for HLD_HandlerEvent, and a positive value is new progress. A negative value other
    ''' than -1 is progress already logged: HLD_HandlerEvent negates the value and the next packet
    ''' takes Math.Abs. For PanelStatus, Received holds an eHLD_Status value instead.
    ''' </summary>
    Structure tData
        Dim Received As Integer
        Dim data As List(Of Byte)
    End Structure

    ''' <summary>
    ''' Counter and flag pair. For AskForCode, Status counts code prompts, five or more stop the
    ''' session, and -1 marks the code as accepted. For Modem, Status is the current modem state and
    ''' Received is the state to log, with -1 meaning none.
    ''' </summary>
    Structure tData2
        Dim Received As Integer
        Dim Status As Integer
    End Structure

    ''' <summary>
    ''' aIN gathers raw received bytes until LLD_ReadWriteData consumes a frame. aOUT holds the
    ''' bytes for the next write and is cleared after it.
    ''' </summary>
    Structure tLowLevelData
        Dim aIN As List(Of Byte)
        Dim aOUT As List(Of Byte)

    End Structure

    ''' <summary>
    ''' Transfer cursors and received-data flags shared by HLD_ReadWriteData and HLD_HandlerEvent.
    ''' The SB fields hold the next chunk offset: 0 idle, positive for new progress, negative for
    ''' progress already logged, -1 finished. The Sent fields store the negated Boolean; since True
    ''' is -1, they are 1 when a send ran to the end and 0 when it was stopped.
    ''' </summary>
    Structure tHighLevelData
        Dim AskForCode As tData2
        Dim AskForClose As tData2
        Dim Modem As tData2

        ''' <summary>
        ''' Counts consecutive 78 packets. Any other packet resets it, and a count of 5 ends the
        ''' session.
        ''' </summary>
        Dim NackCounter As Integer
        Dim PrgSB As Long
        Dim PrgSent As Integer
        Dim AudioSB As Long
        Dim AudioSent As Integer
        Dim AudioSize As Long
        Dim XmlSB As Long
        Dim XmlSent As Integer
        Dim XmlSize As Long
        Dim FwSB As Long
        ''' <summary>
        ''' FW transfer state: 1 started, 2 sending, -1 done, -255 protocol error, or minus the
        ''' status byte of a final 106/3 packet. HLD_HandlerEvent logs it and sets it back to 0.
        ''' </summary>
        Dim FwSendingStatus As Integer
        Dim FwSize As Long
        Dim PanelStatus As tData
        Dim AnalogicValue As tData
        Dim eol As tData
        Dim eolPrevious As List(Of Byte)
        Dim Termo As tData
        Dim Mem As tData
        Dim Prg As tData
        Dim Audio As tData
        Dim Block As tData
        Dim Cfg As tDataCfg
        Dim ftpDataReceived As Integer

    End Structure

    ''' <summary>
    ''' Version gate. When CheckEnabled is nonzero, a 112 packet fails if RemoteCfg(1) is below
    ''' CheckValue.
    ''' </summary>
    Structure tDataCheck
        Dim CheckEnabled As Byte
        Dim CheckValue As Byte
    End Structure

    ''' <summary>
    ''' A queued or current command. data is the payload that follows the step byte. datainfo holds
    ''' the three leading bytes that Audio and FW commands repeat in their headers. txt is the text
    ''' used in log notes.
    ''' </summary>
    Structure tCmd
        Dim Status As Integer
        Dim data As List(Of Byte)
        Dim datainfo As List(Of Byte)
        Dim txt As String
        Dim Working As Boolean
        Dim WorkingStatus As Integer
    End Structure

    ''' <summary>
    ''' Inclusive start and end offsets of one writable area of the programming map.
    ''' </summary>
    Structure tBlock
        Dim sb As Long
        Dim eb As Long
    End Structure

#End Region

#Region "Variables"
    ''' <summary>
    ''' Optional sinks. If Logs or Events is never set, LogEnqueue and EolEnqueue simply return.
    ''' </summary>
    Private vLogs As cLogs
    Private vEols As cEvents
    Private vID As Long
    Private vDBConnectionString As String
    Private vConnectionStatus As Integer

    ''' <summary>
    ''' Programming map. Byte 0 holds the model ID; the connect routines use it when pnl is 0, and
    ''' the Prg_ properties use it to load parameters. PRG_Send copies the map into the command.
    ''' HLD_WriteBlockOnPrg and the Prg_ setters change it in place.
    ''' </summary>
    Private vPrg As List(Of Byte)
    Private vPrg_Ip As String
    Private vPrg_Tcp As Integer
    Private vPrg_PnlPwd As String
    Private vStatoDateTime As Date
    ''' <summary>
    ''' Last panel status bytes. They are replaced, together with vStatoDateTime, only when a status
    ''' packet brings different bytes.
    ''' </summary>
    Private vStato As List(Of Byte)
    Private vMemory As List(Of Byte)
    Private vAudio As List(Of Byte)
    ''' <summary>
    ''' Queues filled on the worker thread; CommVariables_Initialize replaces them with new
    ''' instances.
    ''' </summary>
    Private vAnalogic As New Concurrent.ConcurrentQueue(Of List(Of Byte))
    Private vTermo As New Concurrent.ConcurrentQueue(Of List(Of Byte))
    Private vFW As List(Of Byte)

    Private vRemoteEndPoint As String
    Private vSCK As Socket
    Private vCOM As IO.Ports.SerialPort
    Private vTMR As Timers.Timer

    Private WithEvents BGW As BackgroundWorker

    Private vPNL As tPnl
    Private vCMD As tCmd
    ''' <summary>
    ''' Commands added by SetCommand; the worker takes them into vCMD inside LLD_ReadWriteData.
    ''' </summary>
    Private vCMDQueue As Concurrent.ConcurrentQueue(Of tCmd)
    Private vLLD As tLowLevelData
    Private vHLD As tHighLevelData
    Private vComm As tComm

    Private vNetworkStream As NetworkStream
    Private vSslStream As SslStream
    ''' <summary>
    ''' Set through SSL_ExcludeNotTimeValidError and read by SSL_ValidateServerCertificate.
    ''' </summary>
    Private vSSLExcludeNotTimeValid As Boolean = False
    Private vClientCertificateCollection As X509CertificateCollection

#End Region


    ''' <summary>
    ''' Fills ld with a snapshot of ls while keeping the same ld object, so a list already handed
    ''' out through Memory, Prg or Audio shows the new content. ld must not be Nothing.
    ''' </summary>
    Private Sub CopyList(ls As List(Of Byte), ByRef ld As List(Of Byte))
        Dim b() As Byte
        b = ls.ToArray
        ld.Clear()
        ld.AddRange(b)
    End Sub

    ''' <summary>
    ''' Every log line passes through here and is tagged with the session ID in vID.
    ''' </summary>
    Private Sub LogEnqueue(ID As Integer, Optional Note As String = "", Optional RemoteEndPoint As String = "", Optional FunctionName As String = "")
        If IsNothing(vLogs) Then Exit Sub
        vLogs.Enqueue(ID, Note, RemoteEndPoint, FunctionName, vID)

    End Sub

    ''' <summary>
    ''' Forwards an event record together with the model and the Cpy text. The default Cpy matches
    ''' the one GetPnlParam_db uses when the cpy column is null.
    ''' </summary>
    Private Sub EolEnqueue(b As List(Of Byte), pnl As Integer, Optional cpy As String = "AX")
        If IsNothing(vEols) Then Exit Sub
        vEols.Enqueue(b, pnl, cpy, vID)

    End Sub

    ''' <summary>
    ''' Each byte becomes three digits, separated by spaces: 1, 23, 200 give "001 023 200", and an
    ''' empty list gives an empty string.
    ''' </summary>
    Public Function GetBufferAsString(b As List(Of Byte)) As String
        Dim x As Integer
        Dim retText As String = ""
        For x = 0 To b.Count - 1
            retText = retText & " " & b(x).ToString("000")
        Next
        Return retText.Trim
    End Function

    Public Function WriteBufferOnConsole(txt As String, b As List(Of Byte))
        Dim buff As String = GetBufferAsString(b)
        Console.WriteLine(txt & " " & buff)
    End Function

    ''' <summary>
    ''' Returns False for Nothing as well as for an empty list. The lists in this class are Nothing
    ''' between sessions, so most uses go through this check.
    ''' </summary>
    Public Function HasElements(x As List(Of Byte)) As Boolean

        HasElements = False
        If Not IsNothing(x) Then
            HasElements = x.Count > 0
        End If

    End Function

#Region " Gestione Buffer "

    Private Sub SSL_AuthenticateServerCallback(ar As IAsyncResult)
        Dim stream As SslStream = CType(ar.AsyncState, SslStream)
    End Sub

#Region " SSL "

    ''' <summary>
    ''' Certificate callback handed to SslStream in SCK_SSLAutentication. It adds each file in a
    ''' certs folder to the chain's extra store and to a list of known roots, then rebuilds the
    ''' chain. Next it collects a text for every chain status that is not excused. The result is
    ''' True only when that text is empty; otherwise the text is logged as an SSL error.
    ''' </summary>
    Private Function SSL_ValidateServerCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal policyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Dim certStatus As String
        Dim retBool As Boolean
        Dim knownRoots As New X509Certificate2Collection

        ' The relative path resolves against the process's current directory. Each file in it must
        ' load as a certificate, or the constructor throws.
        If Directory.Exists("certs") Then
            If Directory.GetFiles("certs").Count > 0 Then
                For Each c In Directory.GetFiles("certs")
                    Dim extraCert As New X509Certificate2(c)
                    chain.ChainPolicy.ExtraStore.Add(extraCert)
                    knownRoots.Add(extraCert)
                Next
                ' Rebuilding makes ChainStatus reflect the extra certificates just added.
                chain.Build(certificate)
            End If
        End If

        certStatus = ""
        ' RemoteCertificateNotAvailable is considered only when there are no chain errors.
        If policyErrors.HasFlag(Net.Security.SslPolicyErrors.RemoteCertificateChainErrors) Then
            For x = 0 To chain.ChainStatus.Length - 1
                Select Case chain.ChainStatus(x).Status
                    Case System.Security.Cryptography.X509Certificates.X509ChainStatusFlags.NoError
                        Continue For
                    Case System.Security.Cryptography.X509Certificates.X509ChainStatusFlags.UntrustedRoot
                        ' An untrusted root is excused when the chain's top certificate matches a
                        ' file in the folder by thumbprint.
                        If SSL_IsKnownRoot(chain, knownRoots) Then Continue For
                        If certStatus.Length > 0 Then
                            certStatus &= ", "
                        End If
                        certStatus &= chain.ChainStatus(x).Status.ToString & ": " & chain.ChainStatus(x).StatusInformation
                    Case System.Security.Cryptography.X509Certificates.X509ChainStatusFlags.NotTimeValid
                        ' NotTimeValid entries are dropped when SSL_ExcludeNotTimeValidError is
                        ' set. Every other non-excused status is reported.
                        If Not vSSLExcludeNotTimeValid Then
                            If certStatus.Length > 0 Then
                                certStatus &= ", "
                            End If
                            certStatus &= chain.ChainStatus(x).Status.ToString & ": " & chain.ChainStatus(x).StatusInformation
                        End If
                    Case Else
                        If certStatus.Length > 0 Then
                            certStatus &= ", "
                        End If
                        certStatus &= chain.ChainStatus(x).Status.ToString & ": " & chain.ChainStatus(x).StatusInformation
                End Select
            Next
        ElseIf policyErrors.HasFlag(Net.Security.SslPolicyErrors.RemoteCertificateNotAvailable) Then
            certStatus = "Remote Certificate Not Available"
        End If

        retBool = certStatus.Length = 0
        If retBool Then
            'if no errors or error excluded then exit to normal program's behaviour
        Else
            'log background error
            certStatus = certStatus.Replace(vbCrLf, "")
            ' Removing the line breaks keeps all chain status texts on one log line.
            LogEnqueue(DrataRex.cLog.eLogDes.SSLError, certStatus, vRemoteEndPoint, "ValidateServerCertificate")
        End If

        Return retBool
    End Function

    ''' <summary>
    ''' Compares the last chain element, which is the root, with each known certificate by
    ''' thumbprint, ignoring case. An empty chain never matches.
    ''' </summary>
    Private Function SSL_IsKnownRoot(chain As X509Chain, knownRoots As X509Certificate2Collection) As Boolean
        If chain.ChainElements.Count = 0 Then Return False
        Dim root As X509Certificate2 = chain.ChainElements(chain.ChainElements.Count - 1).Certificate
        For Each k As X509Certificate2 In knownRoots
            If String.Equals(k.Thumbprint, root.Thumbprint, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Returns 0 when the connection opens and -1 on any exception, which is swallowed.
    ''' </summary>
    Private Function OpenConnection(p As tPnl, ByRef cn As OleDbConnection, sCallerProcName As String) As Integer

        Dim retInt As Integer = -1
        Try
            cn.Open()
            retInt = 0
        Catch ex As Exception
        End Try
        Return retInt
    End Function
    ''' <summary>
    ''' Closes the connection if it is still open, then disposes it. Returns 0, or -1 when an
    ''' exception is swallowed.
    ''' </summary>
    Private Function CloseConnection(p As tPnl, ByRef cn As OleDbConnection, sCallerProcName As String) As Integer

        Dim retInt As Integer = -1
        Try
            If Not cn Is Nothing Then
                If cn.State <> ConnectionState.Closed Then cn.Close()
                cn.Dispose()
            End If
            retInt = 0
        Catch ex As Exception
        End Try
        Return retInt
    End Function
    ''' <summary>
    ''' Reads the pnl row for the given model into p, which is passed by reference. Returns 0 when
    ''' p.ID is nonzero afterwards, and -1 when the connection fails or p.ID is 0. Exceptions while
    ''' reading are swallowed, so the result rests only on p.ID.
    ''' </summary>
    Private Function GetPnlParam_db(pnl As Integer, ByRef p As DrataRex.cComm2.tPnl, DBconnectionstring As String) As Integer
        Dim iRet As Integer = -1
        Dim sSql As String

        Dim cn As New OleDbConnection(DBconnectionstring)
        If OpenConnection(p, cn, "cComm2.GetPnlParam_db") <> 0 Then Return iRet

        sSql = "SELECT * FROM pnl WHERE id=" & pnl.ToString
        Dim cmd As New OleDbCommand(sSql, cn)
        Try
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                p.ID = CInt(dr("id"))
                p.pp.Version.CheckEnabled = CByte(dr("chkv"))
                p.pp.Version.CheckValue = dr("chkvv")
                ' Cpy defaults to "AX" when the column is null.
                p.pp.Cpy = "AX"
                If Not IsDBNull(dr("cpy")) Then p.pp.Cpy = dr("cpy")
                p.pp.size = CLng(dr("sz"))
                ' ReDim with 4 gives five ranges, read from columns sb1..sb5 and eb1..eb5.
                ReDim p.pp.blks(4)
                For x = 0 To p.pp.blks.Count - 1
                    With p.pp.blks(x)
                        .sb = dr("sb" & (x + 1).ToString)
                        .eb = dr("eb" & (x + 1).ToString)
                    End With
                Next
                p.pp.nEventMemory = CInt(dr("n_01"))
                p.pp.nbEventMemory = dr("nb_01")
                p.pp.nbMappaBlock = dr("nb_02")
                p.pp.nbTermo = dr("nb_04")

                p.pp.SBPC = dr("sb_01")
                p.pp.SBCodici = dr("sb_02")
                p.pp.SBCommCode = dr("sb_03")
                p.pp.SBCommPwd = dr("sb_04")
                p.pp.SBIp = dr("sb_05")
                p.pp.SBTcp = dr("sb_06")
                p.pp.SBTcp2 = dr("sb_09")

                p.pp.SBLanCode = dr("sb_07")
                p.pp.PanelAddress = dr("pa_01")
                p.pp.PanelFirstAddress = dr("pa_02")
                p.pp.PanelSecondAddress = dr("pa_03")
                p.pp.PanelFirstClass = dr("pa_04")
                p.pp.PanelSecondClass = dr("pa_05")

            End If
            dr.Close()
            dr.Dispose()
        Catch ex As Exception
        End Try

        cmd.Dispose()
        CloseConnection(p, cn, "cComm2.GetPnlParam_db")
        If p.ID = 0 Then
            Return iRet
        Else
            iRet = 0
            Return iRet
        End If

    End Function

    ''' <summary>
    ''' One step of a 16-bit CRC kept in a Long. The high byte is XORed with the data byte; shifted
    ''' and masked copies of that result b form the new high and low bytes, returned as low + high *
    ''' 256. Example: crc 0 and Dato 1 give b = 1, high 16 and low 33, so the result is 4129. A zero
    ''' crc fed a zero byte stays 0.
    ''' </summary>
    Public Function CRC_Calculate(crc As Long, Dato As Byte) As Long
        Dim tmpSx, tmpDx As Long
        Dim b As Byte

        tmpSx = Math.Abs(crc \ 256)
        tmpDx = Math.Abs(crc Mod 256)
        b = (tmpSx Xor Dato)
        tmpSx = (tmpDx) Xor ((b * 16) And 255) Xor (b \ 8) Xor (b \ 128) Xor (b And 240)
        tmpDx = b Xor (b \ 16) Xor (b * 32 And 255) Xor (b * 2 And 224)
        crc = tmpDx + tmpSx * 256
        Return crc
    End Function

    ''' <summary>
    ''' Checks a received frame. The CRC first runs over the same header bytes that CRC_Get covers
    ''' on the sending side, then over the payload and its two CRC bytes. The frame is good when the
    ''' running value ends at 0.
    ''' </summary>
    Private Function CRC_Test(tComm As Integer, b As List(Of Byte), Lenght As Integer, ByRef p As tPnl) As Boolean
        Dim crc As Long
        Dim x As Integer

        ' Models below 11 that are not on Net start with the first address byte, matching
        ' CRC_Get's start at index 1.
        If p.ID < 11 And tComm <> DrataRex.cComm2.eTipoComm.Net Then
            'devo aggiungere il byte per indirizzo alto
            crc = CRC_Calculate(crc, p.pp.PanelFirstAddress)
        End If
        ' Models 24 and up, except 25, have a two-byte length, fed low byte then high byte, as
        ' LLD_WriteData writes it.
        If p.ID >= 24 And p.ID <> 25 Then
            crc = CRC_Calculate(crc, CByte(Lenght Mod 256))
            crc = CRC_Calculate(crc, CByte(Lenght \ 256))
        Else
            crc = CRC_Calculate(crc, CByte(Lenght))
        End If
        For x = 0 To b.Count - 1
            crc = CRC_Calculate(crc, b(x))
        Next

        Return (crc = 0)
    End Function

    ''' <summary>
    ''' Computes the CRC for an outgoing frame built by LLD_WriteData, skipping its header. It
    ''' starts at index 1 for models below 11 that are not on Net, and at index 4 otherwise, so it
    ''' covers the length byte or bytes and the payload. Example: the ID 12 frame SC SA FC FA 1 80
    ''' is summed over 1 and 80.
    ''' </summary>
    Public Function CRC_Get(tComm As Integer, tmp As List(Of Byte), pID As Integer) As Long
        Dim crc As Long = 0
        Dim pStart As Integer

        pStart = 1
        If pID >= 11 Or tComm = DrataRex.cComm2.eTipoComm.Net Then
            pStart = 4
        End If
        For x = pStart To tmp.Count - 1
            crc = CRC_Calculate(crc, tmp(x))
        Next
        Return crc
    End Function

    ''' <summary>
    ''' Tells whether b belongs to a fixed set of leading bytes. Rec links use their own set, which
    ''' includes 128, 194, 201 and 205; the other set includes 202, 208 and 234 instead.
    ''' </summary>
    Public Function CheckFirstByte(tComm As Integer, b As Byte) As Boolean
        CheckFirstByte = False
        If tComm = DrataRex.cComm2.eTipoComm.Rec Then
            CheckFirstByte = b = 128 Or b = 175 Or b = 210 Or b = 219 Or b = 221 Or b = 192 Or b = 194 Or b = 195 Or
                            b = 196 Or b = 197 Or b = 198 Or b = 199 Or b = 200 Or b = 201 Or b = 203 Or b = 205 Or b = 206 Or b = 207
        Else
            CheckFirstByte = b = 175 Or b = 208 Or b = 210 Or b = 219 Or b = 221 Or
                        b = 192 Or b = 195 Or b = 196 Or b = 198 Or b = 199 Or b = 200 Or
                          b = 203 Or b = 206 Or b = 207 Or b = 197 Or b = 202 Or b = 234
        End If
    End Function

    ''' <summary>
    ''' Returns the next parser state for LLD_ReadData, following the sequences described on
    ''' eLLD_Protocol. CrcLow, CrcParity and any unknown state give -1.
    ''' </summary>
    Public Function LLD_GetNextStatus(tComm As Integer, pID As Integer, crtStatus As Integer) As Integer
        ' Modem links (100) never move on, so LLD_ReadData stays at Init, drops one leading byte
        ' per call and returns no frame.
        If tComm = 100 Then Return crtStatus
        Dim nextStatus As Integer
        Select Case crtStatus
            Case eLLD_Protocol.Init
                If tComm = eTipoComm.Rec Or tComm = eTipoComm.Tel Then
                    nextStatus = eLLD_Protocol.LenghtFrame
                Else
                    nextStatus = eLLD_Protocol.FirstAddress
                    If pID >= 11 Or tComm = eTipoComm.Net Then nextStatus = eLLD_Protocol.FirstClass
                End If
            Case eLLD_Protocol.FirstClass
                nextStatus = eLLD_Protocol.FirstAddress
            Case eLLD_Protocol.FirstAddress
                nextStatus = eLLD_Protocol.SecondAddress
                If pID >= 11 Or tComm = eTipoComm.Net Then nextStatus = eLLD_Protocol.SecondClass
            Case eLLD_Protocol.SecondClass
                nextStatus = eLLD_Protocol.SecondAddress
            Case eLLD_Protocol.SecondAddress
                nextStatus = eLLD_Protocol.LenghtFrame
            Case eLLD_Protocol.LenghtFrame, eLLD_Protocol.LenghtFrame_2
                nextStatus = eLLD_Protocol.DataFrame
            Case eLLD_Protocol.DataFrame
                nextStatus = eLLD_Protocol.CrcHigh
            Case eLLD_Protocol.CrcHigh
                nextStatus = eLLD_Protocol.CrcLow
            Case Else
                nextStatus = -1
        End Select
        Return nextStatus
    End Function

    ''' <summary>
    ''' Looks for one frame at the start of lld. Each header byte must match the panel's class or
    ''' address byte, and a length of 0 counts as a mismatch. On a mismatch, the bytes up to and
    ''' including it are removed after the loop, so the next call resynchronises one step later. At
    ''' DataFrame it waits, leaving lld alone, until the length plus two CRC bytes are present. A
    ''' good CRC returns a copy of the payload and leaves the frame for the caller to remove; a bad
    ''' CRC removes the whole frame.
    ''' </summary>
    Private Function LLD_ReadData(tComm As Integer, p As tPnl, ByRef lld As List(Of Byte)) As List(Of Byte)
        Dim aOUT As List(Of Byte)
        Dim CountFirstByte As Long = -1
        Dim currByte As Integer
        Dim currStatus As Integer
        currByte = 0
        ' Example for ID 12 on Net: bytes FC FA SC SA 3 d1 d2 d3 h l pass the four header states
        ' and set currByte to 3 at index 4. At index 5 the frame needs 5 + 3 + 2 = 10 bytes, and
        ' d1 d2 d3 are returned. Incoming frames carry the first pair before the second, the
        ' reverse of LLD_WriteData.
        currStatus = LLD_GetNextStatus(tComm, p.ID, -1)
        For x = 0 To lld.Count - 1
            Select Case currStatus
                Case eLLD_Protocol.FirstClass
                    If lld(x) = p.pp.PanelFirstClass Then
                        currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                    Else
                        CountFirstByte = x
                    End If
                Case eLLD_Protocol.FirstAddress
                    If lld(x) = p.pp.PanelFirstAddress Then
                        currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                    Else
                        CountFirstByte = x
                        currStatus = eLLD_Protocol.FirstClass
                    End If
                Case eLLD_Protocol.SecondClass
                    If lld(x) = p.pp.PanelSecondClass Then
                        currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                    Else
                        CountFirstByte = x
                        currStatus = eLLD_Protocol.FirstClass
                    End If
                Case eLLD_Protocol.SecondAddress
                    ' Models below 11 that are not on Net check the first address byte a second
                    ' time instead of a second address.
                    If tComm = eTipoComm.Net Or p.ID >= 11 Then
                        If lld(x) = p.pp.PanelSecondAddress Then
                            currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                        Else
                            CountFirstByte = x
                            currStatus = eLLD_Protocol.FirstClass
                        End If
                    Else
                        If lld(x) = p.pp.PanelFirstAddress Then
                            currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                        Else
                            CountFirstByte = x
                            currStatus = eLLD_Protocol.FirstClass
                        End If
                    End If
                Case eLLD_Protocol.LenghtFrame
                    ' Two-byte lengths: the first byte only moves the parser to LenghtFrame_2,
                    ' which combines it with the next byte, low byte first. For example, 44 then 1
                    ' give 300.
                    If p.ID >= 24 And p.ID <> 25 Then
                        currStatus = eLLD_Protocol.LenghtFrame_2
                    Else
                        currByte = lld.Item(x)
                        If currByte > 0 Then
                            currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                        Else
                            CountFirstByte = x
                            currStatus = eLLD_Protocol.FirstClass
                        End If
                    End If
                Case eLLD_Protocol.LenghtFrame_2
                    currByte = lld.Item(x - 1) + lld.Item(x) * 256
                    If currByte > 0 Then
                        currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                    Else
                        CountFirstByte = x
                        currStatus = eLLD_Protocol.FirstClass
                    End If
                Case eLLD_Protocol.DataFrame
                    ' Clearing CountFirstByte keeps the trimming after the loop from running once
                    ' the payload state is reached.
                    CountFirstByte = -1
                    If lld.Count >= x + currByte + 2 Then
                        'devo aggiungere due byte per CRC 
                        Dim aTmp As New List(Of Byte)
                        aTmp = lld.GetRange(x, currByte + 2)
                        If CRC_Test(tComm, aTmp, currByte, p) Then 'calcolo e confronto con 2 byte successivi
                            'passare il buffer a HLD
                            aOUT = New List(Of Byte)
                            aOUT.AddRange(aTmp.GetRange(0, currByte))
                        Else
                            'rimuovere paccheto da lld
                            lld.RemoveRange(0, x + currByte + 2)
                        End If
                    End If
                    ' The loop always stops at the payload state, whether or not the frame is
                    ' complete.
                    Exit For
                ' Init (-1) lands here, which happens only on Modem links; the first byte is
                ' marked for removal.
                Case Else

                    CountFirstByte = x
                    currStatus = LLD_GetNextStatus(tComm, p.ID, currStatus)
                    currStatus = eLLD_Protocol.FirstClass
            End Select
            If CountFirstByte <> -1 Then Exit For
        Next
        If CountFirstByte <> -1 Then
            'Ci sono dei byte in eccesso
            lld.RemoveRange(0, CountFirstByte + 1)
        End If
        Return aOUT
    End Function

    ''' <summary>
    ''' Frames a reply payload as header bytes, length, payload, then CRC high and CRC low. Models
    ''' 11 and up, and Net or NetFW links, send SecondClass, SecondAddress, FirstClass,
    ''' FirstAddress; models 24 and up except 25 then use a two-byte length, low byte first. Other
    ''' links send PanelAddress and PanelFirstAddress. Example for ID 12 on Net with payload 80: SC
    ''' SA FC FA 1 80, followed by the two CRC bytes from CRC_Get.
    ''' </summary>
    Private Function LLD_WriteData(tComm As Integer, p As tPnl, lld As List(Of Byte)) As List(Of Byte)
        Dim lldOUT As New List(Of Byte)
        Dim CodeCrc As Long

        If (p.ID >= 11 Or tComm = DrataRex.cComm2.eTipoComm.Net Or tComm = DrataRex.cComm2.eTipoComm.NetFW) Then
            If p.ID >= 24 And p.ID <> 25 Then
                lldOUT.Add(p.pp.PanelSecondClass)
                lldOUT.Add(p.pp.PanelSecondAddress)
                lldOUT.Add(p.pp.PanelFirstClass)
                lldOUT.Add(p.pp.PanelFirstAddress)
                lldOUT.Add(lld.Count Mod 256)
                lldOUT.Add(lld.Count \ 256)
                lldOUT.AddRange(lld)
            Else
                lldOUT.Add(p.pp.PanelSecondClass)
                lldOUT.Add(p.pp.PanelSecondAddress)
                lldOUT.Add(p.pp.PanelFirstClass)
                lldOUT.Add(p.pp.PanelFirstAddress)
                ' The single length byte goes through CByte, so payloads on this path must stay
                ' within 255 bytes.
                lldOUT.Add(CByte(lld.Count))
                lldOUT.AddRange(lld)
            End If
        Else
            lldOUT.Add(p.pp.PanelAddress)
            lldOUT.Add(p.pp.PanelFirstAddress)

            lldOUT.Add(CByte(lld.Count))
            lldOUT.AddRange(lld)
        End If
        '--------------------------------------------------
        'aggiunta crc
        CodeCrc = CRC_Get(tComm, lldOUT, p.ID)
        lldOUT.Add(Math.Abs(CodeCrc \ 256))
        lldOUT.Add(CodeCrc Mod 256)
        Return lldOUT
    End Function

    ''' <summary>
    ''' One pass of the protocol: decode a frame from aIN and remove it, take the next queued
    ''' command when allowed, let HLD_ReadWriteData build the reply, and frame it again. Returns the
    ''' bytes to write, or an empty list. With Cifratura the parser works on a decrypted copy, so
    ''' its resync trimming changes only that copy. aIN shrinks only when a frame is found or
    ''' through the counter below.
    ''' </summary>
    Private Function LLD_ReadWriteData(ByRef comm As tComm, ByRef p As tPnl, ByRef cmd As tCmd, ByRef cmdQueue As Concurrent.ConcurrentQueue(Of tCmd), ByRef hld As tHighLevelData, ByRef aIN As List(Of Byte)) As List(Of Byte)
        ' This Static local keeps counting across calls for this instance. It counts consecutive
        ' passes that had bytes in aIN but no frame; after more than 100 such passes, aIN is
        ' discarded.
        Static LLD_SENDPRG_COUNTER As Integer = 0
        Dim tmp As List(Of Byte)
        Dim aOut As List(Of Byte)

        If HasElements(aIN) Then
            ' Net and NetFW links always have Cifratura set by CommVariables_Initialize.
            If Not comm.Cifratura Then
                tmp = LLD_ReadData(comm.az, p, aIN)
            Else
                Dim t As New List(Of Byte)
                t = mCrypto.Taltavio_Decrypto(aIN, 0)
                tmp = LLD_ReadData(comm.az, p, t)
                t = Nothing
            End If
        End If

        If HasElements(tmp) Then
            ' Removes the frame just read: 4 header bytes, 2 or 1 length bytes and 2 CRC bytes
            ' around the payload, so 8 or 7 bytes beyond the payload.
            If p.ID >= 24 And p.ID <> 25 Then
                aIN.RemoveRange(0, tmp.Count + 8)
            Else
                aIN.RemoveRange(0, tmp.Count + 7)
            End If
            LLD_SENDPRG_COUNTER = 0
        Else
            'Reset counter LLD_SendPrg
            If HasElements(aIN) Then LLD_SENDPRG_COUNTER += 1
            If LLD_SENDPRG_COUNTER > 100 Then
                aIN.Clear()
                LLD_SENDPRG_COUNTER = 0
            End If

        End If

        ' Queued commands are taken only when the current one is Closed, so commands run one at a
        ' time in queue order.
        If cmdQueue.Count > 0 Then
            If cmd.WorkingStatus = DrataRex.cComm2.eHLD_CommandWorkingStatus.Closed Then
                ' Half duplex: a command is taken only in a pass that decoded a frame, so it goes
                ' out as the reply to the panel's packet.
                If p.HalfDuplex Then
                    If HasElements(tmp) Then
                        cmdQueue.TryDequeue(cmd)
                        cmd.WorkingStatus = DrataRex.cComm2.eHLD_CommandWorkingStatus.ToSend
                        If p.testMode Then
                            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_Test_Start, Note:=cmd.txt, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.LLD_ReadWriteData")
                        End If
                    End If
                Else
                    'Full Duplex
                    cmdQueue.TryDequeue(cmd)
                    ' Full duplex: the command is taken at once. If no frame arrived, a fake
                    ' payload of 80 is made so that HLD_ReadWriteData goes through its 80 branch
                    ' and sends the command now.
                    cmd.WorkingStatus = DrataRex.cComm2.eHLD_CommandWorkingStatus.ToSend
                    If Not HasElements(tmp) Then
                        If tmp Is Nothing Then tmp = New List(Of Byte)
                        tmp.Add(80)
                        If p.testMode Then
                            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_Test_StartTimeOut, Note:=cmd.txt, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.LLD_ReadWriteData")
                        End If
                    Else
                        If p.testMode Then
                            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_Test_Start, Note:=cmd.txt, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.LLD_ReadWriteData")
                        End If
                    End If
                End If
            Else
                ' A running transfer can be interrupted. If its stop code is queued, that code is
                ' removed from the queue and becomes cmd.Status, so the transfer's next reply
                ' handler ends it.
                If cmd.WorkingStatus = 4 Then  'WaitingClosure
                    'il comando può essere interrotto
                    Dim cr As Integer
                    cr = GetStopCommand(cmd.Status)
                    If cr <> 0 Then
                        If StopCommandDequeue(cr) Then
                            cmd.Status = cr 'aggiornare la variabile per generare la response corretta
                        End If
                    End If
                End If
            End If
        End If

        ' A reply is produced only in a pass that has a payload, decoded or fake. Otherwise the
        ' empty list tells the caller not to write.
        Dim aRes As New List(Of Byte)
        If HasElements(tmp) Then
            aRes = HLD_ReadWriteData(comm, p, tmp, hld, cmd)

            If HasElements(aRes) Then
                tmp = LLD_WriteData(comm.az, p, aRes)    'aggiunge indirizzi e codice crc
                ' Encryption covers the whole framed reply, CRC included, just as decryption runs
                ' before parsing.
                If comm.Cifratura Then tmp = mCrypto.Taltavio_Crypto(tmp, 0)

                aRes = tmp
            End If
        End If
        tmp = Nothing
        Return aRes
    End Function

#Region " HLD "

    ''' <summary>
    ''' Closes the current command and empties its data. b is the packet byte that ended the command
    ''' and appears only in the log note; for 110, the end event is logged with a negated ID.
    ''' </summary>
    Private Sub HLD_ResetCommand(ByRef cmd As tCmd, b As Byte, p As tPnl)
        Dim txtlog As String = " (" & ChrW(b) & ")" & cmd.txt
        'Chiudo il comando ciclicamente
        Try
            cmd.WorkingStatus = DrataRex.cComm2.eHLD_CommandWorkingStatus.Closed
            cmd.Status = DrataRex.cComm2.eHLD_Command.NoCommand
            If Not IsNothing(cmd.data) Then
                cmd.data.Clear()
            End If
            If Not IsNothing(cmd.datainfo) Then
                cmd.datainfo.Clear()
            End If

            cmd.txt = ""
        Catch ex As Exception
        End Try
        If p.testMode Then
            If b = 110 Then
                LogEnqueue(ID:=-DrataRex.cLog.eLogDes.Comm_Std_Repeater_Test_End, Note:=txtlog, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.HLD_ResetCommand")
            Else
                LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_Test_End, Note:=txtlog, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.HLD_ResetCommand")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the first payload byte for a command. Models 3 and 4 use a reduced table. Other
    ''' models map many commands to fixed codes, and a group of newer commands sends its own enum
    ''' value, so TEST_COMM goes out as 123. Unknown commands keep the default 80, and because
    ''' cmdStato is ByRef, they also clear the caller's cmd.Status to NoCommand.
    ''' </summary>
    Private Function HLD_GetNextStep(ByRef cmdStato As Integer, pID As Integer) As Byte
        Dim Code As Byte = 80
        Select Case pID
            Case 3, 4
                Select Case cmdStato
                    Case eHLD_Command.NoCommand : Code = 76
                    Case eHLD_Command.Stop_Comm : Code = 72
                    ' The numeric cases are enum values: 1, 2, 3, 5 and 8 are GR_ON, GR_INT,
                    ' GR_PAR, OC_ON and ZO_Include. 4, 6 and 7 are GR_OFF, OC_OFF and ZO_Bypass.
                    Case 1, 2, 3, 5, 8 : Code = 79
                    Case 4, 6, 7 : Code = 83
                    Case eHLD_Command.SEND_DATA
                        Code = 68
                    Case eHLD_Command.PRG_Receive
                        Code = 82
                    Case eHLD_Command.PRG_Send
                        Code = 87
                    Case eHLD_Command.PRG_Send_NoCode
                        Code = 87
                    Case eHLD_Command.MEM_Receive
                        Code = 77
                    Case Else
                        cmdStato = 0
                End Select
            Case Else
                Select Case cmdStato
                    Case eHLD_Command.NoCommand : Code = 76
                    Case eHLD_Command.Stop_Comm : Code = 72
                    Case eHLD_Command.PNL_Status : Code = 20
                    Case eHLD_Command.GR_ON, eHLD_Command.GR_INT, eHLD_Command.GR_PAR : Code = 70
                    Case eHLD_Command.GR_OFF : Code = 81
                    Case eHLD_Command.RL_ON, eHLD_Command.OC_ON : Code = 86
                    Case eHLD_Command.RL_OFF, eHLD_Command.OC_OFF : Code = 85
                    Case eHLD_Command.ZO_Bypass : Code = 74
                    Case eHLD_Command.ZO_Include : Code = 75
                    Case eHLD_Command.ZO_AnalogicValue : Code = 66

                    Case eHLD_Command.ZO_Reset
                        Code = 103
                    Case eHLD_Command.MA_Start
                        Code = 97
                    Case eHLD_Command.MA_Stop
                        Code = 118
                    Case eHLD_Command.MA_Reset
                        Code = 115

                    Case eHLD_Command.PO_ON
                        Code = 1
                    Case eHLD_Command.PO_OFF
                        Code = 2
                    Case eHLD_Command.PO_Overtime
                        Code = 3
                    Case eHLD_Command.OP_Set
                        Code = 62
                    Case eHLD_Command.OP_Posticipa
                        Code = 63
                    Case eHLD_Command.OP_Change
                        Code = 64
                    Case eHLD_Command.CU_ON
                        Code = 10
                    Case eHLD_Command.CU_OFF
                        Code = 11
                    Case eHLD_Command.CLOUD_LOGIN
                        Code = 47
                    Case eHLD_Command.CLOUD_LOGOUT
                        Code = 48
                    Case eHLD_Command.CU_Change
                        Code = 49
                    Case eHLD_Command.CU_ON2
                        Code = 50
                    Case eHLD_Command.CU_OFF2
                        Code = 51
                    Case eHLD_Command.TE_ON
                        Code = 43
                    Case eHLD_Command.TE_OFF
                        Code = 44
                    Case eHLD_Command.TE_TEST
                        Code = 45
                    Case eHLD_Command.TE_CHANGE
                        Code = 46
                    Case eHLD_Command.KR_Preset_1
                        Code = 12
                    Case eHLD_Command.KR_Preset_2
                        Code = 13
                    Case eHLD_Command.KR_Preset_3
                        Code = 14
                    Case eHLD_Command.KR_Preset_4
                        Code = 15
                    Case eHLD_Command.KR_Preset_5
                        Code = 16
                    Case eHLD_Command.KR_Preset_6
                        Code = 17
                    Case eHLD_Command.KR_Preset_7
                        Code = 18
                    Case eHLD_Command.KR_Preset_8
                        Code = 19
                    Case eHLD_Command.KR_Preset_9
                        Code = 22
                    Case eHLD_Command.KR_Preset_10
                        Code = 23
                    Case eHLD_Command.KR_Preset_11
                        Code = 24
                    Case eHLD_Command.KR_Preset_12
                        Code = 25
                    Case eHLD_Command.KR_Preset_13
                        Code = 26
                    Case eHLD_Command.KR_Preset_14
                        Code = 27
                    Case eHLD_Command.KR_Preset_15
                        Code = 28
                    Case eHLD_Command.KR_Preset_16
                        Code = 29

                    Case eHLD_Command.TS_SetRM, eHLD_Command.TS_SetRA, eHLD_Command.TS_SetCM, eHLD_Command.TS_SetCA, eHLD_Command.TS_SetOFF
                        Code = 30
                    Case eHLD_Command.TC_SetON, eHLD_Command.TC_SetOFF
                        Code = 31
                    Case eHLD_Command.TS_SEND_TERMO_MW_PRG
                        Code = 32
                    Case eHLD_Command.TS_Send
                        Code = 84
                    Case eHLD_Command.TS_Receive
                        Code = 116
                    Case eHLD_Command.SEND_DATA
                        Code = 68
                    Case eHLD_Command.PRG_Receive
                        Code = 82
                    Case eHLD_Command.PRG_Send
                        Code = 87
                    Case eHLD_Command.PRG_Send_NoCode
                        Code = 87
                    Case eHLD_Command.MEM_Receive
                        Code = 77

                    Case eHLD_Command.BLK_Receive
                        Code = 114
                    Case eHLD_Command.BLK_Send
                        Code = 119
                    Case eHLD_Command.SEND_SMS_FREE, eHLD_Command.SEND_SMS
                        Code = 83
                    Case eHLD_Command.ZO_Test_Alarm
                        Code = 98
                    Case eHLD_Command.ZO_Test_Tamper
                        Code = 99
                    Case eHLD_Command.ZO_Test_Mask
                        Code = 100
                    Case eHLD_Command.ZO_Test_Restore
                        Code = 101
                    Case eHLD_Command.XML_Send
                        Code = 88
                    Case eHLD_Command.CU_TestOnPad, eHLD_Command.CU_TestOnKey, eHLD_Command.TEST_COMM, eHLD_Command.Audio_Send,
                        eHLD_Command.WALK_TEST, eHLD_Command.WALK_TEST_STOP, eHLD_Command.ZO_Test_Pulse, eHLD_Command.FW_Send, eHLD_Command.PNL_Reset,
                        eHLD_Command.READ_RADIO_DEVICE, eHLD_Command.WRITE_RADIO_DEVICE, eHLD_Command.Reset_RADIO_DEVICE,
                        eHLD_Command.SR_ON, eHLD_Command.SR_OFF, eHLD_Command.SR_WRITE, eHLD_Command.SR_READ, eHLD_Command.SR_RESET,
                        eHLD_Command.ZC_OPEN, eHLD_Command.ZC_CLOSE, eHLD_Command.ZC_PULSE, eHLD_Command.ACQUIRE_REMOTECONTROL
                        Code = CByte(cmdStato)
                    Case Else
                        cmdStato = 0
                End Select
        End Select
        Return Code
    End Function

    ''' <summary>
    ''' Builds the payload that starts or resumes the current command, in reply to an 80 or a nack.
    ''' Transfers resume from the cursor in hld, taken with Math.Abs because HLD_HandlerEvent
    ''' negates cursors after logging them. Other commands send their step byte and data.
    ''' </summary>
    Private Function HLD_GetNextOutputOnCommand(ByRef Comm As tComm, ByRef p As tPnl, bIn As List(Of Byte), ByRef hld As tHighLevelData, ByRef cmd As tCmd) As List(Of Byte)
        Dim Res As New List(Of Byte)
        'Genero una risposta HLD per inviare un nuovo comando
        Select Case cmd.Status
            Case 0
                Res.Add(HLD_GetNextStep(cmd.Status, p.ID))
            Case DrataRex.cComm2.eHLD_Command.MEM_Receive
                If hld.Mem.Received < 0 Then hld.Mem.Received = -hld.Mem.Received

                Res.Clear()
                Res.Add(77)                 'SEQ="Memory_Read">
                ' Offsets go low byte first: a Received value of 300 gives 77, 44, 1.
                Res.Add(hld.Mem.Received Mod 256)
                Res.Add(hld.Mem.Received \ 256)

            Case DrataRex.cComm2.eHLD_Command.PRG_Receive
                If hld.Prg.Received < 0 Then hld.Prg.Received = -hld.Prg.Received

                Res.Clear()
                Res.Add(82)                 'SEQ="Prg_Read">
                Res.Add(hld.Prg.Received Mod 256)
                Res.Add(hld.Prg.Received \ 256)

            Case DrataRex.cComm2.eHLD_Command.PRG_Send,
                DrataRex.cComm2.eHLD_Command.PRG_Send_NoCode

                ' PRG_Send_NoCode begins at SBCodici instead of 0 when no chunk has been sent yet.
                If cmd.Status = DrataRex.cComm2.eHLD_Command.PRG_Send_NoCode And hld.PrgSB = 0 Then hld.PrgSB = p.pp.SBCodici
                If hld.PrgSB < 0 Then hld.PrgSB = -hld.PrgSB

                HLD_WriteDataPrgOuput(p, cmd, hld.PrgSB, Res)

            Case DrataRex.cComm2.eHLD_Command.Audio_Send
                ' Audio and FW are allowed only on Dir (0) or Net (1). On other links the command
                ' becomes NoCommand and only its step byte, 76, is sent.
                If Comm.az = 1 Or Comm.az = 0 Then
                    If hld.AudioSB < 0 Then hld.AudioSB = -hld.AudioSB
                    HLD_WriteDataAudioOuput(p.pp.nbMappaBlock, hld.AudioSB, cmd, Res)
                    hld.AudioSize = cmd.data.Count
                Else
                    cmd.Status = 0
                    'comando non valido
                    Res.Clear()
                    Res.Add(HLD_GetNextStep(cmd.Status, p.ID))
                End If
            Case DrataRex.cComm2.eHLD_Command.FW_Send
                If Comm.az = 1 Or Comm.az = 0 Then
                    If hld.FwSB < 0 Then hld.FwSB = -hld.FwSB
                    Res.Clear()
                    hld.FwSendingStatus = 1
                    ' -1 tells the 106/2 handler that no chunk has been sent yet, so the first
                    ' chunk starts at offset 0.
                    hld.FwSB = -1
                    Res.Add(106)
                    Res.Add(1)
                    Res.AddRange(cmd.datainfo)
                    hld.FwSize = cmd.data.Count
                Else
                    cmd.Status = 0
                    Res.Clear()
                    Res.Add(HLD_GetNextStep(cmd.Status, p.ID))
                    Res.AddRange(cmd.datainfo)
                End If
            ' XML restarts at offset 0 every time the command is issued from here.
            Case DrataRex.cComm2.eHLD_Command.XML_Send
                hld.XmlSB = 0
                hld.XmlSize = cmd.data.Count

                HLD_WriteDataXMLOuput(p, cmd, hld.XmlSB, Res)

            Case DrataRex.cComm2.eHLD_Command.Audio_Receive

                If Comm.az = 1 Or Comm.az = 0 Then
                    If hld.Audio.Received < 0 Then hld.Audio.Received = -hld.Audio.Received


                    Res.Clear()
                    Res.Add(72)
                    Res.AddRange(cmd.datainfo)
                    ' Layout: 72, the three datainfo bytes, chunk size low and high, then the
                    ' received count in three bytes. For 300 received bytes, the count bytes are
                    ' 44, 1, 0.
                    Res.Add(p.pp.nbMappaBlock Mod 256)
                    Res.Add(p.pp.nbMappaBlock \ 256)
                    Res.Add(hld.Audio.Received Mod 256)
                    Res.Add(hld.Audio.Received \ 256)
                    Res.Add(hld.Audio.Received \ 256 \ 256)
                Else
                    cmd.Status = 0
                    'comando non valido
                    Res.Clear()
                    Res.Add(HLD_GetNextStep(cmd.Status, p.ID))
                End If

            ' These commands carry no data, only the step byte.
            Case DrataRex.cComm2.eHLD_Command.Stop_Comm,
                DrataRex.cComm2.eHLD_Command.PRG_StopSend,
                DrataRex.cComm2.eHLD_Command.PRG_StopReceive,
                DrataRex.cComm2.eHLD_Command.MEM_StopReceive,
                DrataRex.cComm2.eHLD_Command.PNL_Status,
                DrataRex.cComm2.eHLD_Command.WALK_TEST,
                DrataRex.cComm2.eHLD_Command.WALK_TEST_STOP,
                DrataRex.cComm2.eHLD_Command.PNL_Reset

                Res.Clear()
                Res.Add(HLD_GetNextStep(cmd.Status, p.ID))
            ' Other commands send the step byte plus their data. For example, GR_ON for zones 1
            ' and 3 sends 70, 1, 5, because SetCommand puts the 1 before the zone mask.
            Case Else
                'pacchetto vuoto generato dal comando impostato da dratarex
                Res.Clear()
                Res.Add(HLD_GetNextStep(cmd.Status, p.ID))
                Res.AddRange(cmd.data)
        End Select
        Return Res
    End Function

    ''' <summary>
    ''' Handles one decoded payload and returns the reply payload. FW links answer only the 106
    ''' handshake. Other links dispatch on the first byte, update hld and cmd, and answer 80 unless
    ''' a branch sets something else. A 78 (nack) sets isNack, which drives NackCounter at the end.
    ''' </summary>
    Private Function HLD_ReadWriteData(ByRef Comm As tComm, ByRef p As tPnl, bIn As List(Of Byte), ByRef hld As tHighLevelData, ByRef cmd As tCmd) As List(Of Byte)
        'Chiamata solo in carattere non protocollato
        Dim DatiRicevuti As Long = 0
        Dim Lenght As Integer
        Dim Dimensioni As Long
        Dim DimensioniOffset As Integer
        Dim isNack As Boolean = False

        Dim Res As New List(Of Byte)

        'Effettua le comunicazioni in chiaro
        Select Case Comm.az
            ' Firmware-only links: every reply starts with 106, and any packet that does not start
            ' with 106 gets a reply of 106 alone.
            Case DrataRex.cComm2.eTipoComm.DirFW, DrataRex.cComm2.eTipoComm.NetFW
                Res.Clear()
                Res.Add(106)
                Select Case bIn(0)
                    Case 106
                        Select Case bIn(1)
                            ' Start of the transfer: reply 106, 1 and the model ID, and reset the
                            ' cursor.
                            Case 1
                                'Inizio invio aggiornamento FW
                                hld.FwSendingStatus = 1
                                hld.FwSB = -1
                                Res.Add(bIn(1))
                                Res.Add(p.ID)

                            ' Chunk request: bytes 2..5, low byte first, hold the offset the panel
                            ' last received. The next chunk starts nbMappaBlock bytes later, or at
                            ' 0 for the first chunk. The reply is 106, 2, the total size in four
                            ' bytes, the offset in four bytes, then nbMappaBlock bytes padded with
                            ' 255. Example with size 100 and nbMappaBlock 64: offset 0, then 64
                            ' with 36 data bytes and 28 fill bytes; the next request reaches 128,
                            ' which is past 99, so the reply is 106, 3.
                            Case 2
                                'Invo aggiornamento FW
                                If hld.FwSize = 0 Then
                                    hld.FwSize = cmd.data.Count
                                End If
                                hld.FwSendingStatus = 2
                                If hld.FwSB = -1 Then
                                    Dimensioni = 0
                                Else
                                    For x = 2 To 5
                                        Dimensioni += bIn(x) * (256 ^ (x - 2))
                                    Next
                                    Dimensioni = Dimensioni + p.pp.nbMappaBlock
                                End If
                                hld.FwSB = Dimensioni
                                If hld.FwSB > hld.FwSize - 1 Then
                                    Res.Add(3)
                                    'Terminato invio FW
                                    hld.FwSendingStatus = -1
                                Else
                                    Res.Add(bIn(1))
                                    Dimensioni = hld.FwSize
                                    For x = 0 To 3
                                        Res.Add(Dimensioni Mod 256)
                                        Dimensioni = Dimensioni \ 256
                                    Next
                                    Dimensioni = hld.FwSB
                                    For x = 0 To 3
                                        Res.Add(Dimensioni Mod 256)
                                        Dimensioni = Dimensioni \ 256
                                    Next

                                    Dimensioni = hld.FwSize - hld.FwSB
                                    'aggiungo anche mappa blocchi
                                    For x = 0 To Math.Min(Dimensioni, p.pp.nbMappaBlock) - 1
                                        Res.Add(cmd.data(hld.FwSB + x))
                                    Next

                                    For x = Math.Min(Dimensioni, p.pp.nbMappaBlock) To p.pp.nbMappaBlock - 1
                                        Res.Add(255)
                                    Next
                                    'aggiungo un multiplo di p.pp.nbMappaBlock di informazioni
                                End If


                            ' The panel confirms the end, or Case Else marks a protocol error;
                            ' both reply 106, 3.
                            Case 3
                                hld.FwSendingStatus = -1
                                'Fw Trasferito correttamente
                                Res.Add(3)
                            Case Else
                                hld.FwSendingStatus = -255
                                'errore di protocollo
                                Res.Add(3)
                        End Select
                End Select


            Case Else

                Select Case Comm.az
                    Case DrataRex.cComm2.eTipoComm.Dir, DrataRex.cComm2.eTipoComm.Net
                        ' On Dir and Net links, models below 11 have their second payload byte
                        ' removed first; every index below refers to the shortened list.
                        If p.ID < 11 Then bIn.RemoveAt(1)
                End Select
                Res.Clear()
                ' Default reply, used when no branch overrides it.
                Res.Add(80)
                Select Case bIn(0)
                    ' A 65 during a transfer negates the cursor, which HLD_HandlerEvent then skips
                    ' as already logged, and the transfer keeps running. For any other command, a
                    ' 65 closes the command.
                    Case 65

                        Select Case cmd.Status
                            Case 10, 36
                                'prg/mem sent
                                If hld.Prg.Received > 0 Then hld.Prg.Received = -hld.Prg.Received
                            Case 11, 35, 17
                                If hld.PrgSB > 0 Then hld.PrgSB = -hld.PrgSB
                            Case 124
                                If hld.AudioSB > 0 Then hld.AudioSB = -hld.AudioSB
                            Case 16, 37
                                'mem received
                                If hld.Mem.Received > 0 Then hld.Mem.Received = -hld.Mem.Received
                            Case Else
                                HLD_ResetCommand(cmd, bIn(0), p)
                        End Select
                    Case 110 'n
                        HLD_ResetCommand(cmd, bIn(0), p)
                        'Resetta il comando
                    Case 106
                        ' In a normal session, 106 drives a FW_Send command with the same chunking
                        ' as the firmware-only branch. Once GetStopCommand has swapped the status
                        ' to FW_StopSend (132), the transfer ends here.
                        If cmd.Status = 132 Then
                            hld.FwSendingStatus = -1
                            'la procedura deve essere resettata
                            HLD_ResetCommand(cmd, bIn(0), p)
                            Exit Select
                        End If
                        ' Differences from the firmware-only branch: step 1 echoes the three
                        ' datainfo bytes, running past the end closes the command instead of
                        ' replying 3, and step 3 stores minus the panel's status byte.
                        Select Case bIn(1)
                            Case 1
                                'Inizio invio aggiornamento FW
                                hld.FwSendingStatus = 1
                                hld.FwSB = -1
                                Res.Clear()
                                Res.Add(106)
                                Res.Add(bIn(1))
                                Res.AddRange(cmd.datainfo)
                            Case 2
                                'Invo aggiornamento FW
                                If hld.FwSize = 0 Then
                                    hld.FwSize = cmd.data.Count
                                End If
                                hld.FwSendingStatus = 2

                                If hld.FwSB = -1 Then
                                    Dimensioni = 0
                                Else
                                    For x = 2 To 5
                                        Dimensioni += bIn(x) * (256 ^ (x - 2))
                                    Next
                                    Dimensioni = Dimensioni + p.pp.nbMappaBlock
                                End If
                                hld.FwSB = Dimensioni
                                If hld.FwSB > hld.FwSize - 1 Then
                                    'Terminato invio FW
                                    hld.FwSendingStatus = -1
                                    HLD_ResetCommand(cmd, bIn(0), p)
                                Else
                                    Res.Clear()
                                    Res.Add(106)
                                    Res.Add(bIn(1))
                                    Dimensioni = hld.FwSize
                                    For x = 0 To 3
                                        Res.Add(Dimensioni Mod 256)
                                        Dimensioni = Dimensioni \ 256
                                    Next
                                    Dimensioni = hld.FwSB
                                    For x = 0 To 3
                                        Res.Add(Dimensioni Mod 256)
                                        Dimensioni = Dimensioni \ 256
                                    Next

                                    Dimensioni = hld.FwSize - hld.FwSB
                                    'aggiungo anche mappa blocchi
                                    For x = 0 To Math.Min(Dimensioni, p.pp.nbMappaBlock) - 1
                                        Res.Add(cmd.data(hld.FwSB + x))
                                    Next

                                    For x = Math.Min(Dimensioni, p.pp.nbMappaBlock) To p.pp.nbMappaBlock - 1
                                        Res.Add(255)
                                    Next
                                    'aggiungo un multiplo di p.pp.nbMappaBlock di informazioni
                                End If
                            Case 3
                                ' A status byte s becomes -s. A 0 leaves nothing for
                                ' HLD_HandlerEvent to log, 255 logs 74, and any other value logs
                                ' 79.
                                hld.FwSendingStatus = -bIn(2)
                                'Fw Trasferito correttamente
                                Res.Clear()
                                Res.Add(106)
                                Res.Add(bIn(1))
                                Res.Add(bIn(2))
                            Case Else
                                hld.FwSendingStatus = -255
                                'errore di protocollo
                                Res.Clear()
                                Res.Add(106)
                                Res.Add(3)
                        End Select

                    Case 88
                        'aggiungo un elemento di stream
                        hld.XmlSB = Math.Abs(hld.XmlSB)
                        ' XML chunk acknowledged: the offset moves on by nbMappaBlock. The
                        ' transfer finishes when the offset passes the last byte or a stop
                        ' arrives, and XmlSent is 1 only when the end was reached. Example with
                        ' size 150 and nbMappaBlock 64: offsets 0, 64 and 128, then 192 ends it.
                        hld.XmlSB = hld.XmlSB + p.pp.nbMappaBlock
                        hld.XmlSent = 0
                        If hld.XmlSB > hld.XmlSize - 1 Or cmd.Status = DrataRex.cComm2.eHLD_Command.XML_StopSend Then
                            hld.XmlSent = -(hld.XmlSB > hld.XmlSize - 1)
                            hld.XmlSB = -1
                            HLD_ResetCommand(cmd, bIn(0), p)

                        Else
                            'aggiungo un elemento di stream
                            HLD_WriteDataXMLOuput(p, cmd, hld.XmlSB, Res)
                        End If
                    ' A chunk acknowledgment for Audio_Send or, for any other command, for the
                    ' programming map send.
                    Case 67
                        'aggiungo un elemento di stream

                        Select Case cmd.Status
                            Case DrataRex.cComm2.eHLD_Command.Audio_Send
                                hld.AudioSB = Math.Abs(hld.AudioSB)
                                hld.AudioSB = hld.AudioSB + p.pp.nbMappaBlock
                                hld.AudioSent = 0
                                If hld.AudioSB > hld.AudioSize - 1 Or cmd.Status = DrataRex.cComm2.eHLD_Command.Audio_StopSend Then
                                    hld.AudioSent = -(hld.AudioSB > hld.AudioSize - 1)
                                    hld.AudioSB = -1

                                    HLD_ResetCommand(cmd, bIn(0), p)
                                Else
                                    'aggiungo un elemento di stream
                                    HLD_WriteDataAudioOuput(p.pp.nbMappaBlock, hld.AudioSB, cmd, Res)

                                End If

                            Case Else
                                hld.PrgSB = Math.Abs(hld.PrgSB)
                                hld.PrgSB = hld.PrgSB + p.pp.nbMappaBlock
                                hld.PrgSent = 0
                                If hld.PrgSB > p.pp.size - 1 Or cmd.Status = DrataRex.cComm2.eHLD_Command.PRG_StopSend Then
                                    hld.PrgSent = -(hld.PrgSB > p.pp.size - 1)
                                    HLD_ResetCommand(cmd, bIn(0), p)
                                    hld.PrgSB = -1
                                Else
                                    ' After moving on, the offset is kept inside the block map.
                                    ' Inside block x, a chunk that would pass eb is pulled back to
                                    ' end exactly at eb; in the gap after block x, the offset
                                    ' jumps to the next block's sb. Example with blocks 0..99 and
                                    ' 200..299 and nbMappaBlock 64: 0 becomes 64 and is pulled
                                    ' back to 36; then 100 jumps to 200.
                                    For x = 0 To p.pp.blks.Length - 1
                                        If hld.PrgSB >= p.pp.blks(x).sb And hld.PrgSB <= p.pp.blks(x).eb Then
                                            If hld.PrgSB + p.pp.nbMappaBlock > p.pp.blks(x).eb Then
                                                hld.PrgSB = p.pp.blks(x).eb - p.pp.nbMappaBlock + 1
                                            End If
                                            Exit For
                                        ElseIf hld.PrgSB > p.pp.blks(x).eb And hld.PrgSB < p.pp.blks(x + 1).sb Then
                                            hld.PrgSB = p.pp.blks(x + 1).sb
                                            Exit For
                                        End If
                                    Next
                                    HLD_WriteDataPrgOuput(p, cmd, hld.PrgSB, Res)

                                End If
                        End Select

                    ' Event memory chunk. The panel's own count is in byte 1, plus byte 2 when
                    ' there are more than 255 events, and the data follows it. A chunk is taken
                    ' when nothing is stored yet or when its count is at least ours, so repeats of
                    ' older chunks are dropped. The count grows by whole events: 64 bytes at 16
                    ' bytes per event add 4.
                    Case 77
                        hld.Mem.Received = Math.Abs(hld.Mem.Received)
                        If p.pp.nEventMemory > 255 Then
                            DatiRicevuti = ((bIn(1)) + (bIn(2) * 256))
                            DimensioniOffset = 3
                        Else
                            DatiRicevuti = bIn(1)
                            DimensioniOffset = 2
                        End If
                        If hld.Mem.Received = 0 Or DatiRicevuti >= hld.Mem.Received Then
                            Lenght = bIn.Count - DimensioniOffset
                            hld.Mem.data.AddRange(bIn.GetRange(DimensioniOffset, Lenght))

                            'verifico se sono arrivato all'ultimo pacchetto
                            Dim eventiRicevuti As Long
                            eventiRicevuti = Lenght \ p.pp.nbEventMemory
                            hld.Mem.Received = eventiRicevuti + hld.Mem.Received
                        End If
                        ' Done when all events are in or the stop code has arrived; otherwise ask
                        ' for the next chunk, starting from our count.
                        If hld.Mem.Received >= p.pp.nEventMemory Or cmd.Status = DrataRex.cComm2.eHLD_Command.MEM_StopReceive Then
                            hld.Mem.Received = -1
                            HLD_ResetCommand(cmd, bIn(0), p)
                        Else
                            Res.Clear()
                            Res.Add(77)                 'SEQ="Memory_Read">
                            Res.Add(hld.Mem.Received Mod 256)
                            Res.Add(hld.Mem.Received \ 256)
                        End If
                    Case 82
                        Select Case cmd.Status
                            ' Audio receive. The first packet stores everything after its first
                            ' byte, header included, and reads the total size from bytes 9..11,
                            ' low byte first. Later packets store only the bytes after their
                            ' 12-byte header. Received counts data bytes only, which is why
                            ' HLD_HandlerEvent expects AudioSize + 11 stored bytes.
                            Case DrataRex.cComm2.eHLD_Command.Audio_Receive
                                hld.Audio.Received = Math.Abs(hld.Audio.Received)
                                If hld.Audio.Received = 0 Then
                                    hld.AudioSize = bIn(9) + (bIn(10) * 256) + (bIn(11) * 65536)
                                    hld.Audio.Received = hld.Audio.Received + bIn.Count - 12
                                    hld.Audio.data.AddRange(bIn.GetRange(1, bIn.Count - 1))
                                Else
                                    hld.Audio.data.AddRange(bIn.GetRange(12, bIn.Count - 12))
                                    hld.Audio.Received = hld.Audio.Received + bIn.Count - 12
                                    ' The end check runs only from the second packet on.
                                    If hld.Audio.Received > hld.AudioSize - 1 Or cmd.Status = DrataRex.cComm2.eHLD_Command.Audio_StopReceive Then
                                        hld.Audio.Received = -1
                                        HLD_ResetCommand(cmd, bIn(0), p)
                                    End If
                                End If
                                If hld.Audio.Received > 0 Then
                                    Res.Clear()
                                    Res.Add(72)
                                    Res.Add(bIn(1))
                                    Res.Add(bIn(2))
                                    Res.Add(bIn(3))
                                    ' The last request asks only for the remainder: with AudioSize
                                    ' 1000, nbMappaBlock 256 and 900 bytes received, it asks for
                                    ' 100.
                                    If hld.Audio.Received + p.pp.nbMappaBlock > hld.AudioSize - 1 Then
                                        Res.Add((hld.AudioSize - hld.Audio.Received) Mod 256)
                                        Res.Add((hld.AudioSize - hld.Audio.Received) \ 256)
                                    Else
                                        Res.Add(p.pp.nbMappaBlock Mod 256)
                                        Res.Add(p.pp.nbMappaBlock \ 256)
                                    End If

                                    Res.Add(hld.Audio.Received Mod 256)
                                    Res.Add(hld.Audio.Received \ 256)
                                    Res.Add(hld.Audio.Received \ 256 \ 256)
                                End If
                            Case Else


                                ' Programming map read. Bytes 1..2, low byte first, give the
                                ' offset of the chunk. The stored map is cut or zero-filled to
                                ' that offset before the data from byte 3 is appended, so every
                                ' chunk lands at its panel offset. Example: with 100 bytes stored
                                ' and offset 200, 100 zeros are added first. Chunks whose offset
                                ' is below the count so far are ignored.
                                hld.Prg.Received = Math.Abs(hld.Prg.Received)
                                DatiRicevuti = (bIn(1)) + (bIn(2) * 256)
                                If hld.Prg.Received = 0 Or DatiRicevuti >= hld.Prg.Received Then
                                    If (DatiRicevuti < hld.Prg.data.Count) Then
                                        Lenght = hld.Prg.data.Count - DatiRicevuti
                                        hld.Prg.data.RemoveRange(DatiRicevuti, Lenght)
                                    ElseIf (DatiRicevuti > hld.Prg.data.Count) Then
                                        Lenght = hld.Prg.data.Count
                                        For x = Lenght To DatiRicevuti - 1
                                            'riempie il buffer con caratteri 0x00
                                            hld.Prg.data.Add(0)
                                        Next
                                    End If
                                    Lenght = bIn.Count - 3
                                    hld.Prg.data.AddRange(bIn.GetRange(3, Lenght))
                                    hld.Prg.Received = hld.Prg.Received + Lenght
                                End If
                                ' Done when the count passes size - 1 or a stop has arrived.
                                ' Otherwise the next offset is aligned to the block map, as for
                                ' sends, and requested as 82, low, high.
                                If hld.Prg.Received > p.pp.size - 1 Or cmd.Status = DrataRex.cComm2.eHLD_Command.PRG_StopReceive Then
                                    hld.Prg.Received = -1

                                    HLD_ResetCommand(cmd, bIn(0), p)
                                Else
                                    'aggiungo un elemento di stream
                                    For x = 0 To p.pp.blks.Count - 2
                                        If hld.Prg.Received >= p.pp.blks(x).sb And hld.Prg.Received <= p.pp.blks(x).eb Then
                                            If hld.Prg.Received + p.pp.nbMappaBlock > p.pp.blks(x).eb Then
                                                hld.Prg.Received = p.pp.blks(x).eb - p.pp.nbMappaBlock + 1
                                            End If
                                            Exit For
                                        ElseIf hld.Prg.Received > p.pp.blks(x).eb And hld.Prg.Received < p.pp.blks(x + 1).sb Then
                                            hld.Prg.Received = p.pp.blks(x + 1).sb
                                            Exit For
                                        End If
                                    Next
                                    Res.Clear()
                                    Res.Add(82)                 'SEQ="Prg_Read">
                                    Res.Add(hld.Prg.Received Mod 256)
                                    Res.Add(hld.Prg.Received \ 256)
                                End If
                        End Select
                    Case 69, 78
                        'Evento Riconosciuto
                        isNack = bIn(0) = 78
                        ' A 69 carries an event record, kept in eol for HLD_HandlerEvent; for
                        ' models other than 14, a 0 byte is put in front of it.
                        If bIn(0) = 69 Then
                            If p.ID = 14 Then
                                Lenght = bIn.Count - 1
                                hld.eol.data.Clear()
                                hld.eol.data.AddRange(bIn.GetRange(1, Lenght))
                            Else
                                'convert panel type for message with upper panel
                                Lenght = bIn.Count - 1
                                hld.eol.data.Clear()
                                hld.eol.data.Add(0)
                                hld.eol.data.AddRange(bIn.GetRange(1, Lenght))
                            End If
                            hld.eol.Received = -1
                        Else
                            If p.testMode Then LogEnqueue(DrataRex.cLog.eLogDes.Unspecified, Note:="", RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.HLD_ReadWriteData")
                        End If

                        ' Either packet then acts as an acknowledgment for the transfer in
                        ' progress, so a read or send carries on as it would after an 80.
                        Select Case cmd.Status
                            Case DrataRex.cComm2.eHLD_Command.PRG_Receive, DrataRex.cComm2.eHLD_Command.PRG_StopReceive
                                'Aggiungo alla mappa attuale l'ultimo byte...
                                hld.Prg.Received = Math.Abs(hld.Prg.Received)
                                If hld.Prg.Received > p.pp.size - 1 Or cmd.Status = DrataRex.cComm2.eHLD_Command.PRG_StopReceive Then
                                    hld.Prg.Received = -1
                                    HLD_ResetCommand(cmd, bIn(0), p)
                                Else
                                    'aggiungo un elemento di stream
                                    For x = 0 To p.pp.blks.Count - 2
                                        If hld.Prg.Received >= p.pp.blks(x).sb And hld.Prg.Received <= p.pp.blks(x).eb Then
                                            If hld.Prg.Received + p.pp.nbMappaBlock > p.pp.blks(x).eb Then
                                                hld.Prg.Received = p.pp.blks(x).eb - p.pp.nbMappaBlock + 1
                                            End If
                                            Exit For
                                        ElseIf hld.Prg.Received > p.pp.blks(x).eb And hld.Prg.Received < p.pp.blks(x + 1).sb Then
                                            hld.Prg.Received = p.pp.blks(x + 1).sb
                                            Exit For
                                        End If
                                    Next
                                    Res.Clear()
                                    Res.Add(82)                 'SEQ="Prg_Read">
                                    Res.Add(hld.Prg.Received Mod 256)
                                    Res.Add(hld.Prg.Received \ 256)
                                End If
                            Case DrataRex.cComm2.eHLD_Command.PRG_Send,
                                 DrataRex.cComm2.eHLD_Command.PRG_Send_NoCode,
                                 DrataRex.cComm2.eHLD_Command.PRG_StopSend
                                'lettura prossimo passo per send word
                                hld.PrgSB = Math.Abs(hld.PrgSB)
                                hld.PrgSent = 0
                                If hld.PrgSB > p.pp.size - 1 Or cmd.Status = DrataRex.cComm2.eHLD_Command.PRG_StopSend Then
                                    hld.PrgSent = -(hld.PrgSB > p.pp.size - 1)
                                    hld.PrgSB = -1
                                    HLD_ResetCommand(cmd, bIn(0), p)
                                Else
                                    'verifico in quale blocco l'indirizzo corrente
                                    For x = 0 To p.pp.blks.Count - 2
                                        If hld.PrgSB >= p.pp.blks(x).sb And hld.PrgSB <= p.pp.blks(x).eb Then
                                            'sono all'interno del blocco corrente
                                            If hld.PrgSB + p.pp.nbMappaBlock > p.pp.blks(x).eb Then
                                                'riduzione del blocco di scrittura
                                                hld.PrgSB = p.pp.blks(x).eb - p.pp.nbMappaBlock + 1
                                            End If
                                            Exit For
                                        ElseIf hld.PrgSB >= p.pp.blks(x).eb And hld.PrgSB < p.pp.blks(x + 1).sb Then
                                            hld.PrgSB = p.pp.blks(x + 1).sb
                                            Exit For
                                        End If
                                    Next
                                    HLD_WriteDataPrgOuput(p, cmd, hld.PrgSB, Res)
                                End If
                            Case DrataRex.cComm2.eHLD_Command.MEM_Receive, DrataRex.cComm2.eHLD_Command.MEM_StopReceive
                                hld.Mem.Received = Math.Abs(hld.Mem.Received)
                                If hld.Mem.Received >= p.pp.nEventMemory Or cmd.Status = DrataRex.cComm2.eHLD_Command.MEM_StopReceive Then
                                    hld.Mem.Received = -1
                                    HLD_ResetCommand(cmd, bIn(0), p)
                                Else
                                    Res.Clear()
                                    Res.Add(77)                 'SEQ="Memory_Read">
                                    Res.Add(hld.Mem.Received Mod 256)
                                    Res.Add(hld.Mem.Received \ 256)
                                End If
                            Case Else
                                ' For other commands, a nack that arrives while the command is
                                ' waiting for closure makes the command go out again.
                                If isNack And cmd.WorkingStatus = 4 Then
                                    Res = HLD_GetNextOutputOnCommand(vComm, p, bIn, hld, cmd)
                                End If
                        End Select
                    ' Analog values are stored whole for HLD_HandlerEvent, and the command is
                    ' closed.
                    Case 66
                        'inviare evento ad dratarex
                        Lenght = bIn.Count - 1
                        hld.AnalogicValue.data.Clear()
                        hld.AnalogicValue.data.AddRange(bIn.GetRange(1, Lenght))
                        hld.AnalogicValue.Received = -1
                        HLD_ResetCommand(cmd, bIn(0), p)

                    ' First part of a panel status. It replaces the stored status bytes and
                    ' settles a pending code request (AskForCode -1, logged as 45). Depending on
                    ' model and link, the status is either marked complete, or the reply byte
                    ' becomes 108 and the status is marked CHANGED_1 while more parts follow.
                    ' Those later parts arrive in 108, 109 or 122 packets, which append to the
                    ' same buffer.
                    Case 20, 76
                        If hld.AskForCode.Status > 0 Then
                            hld.AskForCode.Received = -1
                            hld.AskForCode.Status = -1
                        End If
                        Lenght = bIn.Count - 1
                        hld.PanelStatus.data.Clear()
                        hld.PanelStatus.data.AddRange(bIn.GetRange(1, Lenght))

                        Select Case p.ID
                            Case 24, 26, 31 To 33, 35 To 37
                                If Comm.az = 3 Then
                                    Res(0) = 108
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_1
                                Else
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                End If
                            ' Model 20 replies 108 to a 76 packet and 21 to a 20 packet, and it
                            ' marks the status only in the first case.
                            Case 20
                                If bIn(0) = 76 Then
                                    Res(0) = 108
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_1
                                Else
                                    Res(0) = 21 'ACK
                                End If

                            ' Models 11 and 21: on Dir or Tel2 the status is complete at once. On
                            ' Net they behave like model 20. On other links they ask for more with
                            ' 108.
                            Case 11, 21
                                If Comm.az = 0 Or Comm.az = 4 Then
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                ElseIf Comm.az = 1 Then
                                    If bIn(0) = 76 Then
                                        Res(0) = 108
                                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_1
                                    Else
                                        Res(0) = 21 'ACK
                                    End If
                                Else
                                    Res(0) = 108
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_1
                                End If
                            ' Models 19 and 22 mark CHANGED for a 76 and CHANGED_ONDEMAND for a 20
                            ' when not on Tel; on Tel they ask for more.
                            Case 19, 22
                                If Comm.az <> 3 Then
                                    If bIn(0) = 76 Then
                                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                    Else
                                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_ONDEMAND
                                    End If
                                Else
                                    Res(0) = 108
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_1
                                End If

                            ' Models 12 to 14 mark the status at once, with the kind chosen by the
                            ' packet byte.
                            Case 12, 13, 14
                                If bIn(0) = 76 Then
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                Else
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_ONDEMAND
                                End If
                            ' Models 5, 6, 8 and 10 reply 109 when not on Tel and leave the status
                            ' unmarked.
                            Case 5, 8, 6, 10
                                If Comm.az = 3 Then
                                    Res(0) = 108
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_1
                                Else
                                    Res(0) = 109
                                End If
                            Case Else
                                hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                        End Select


                    ' Later status parts are appended. On Tel links, the listed models ask for one
                    ' more part with 122.
                    Case 108, 109
                        Lenght = bIn.Count - 1
                        hld.PanelStatus.data.AddRange(bIn.GetRange(1, Lenght))
                        Select Case p.ID
                            Case 24, 26, 31 To 33, 35 To 37
                                If Comm.az = 3 Then
                                    Res(0) = 122
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_2
                                Else
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                End If
                            Case 20
                                If Comm.az = 3 Then
                                    Res(0) = 122
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_2
                                Else
                                    If bIn(0) = 108 Then
                                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                    Else
                                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_ONDEMAND
                                    End If
                                End If
                            Case 11, 21
                                If Comm.az = 3 Then
                                    Res(0) = 122
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_2
                                ElseIf Comm.az = 1 Then
                                    If bIn(0) = 108 Then
                                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                    Else
                                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_ONDEMAND
                                    End If
                                Else
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                End If
                            Case 19, 22
                                If bIn(0) = 108 Then
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                                Else
                                    hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED_ONDEMAND
                                End If
                            Case Else
                                hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED
                        End Select

                    ' Final part: it is appended and the status is marked CHANGED.
                    Case 122
                        Lenght = bIn.Count - 1
                        hld.PanelStatus.data.AddRange(bIn.GetRange(1, Lenght))
                        hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED

                    ' Block data for HLD_WriteBlockOnPrg, which HLD_HandlerEvent applies.
                    Case 114
                        Lenght = bIn.Count - 1
                        hld.Block.data.Clear()
                        hld.Block.data.AddRange(bIn.GetRange(1, Lenght))
                        hld.Block.Received = -1

                        HLD_ResetCommand(cmd, bIn(0), p)

                    ' Temperature data, passed on by HLD_HandlerEvent.
                    Case 116
                        Lenght = bIn.Count - 1
                        hld.Termo.data.Clear()
                        hld.Termo.data.AddRange(bIn.GetRange(1, Lenght))
                        hld.Termo.Received = -1
                        HLD_ResetCommand(cmd, bIn(0), p)

                    ' Remote configuration. p is ByRef, so vPNL.RemoteCfg keeps these bytes for
                    ' the 112 check. The first byte must equal the model ID; the reply is 78 when
                    ' it does not, otherwise 79.
                    Case 79
                        'inviare evento ed elimina il comando
                        p.RemoteCfg.Clear()
                        p.RemoteCfg.AddRange(bIn.GetRange(1, bIn.Count - 1))

                        'verificare se il dispositivo è supportato
                        hld.Cfg.Received = -1
                        hld.Cfg.BadModel = p.RemoteCfg(0) <> p.ID
                        Res.Clear()
                        If hld.Cfg.BadModel Then
                            Res.Add(78)
                        Else
                            Res.Add(79)
                        End If

                    ' Version check, then the code prompt. A failing version gets the reply 78.
                    ' Otherwise AskForCode counts one more prompt, and the reply is 112 followed
                    ' by one byte per code character, with non-digits giving 0 through Val;
                    ' "123456" gives 112, 1, 2, 3, 4, 5, 6. The fifth prompt makes the read/write
                    ' loop stop the session.
                    Case 112

                        'verificare l'ultima versione presente nella configurazione remota
                        hld.Cfg.Received = -1
                        hld.Cfg.BadModel = False
                        If p.pp.Version.CheckEnabled Then
                            hld.Cfg.BadVersion = (p.RemoteCfg(1) < p.pp.Version.CheckValue)
                        Else
                            hld.Cfg.BadVersion = False
                        End If
                        Res.Clear()
                        If hld.Cfg.BadVersion Then
                            Res.Add(78)
                        Else
                            'Se tutto ok salvo lo stato e chiedo il codice
                            hld.AskForCode.Received = -1
                            hld.AskForCode.Status += 1
                            'CTRL 116 ED può avere le cifre minori di 0x30
                            Res.Clear()
                            Res.Add(112)
                            For x = 1 To p.pnlCode.Length
                                Res.Add(Val(Mid(p.pnlCode, x, 1)))
                            Next

                        End If
                        '------------------------------------------------------------------------------------


                    Case 156

                    ' Close request: reply 65 and flag AskForClose. COM_ReadWriteData then hangs
                    ' up the modem, and HLD_HandlerEvent logs 33.
                    Case 48
                        Res.Clear()
                        Res.Add(65)
                        hld.AskForClose.Received = -1
                        hld.AskForClose.Status += 1
                    ' Poll: settles a pending code request, sends the next command step and
                    ' advances WorkingStatus. A command that is already Sent stays Sent.
                    Case 80

                        If hld.AskForCode.Status > 0 Then
                            hld.AskForCode.Received = -1
                            hld.AskForCode.Status = -1
                        End If
                        Res = HLD_GetNextOutputOnCommand(vComm, p, bIn, hld, cmd)
                        Select Case cmd.WorkingStatus
                            Case DrataRex.cComm2.eHLD_CommandWorkingStatus.Closed
                            Case DrataRex.cComm2.eHLD_CommandWorkingStatus.ToSend
                                cmd.WorkingStatus = DrataRex.cComm2.eHLD_CommandWorkingStatus.Sent
                            Case DrataRex.cComm2.eHLD_CommandWorkingStatus.Sent 'invio in timeout
                            Case DrataRex.cComm2.eHLD_CommandWorkingStatus.WaitingClosure
                                cmd.WorkingStatus = DrataRex.cComm2.eHLD_CommandWorkingStatus.Repeted

                        End Select

                End Select
        End Select
        ' NackCounter counts consecutive nacks across calls. The FW branch never sets isNack, so
        ' it resets the count.
        If isNack Then
            hld.NackCounter += 1
        Else
            hld.NackCounter = 0
        End If

        Return Res
    End Function

    ''' <summary>
    ''' Turns the flags left by HLD_ReadWriteData into at most one log event per pass and publishes
    ''' finished data. Each check that fires overwrites TimeOutEvent, so when several fire in one
    ''' pass only the last is logged, while every flag it reads is still cleared or negated. It is
    ''' called after every poll, whether or not data arrived.
    ''' </summary>
    Private Sub HLD_HandlerEvent(comm As tComm, ByRef p As tPnl, ByRef hld As tHighLevelData)
        Dim TimeOutEvent As Integer
        Dim TimeOutEventDes As String

        TimeOutEvent = 0
        TimeOutEventDes = ""
        Select Case comm.az
            Case DrataRex.cComm2.eTipoComm.DirFW, DrataRex.cComm2.eTipoComm.NetFW
                ' FW links report only the transfer state, here and in the same way as the branch
                ' below.
                If hld.FwSendingStatus <> 0 Then

                    Select Case hld.FwSendingStatus
                        Case -255
                            'errore protocollo ftp modificato
                            TimeOutEvent = 74
                        Case 2
                            TimeOutEvent = 69
                            ' Progress is FwSB as a percentage of FwSize: 512 of 2048 gives
                            ' "25.00%".
                            TimeOutEventDes = Math.Round(((100 * Math.Abs(hld.FwSB) / hld.FwSize)), 2).ToString("#0.00#") & "%"
                        Case 1
                            TimeOutEvent = 40
                        Case Else
                            TimeOutEvent = 79
                    End Select
                    hld.FwSendingStatus = 0
                End If
            Case Else
                ' Five or more consecutive nacks log 32; the loop then stops the session.
                If hld.NackCounter < 5 Then

                Else
                    'Evento NaK
                    TimeOutEvent = 32
                End If
                ' Cfg.Received is an Integer, -1 when set, used here as a Boolean.
                If hld.Cfg.Received Then
                    If hld.Cfg.BadModel Then
                        TimeOutEvent = 42
                    Else
                        If hld.Cfg.BadVersion Then
                            TimeOutEvent = 43
                        End If
                    End If
                    hld.Cfg.Received = 0
                End If

                If hld.FwSendingStatus <> 0 Then
                    'Gestire l'aggiornamento dello stato di trasferimento FW
                    Select Case hld.FwSendingStatus
                        Case -255
                            'errore protocollo ftp modificato
                            TimeOutEvent = 74
                        Case 2
                            TimeOutEvent = 69
                            TimeOutEventDes = Math.Round(((100 * Math.Abs(hld.FwSB) / hld.FwSize)), 2).ToString("#0.00#") & "%"
                        Case 1
                            TimeOutEvent = 40
                        Case Else
                            TimeOutEvent = 79
                    End Select
                    hld.FwSendingStatus = 0
                End If

                ' Modem.Received holds a new modem state set by COM_ReadWriteData, and the state
                ' is logged by its number.
                If hld.Modem.Received <> -1 Then
                    TimeOutEvent = 34
                    TimeOutEventDes = hld.Modem.Received.ToString
                    hld.Modem.Received = -1
                End If

                If hld.AskForClose.Received Then
                    'verificare se la chiusura si è verificata
                    TimeOutEvent = 33
                    hld.AskForClose.Received = 0
                End If

                If hld.AskForCode.Received Then
                    ' -1, set after the panel answered, logs 45; otherwise the prompt count
                    ' decides between 44 and 46.
                    Select Case hld.AskForCode.Status
                        Case -1
                            TimeOutEvent = 45
                        Case 0 To 4 'Numero di tentativi
                            TimeOutEvent = 44
                        Case Else
                            'Richiesta di inserimento codice annullata dopo XXX tentativi
                            TimeOutEvent = 46
                    End Select
                    hld.AskForCode.Received = 0
                End If

                'Verifica aggiornamento stato
                If hld.PanelStatus.Received Then
                    Select Case hld.PanelStatus.Received
                        Case DrataRex.cComm2.eHLD_Status.CHANGED_2 'se dopo ack
                            TimeOutEvent = 50
                        Case DrataRex.cComm2.eHLD_Status.CHANGED_1
                            TimeOutEvent = 49
                        Case DrataRex.cComm2.eHLD_Status.CHANGED, DrataRex.cComm2.eHLD_Status.CHANGED_ONDEMAND
                            ' vStato and its timestamp change only when the bytes differ, so a
                            ' repeated identical status does not log 47 or 48, except on Tel.
                            If Not hld.PanelStatus.data.SequenceEqual(vStato) Then
                                vStato.Clear()
                                vStato.AddRange(hld.PanelStatus.data)
                                vStatoDateTime = Date.Now
                                If hld.PanelStatus.Received = DrataRex.cComm2.eHLD_Status.CHANGED Then
                                    TimeOutEvent = 47
                                Else
                                    TimeOutEvent = 48
                                End If
                            ElseIf comm.az = 3 Then
                                'nel caso di collegamento telefonico salvo eventuali avvenuti cambi di stato senza aggiornamento
                                TimeOutEvent = 48
                            End If
                    End Select
                    hld.PanelStatus.Received = 0
                    hld.PanelStatus.data.Clear()
                End If

                'Verifica presenza temperature
                If hld.Termo.Received Then
                    vTermo.Enqueue(hld.Termo.data)
                    TimeOutEvent = 52
                    hld.Termo.Received = 0
                    hld.Termo.data.Clear()
                End If

                'Verifica presenza eol
                If hld.eol.Received Then
                    ' Only a record that differs from the previous one is forwarded and logged.
                    ' After that, Rec links keep the first 13 bytes instead of clearing, which
                    ' requires at least 13 bytes.
                    If Not hld.eol.data.SequenceEqual(hld.eolPrevious) Then
                        hld.eolPrevious.Clear()
                        hld.eolPrevious.AddRange(hld.eol.data)
                        EolEnqueue(hld.eol.data, p.ID, p.pp.Cpy)
                        TimeOutEvent = 51
                    End If
                    hld.eol.Received = 0
                    If comm.az = DrataRex.cComm2.eTipoComm.Rec Then
                        hld.eol.data.RemoveRange(13, hld.eol.data.Count - 13)
                    Else
                        hld.eol.data.Clear()
                    End If
                End If

                If hld.AnalogicValue.Received Then
                    ' A copy is queued because the source list is cleared just below.
                    Dim b As New List(Of Byte)
                    b.AddRange(hld.AnalogicValue.data)
                    vAnalogic.Enqueue(b)
                    TimeOutEvent = 53
                    hld.AnalogicValue.Received = 0
                    hld.AnalogicValue.data.Clear()
                End If

                If hld.Block.Received Then
                    ' The block patch goes into vPrg, which must already hold the map.
                    HLD_WriteBlockOnPrg(hld.Block.data)
                    TimeOutEvent = 54
                    hld.Block.Received = 0
                    hld.Block.data.Clear()
                End If

                'Verifica ricezione Memoria
                If hld.Mem.Received = -1 Then
                    ' A finished memory download gets a six-byte header before it is published:
                    ' model, 1, event count high and low, then bytes per event high and low. These
                    ' use high byte first, unlike the frame fields.
                    hld.Mem.data.Insert(0, p.ID)
                    hld.Mem.data.Insert(1, 1)
                    hld.Mem.data.Insert(2, p.pp.nEventMemory \ 256)
                    hld.Mem.data.Insert(3, p.pp.nEventMemory Mod 256)

                    hld.Mem.data.Insert(4, p.pp.nbEventMemory \ 256)
                    hld.Mem.data.Insert(5, p.pp.nbEventMemory Mod 256)

                    CopyList(hld.Mem.data, vMemory)
                    TimeOutEvent = 55
                    hld.Mem.Received = 0
                    hld.Mem.data.Clear()
                ElseIf hld.Mem.Received > 0 Then
                    ' Negating marks the progress as logged; the note reads like "40/512".
                    hld.Mem.Received = -hld.Mem.Received
                    TimeOutEvent = 59
                    TimeOutEventDes = Math.Abs(hld.Mem.Received).ToString & "/" & p.pp.nEventMemory.ToString
                End If
                'Verifica ricezione Programmazione

                If hld.Prg.Received = -1 Then
                    ' A map is published only when it has exactly size bytes; otherwise event 63
                    ' is logged and the data is dropped.
                    If hld.Prg.data.Count = p.pp.size Then
                        hld.Prg.data(0) = p.ID 'Forzatura temporanea per visualizzare correttamente la mappa 
                        CopyList(hld.Prg.data, vPrg)
                        TimeOutEvent = 56
                    Else
                        TimeOutEvent = 63
                    End If
                    hld.Prg.Received = 0
                    hld.Prg.data.Clear()

                ElseIf hld.Prg.Received > 0 Then
                    hld.Prg.Received = -hld.Prg.Received
                    TimeOutEvent = 60
                    ' For example, 2048 of 8192 bytes gives "25.00%".
                    TimeOutEventDes = Math.Round(((100 * Math.Abs(hld.Prg.Received)) / p.pp.size), 2).ToString("#0.00#") & "%"
                End If

                If hld.PrgSB = -1 Then
                    ' PrgSent 0 means the send was stopped (71); 1 means it was sent to the end
                    ' (76).
                    If hld.PrgSent = 0 Then
                        TimeOutEvent = 71
                    Else
                        TimeOutEvent = 76
                    End If
                    hld.PrgSB = 0
                    hld.PrgSent = 0
                ElseIf hld.PrgSB > 0 Then
                    hld.PrgSB = -hld.PrgSB
                    TimeOutEvent = 66
                    TimeOutEventDes = Math.Round(((100 * Math.Abs(hld.PrgSB)) / p.pp.size), 2).ToString("#0.00#") & "%"
                End If

                If hld.XmlSB = -1 Then
                    ' Same as for the map: 73 when stopped, 78 when complete, 68 for progress.
                    If hld.XmlSent = 0 Then
                        TimeOutEvent = 73
                    Else
                        TimeOutEvent = 78
                    End If

                    hld.XmlSB = 0
                    hld.XmlSent = 0

                ElseIf hld.XmlSB > 0 Then
                    hld.XmlSB = -hld.XmlSB
                    TimeOutEvent = 68
                    TimeOutEventDes = Math.Round(((100 * Math.Abs(hld.XmlSB)) / hld.XmlSize), 2).ToString("#0.00#") & "%"
                End If

                ' Audio send: 72 when stopped, 77 when complete, 67 for progress.
                If hld.AudioSB = -1 Then
                    If hld.AudioSent = 0 Then
                        TimeOutEvent = 72
                    Else
                        TimeOutEvent = 77
                    End If

                    hld.AudioSB = 0
                    hld.AudioSent = 0

                ElseIf hld.AudioSB > 0 Then
                    hld.AudioSB = -hld.AudioSB
                    TimeOutEvent = 67
                    TimeOutEventDes = Math.Round(((100 * Math.Abs(hld.AudioSB)) / hld.AudioSize), 2).ToString("#0.00#") & "%"
                End If

                If hld.Audio.Received = -1 Then
                    ' The first audio packet kept its 11 header bytes, so a complete download
                    ' holds AudioSize + 11 bytes.
                    If hld.Audio.data.Count = hld.AudioSize + 11 Then
                        CopyList(hld.Audio.data, vAudio)
                        TimeOutEvent = 57
                    Else
                        TimeOutEvent = 64
                    End If
                    hld.Audio.Received = 0
                    hld.Audio.data.Clear()

                ElseIf hld.Audio.Received > 0 Then
                    hld.Audio.Received = -hld.Audio.Received
                    TimeOutEvent = 61
                    TimeOutEventDes = Math.Round(((100 * Math.Abs(hld.Audio.Received)) / hld.AudioSize), 2).ToString("#0.00#") & "%"
                End If
        End Select
        ' Nothing is logged in a pass where no check fired.
        If TimeOutEvent > 0 Then
            LogEnqueue(ID:=TimeOutEvent, Note:=TimeOutEventDes, RemoteEndPoint:=vRemoteEndPoint, FunctionName:="cComm2.HLD_HandlerEvent")
        End If
    End Sub


    Private Function Critto_Code(sCode As String) As List(Of Byte)
        Dim aCode As New List(Of Byte)
        Dim aCrip As New List(Of Byte)
        Dim pnl_1 As Integer
        Dim pCode(sCode.Length - 1) As Char

        Dim TMP As Byte 'byte che rappresenta il byte attuale (printable)
        pCode = sCode.ToCharArray
        For x As Integer = 0 To pCode.Length - 1
            aCode.Add(CAscW(pCode(x)))
        Next


        '----------- Cifratura  ---------
        pnl_1 = 171 'seme
        For x As Integer = 0 To pCode.Length - 1 'x riceve tutti gli indici dell array
            If (x Mod 2) = 0 Then 'se x è pari fa il modulo
                pnl_1 = (pnl_1 + aCode(x)) And 255
                aCrip.Add(pnl_1)

            Else
                TMP = (pnl_1 Mod 16) And 15   'tmp byte che rappresenta il byte attuale 
                pnl_1 = (pnl_1 \ 16) Or (TMP * 16)
                pnl_1 = pnl_1 + aCode(x) And 255
                aCrip.Add(pnl_1)
                TMP = (pnl_1 Mod 16) And 15
                pnl_1 = (pnl_1 \ 16) Or (TMP * 16)
            End If
        Next
        Return aCrip
    End Function

    ''' <summary>
    ''' Applies a masked patch to vPrg. al holds count, address high, address low, mask, stride and
    ''' repeat count, followed by the data. Only the mask bits are replaced. With repeat 0, count
    ''' bytes are written once; with repeat n, n runs are written stride bytes apart in vPrg, from
    ''' data packed back to back. Example: count 2, address 256, stride 10 and repeat 3 patch
    ''' 256-257, 266-267 and 276-277 from al(6) to al(11).
    ''' </summary>
    Private Sub HLD_WriteBlockOnPrg(al As List(Of Byte))
        ' Fewer than six bytes cannot hold the header, so they are ignored.
        If al.Count < 6 Then Exit Sub
        Dim Dati As Integer
        Dim Address As Long
        Dim Mask As Integer
        Dim Lenght As Integer
        Dim Offset As Integer
        Dati = al(0)
        Address = (al(1) * 256) + al(2)
        Mask = al(3)
        Lenght = al(4)
        Offset = al(5)
        If Offset = 0 Then
            For x As Integer = 0 To Dati - 1
                vPrg(Address + x) = (vPrg(Address + x) And Not (Mask)) Or (al(6 + x) And Mask)
            Next
        Else
            For y As Integer = 0 To Offset - 1
                For x As Integer = 0 To Dati - 1
                    vPrg(Address + x + y * Lenght) = (vPrg(Address + x + y * Lenght) And Not (Mask)) Or (al(6 + x + y * Dati) And Mask)
                Next
            Next
        End If


    End Sub

    ''' <summary>
    ''' Programming chunk: 87, offset low and high, then nbMappaBlock bytes from cmd.data at that
    ''' offset, fewer at the end of the data.
    ''' </summary>
    Private Sub HLD_WriteDataPrgOuput(p As tPnl, cmd As tCmd, SB As Long, bOut As List(Of Byte))
        Dim lenght As Integer
        bOut.Clear()
        bOut.Add(87)
        bOut.Add(SB Mod 256)
        bOut.Add(SB \ 256)
        lenght = p.pp.nbMappaBlock
        If lenght <= cmd.data.Count - SB Then
            bOut.AddRange(cmd.data.GetRange(SB, lenght))
        Else
            lenght = cmd.data.Count - SB
            bOut.AddRange(cmd.data.GetRange(SB, lenght))
            For x = 0 To p.pp.nbMappaBlock - cmd.data.Count
                bOut.Add(255)
            Next
        End If
    End Sub

    ''' <summary>
    ''' XML chunk: 88, the offset in three bytes and the total length in three bytes, both low byte
    ''' first, then up to nbMappaBlock data bytes.
    ''' </summary>
    Private Sub HLD_WriteDataXMLOuput(p As tPnl, cmd As tCmd, SB As Long, bOut As List(Of Byte))
        Dim lenght As Integer
        bOut.Clear()
        bOut.Add(88)
        bOut.Add(SB Mod 256)
        bOut.Add(SB \ 256)
        bOut.Add(SB \ (256 ^ 2))
        lenght = cmd.data.Count
        bOut.Add(lenght Mod 256)
        bOut.Add(lenght \ 256)
        bOut.Add(lenght \ (256 ^ 2))
        lenght = p.pp.nbMappaBlock
        If lenght <= cmd.data.Count - SB Then
            bOut.AddRange(cmd.data.GetRange(SB, lenght))
        Else
            lenght = cmd.data.Count - SB
            bOut.AddRange(cmd.data.GetRange(SB, lenght))
            For x = 0 To p.pp.nbMappaBlock - cmd.data.Count
                bOut.Add(255)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Audio chunk: 104, the three datainfo bytes, chunk size NB low and high, the offset and total
    ''' length in three bytes each, then the data. The last chunk is simply shorter, with no fill.
    ''' </summary>
    Private Sub HLD_WriteDataAudioOuput(NB As Integer, SB As Long, cmd As tCmd, bOut As List(Of Byte))

        bOut.Clear()
        bOut.Add(104)
        bOut.AddRange(cmd.datainfo)
        bOut.Add(NB Mod 256)
        bOut.Add(NB \ 256)

        bOut.Add(SB Mod 256)
        bOut.Add(SB \ 256)
        bOut.Add(SB \ 256 \ 256)
        bOut.Add(cmd.data.Count Mod 256)
        bOut.Add(cmd.data.Count \ 256)
        bOut.Add(cmd.data.Count \ 256 \ 256)

        ' NB shrinks to the remainder when fewer bytes are left.
        If NB <= cmd.data.Count - SB Then
            bOut.AddRange(cmd.data.GetRange(SB, NB))
        Else
            NB = cmd.data.Count - SB
            bOut.AddRange(cmd.data.GetRange(SB, NB))
        End If

    End Sub

#End Region
#End Region


#Region "Properties"
    ''' <summary>
    ''' Log sink; without it, logging is skipped.
    ''' </summary>
    Public WriteOnly Property Logs As cLogs
        Set(value As cLogs)
            vLogs = value
        End Set
    End Property

    Public WriteOnly Property Events As cEvents
        Set(value As cEvents)
            vEols = value
        End Set
    End Property

    ''' <summary>
    ''' Tag added to every log entry and event record.
    ''' </summary>
    Public Property ID As Long
        Get
            Return vID
        End Get
        Set(value As Long)
            vID = value
        End Set
    End Property

    ''' <summary>
    ''' Model ID of the panel. When it is 0, the Prg_ properties load parameters from vPrg(0) before
    ''' reading.
    ''' </summary>
    Public Property PnlModel As Integer
        Get
            Return vPNL.ID
        End Get
        Set(value As Integer)
            vPNL.ID = value
        End Set
    End Property

    ''' <summary>
    ''' Enables the extra log entries for command start and end.
    ''' </summary>
    Public Property TestMode() As Boolean
        Get
            Return vPNL.testMode
        End Get
        Set(ByVal value As Boolean)
            vPNL.testMode = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses when queued commands are taken: only together with a panel packet when True, right
    ''' away when False.
    ''' </summary>
    Public Property HalfDuplex() As Boolean
        Get
            Return vPNL.HalfDuplex
        End Get

        Set(ByVal value As Boolean)
            vPNL.HalfDuplex = value
        End Set
    End Property


#Region "Socket Stream"

#End Region

    ''' <summary>
    ''' When True, NotTimeValid chain errors no longer fail the certificate check.
    ''' </summary>
    Public Property SSL_ExcludeNotTimeValidError As Boolean
        Get
            'Allow you to connect to self-signed certificates
            Return vSSLExcludeNotTimeValid
        End Get
        Set(value As Boolean)
            'Allow you to connect to self-signed certificates
            vSSLExcludeNotTimeValid = value
        End Set
    End Property

    Public ReadOnly Property ConnectionStatus() As Integer
        Get
            Return vConnectionStatus

        End Get
    End Property

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return vConnectionStatus = eConnectionStatus.Connected
        End Get
    End Property

    ''' <summary>
    ''' True from the start of NetConnect until the session is torn down.
    ''' </summary>
    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return vConnectionStatus <> eConnectionStatus.NotConnected
        End Get
    End Property

    ''' <summary>
    ''' Looks only at the current command, not at queued ones.
    ''' </summary>
    Public ReadOnly Property ExecutingCommand() As Boolean
        Get
            Return vCMD.Status <> eHLD_Command.NoCommand
        End Get
    End Property

    Public ReadOnly Property DownloadingMemory() As Boolean
        Get
            Return vCMD.Status = eHLD_Command.MEM_Receive
        End Get
    End Property

    Public ReadOnly Property DownloadingPrg() As Boolean
        Get
            Return vCMD.Status = eHLD_Command.PRG_Receive
        End Get
    End Property

    Public ReadOnly Property DownloadingAudio() As Boolean
        Get
            Return vCMD.Status = eHLD_Command.Audio_Receive
        End Get
    End Property

    Public ReadOnly Property SendingPrg() As Boolean
        Get
            Return vCMD.Status = eHLD_Command.PRG_Send Or vCMD.Status = eHLD_Command.PRG_Send_NoCode
        End Get
    End Property

    Public ReadOnly Property SendingFw() As Boolean
        Get
            Return vCMD.Status = eHLD_Command.FW_Send
        End Get
    End Property

    Public ReadOnly Property SendingAudio() As Boolean
        Get
            Return vCMD.Status = eHLD_Command.Audio_Send
        End Get
    End Property

    Public ReadOnly Property StatoDateTime() As Date
        Get
            Return vStatoDateTime
        End Get
    End Property

    ''' <summary>
    ''' Stays the same list object until the next session, and is Nothing after CommVariables_Reset.
    ''' </summary>
    Public ReadOnly Property Stato() As List(Of Byte)
        Get
            Return vStato
        End Get
    End Property

    Public ReadOnly Property Memory() As List(Of Byte)
        Get
            Return vMemory
        End Get
    End Property

    ''' <summary>
    ''' The setter stores the reference, so later changes by the caller or by HLD_WriteBlockOnPrg
    ''' show in both places.
    ''' </summary>
    Public Property Prg() As List(Of Byte)
        Get
            Return vPrg
        End Get
        Set(value As List(Of Byte))
            vPrg = value
        End Set
    End Property

    Public ReadOnly Property Audio() As List(Of Byte)
        Get
            Return vAudio
        End Get
    End Property

    Public Property Prg_Ip() As String
        Get
            Dim tmpIP As String = ""
            If vPrg.Count = 0 Then Return ""
            If vPNL.ID = 0 Then
                vPNL.ID = vPrg(0)
                GetPnlParam_db(vPrg(0), vPNL, vDBConnectionString)
            End If
            For x As Integer = 0 To 3
                tmpIP &= vPrg(vPNL.pp.SBIp + x).ToString & "."
            Next
            Return tmpIP.Remove(tmpIP.Length - 1)
        End Get
        Set(ByVal value As String)
            'verifica formali valore da assegnare
            Dim ip As IPAddress
            ' Text that does not parse leaves the map unchanged; otherwise each address byte is
            ' written from SBIp on.
            If Not IPAddress.TryParse(value, ip) Then Exit Property
            Dim IPBytes() As Byte
            IPBytes = ip.GetAddressBytes
            For x As Integer = 0 To UBound(IPBytes)
                vPrg(vPNL.pp.SBIp + x) = IPBytes(x)
            Next
        End Set
    End Property

    Public Property Prg_Tcp() As Integer
        Get
            If vPrg.Count = 0 Then Return 0
            Dim port As Integer
            If vPNL.ID = 0 Then
                vPNL.ID = vPrg(0)
                GetPnlParam_db(vPrg(0), vPNL, vDBConnectionString)
            End If
            ' The port is stored high byte first: 31, 144 give 8080.
            port = (CInt(vPrg(vPNL.pp.SBTcp)) * 256) + vPrg(vPNL.pp.SBTcp + 1)
            Return port
        End Get
        Set(ByVal value As Integer)
            If vPrg.Count = 0 Then LogEnqueue(cLog.eLogDes.ERRORE_OBJ_NotSet)
            vPrg(vPNL.pp.SBTcp) = CByte(value \ 256)
            vPrg(vPNL.pp.SBTcp + 1) = CByte(value Mod 256)
        End Set
    End Property


    ''' <summary>
    ''' Same as Prg_Tcp, for the second port field at SBTcp2.
    ''' </summary>
    Public Property Prg_Tcp2() As Integer
        Get
            If vPrg.Count = 0 Then Return 0
            Dim port As Integer
            If vPNL.ID = 0 Then
                vPNL.ID = vPrg(0)
                GetPnlParam_db(vPrg(0), vPNL, vDBConnectionString)
            End If
            port = (CInt(vPrg(vPNL.pp.SBTcp2)) * 256) + vPrg(vPNL.pp.SBTcp2 + 1)
            Return port
        End Get
        Set(ByVal value As Integer)
            If vPrg.Count = 0 Then LogEnqueue(cLog.eLogDes.ERRORE_OBJ_NotSet)
            vPrg(vPNL.pp.SBTcp2) = CByte(value \ 256)
            vPrg(vPNL.pp.SBTcp2 + 1) = CByte(value Mod 256)
        End Set
    End Property
    ''' <summary>
    ''' Three bytes at SBCommCode, up to two digits each, give a code of up to six digits.
    ''' </summary>
    Public ReadOnly Property Prg_PnlCode As String
        Get
            If IsNothing(vPrg) Then Return ""
            If vPrg.Count = 0 Then Return ""
            Dim pwdUserText As String
            If vPNL.ID = 0 Then
                vPNL.ID = vPrg(0)
                GetPnlParam_db(vPrg(0), vPNL, vDBConnectionString)
            End If
            pwdUserText = ""
            For x As Integer = 0 To 2
                pwdUserText &= GetFormattedCifraByte(vPrg(vPNL.pp.SBCommCode + x))
            Next
            Return pwdUserText
        End Get
    End Property

    ''' <summary>
    ''' Low nibble first, then high, dropping nibbles above 9: 0x21 gives "12" and 0x2F gives "2".
    ''' </summary>
    Public Function GetFormattedCifraByte(b As Byte) As String
        Dim retString As String = ""
        Dim lowerF As Integer = 0
        lowerF = b And 15
        If lowerF >= 0 And lowerF <= 9 Then
            retString &= lowerF.ToString
        End If
        lowerF = (b And 240) \ 16
        If lowerF >= 0 And lowerF <= 9 Then
            retString &= lowerF.ToString
        End If
        Return retString
    End Function

    ''' <summary>
    ''' Same decoding, applied to the three bytes at SBCommPwd.
    ''' </summary>
    Public ReadOnly Property Prg_PnlPwd As String
        Get
            If IsNothing(vPrg) Then Return ""
            If vPrg.Count = 0 Then Return ""
            Dim pwdUserText As String
            If vPNL.ID = 0 Then
                vPNL.ID = vPrg(0)
                GetPnlParam_db(vPrg(0), vPNL, vDBConnectionString)
            End If
            pwdUserText = ""
            For x As Integer = 0 To 2
                pwdUserText &= GetFormattedCifraByte(vPrg(vPNL.pp.SBCommPwd + x))
            Next
            Return pwdUserText
        End Get
    End Property

    ''' <summary>
    ''' Phone number digits, low nibble first: 1 to 9 as themselves, 10 as 0, 11, 12 and 13 as w, p
    ''' and g, and 15 as *, while 0 and 14 add nothing. Example: 0x3A gives "03".
    ''' </summary>
    Private Function Prg_GetNumTelByte(b As Byte) As String
        Dim msg As String = ""
        Dim tb As Integer = 0

        tb = (b And 15)
        Select Case tb
            Case 1 To 9
                msg = msg & tb.ToString
            Case 10
                msg = msg & "0"
            Case 11
                msg = msg & "w"
            Case 12
                msg = msg & "p"
            Case 13
                msg = msg & "g"
            Case 15
                msg = msg & "*"
        End Select
        tb = (b And 240) \ 16
        Select Case tb
            Case 1 To 9
                msg = msg & tb.ToString
            Case 10
                msg = msg & "0"
            Case 11
                msg = msg & "w"
            Case 12
                msg = msg & "p"
            Case 13
                msg = msg & "g"
            Case 15
                msg = msg & "*"
        End Select
        Return msg
    End Function

    ''' <summary>
    ''' Text of record ix (counting from 1) in a table that starts at sb, with records offset bytes
    ''' apart and nb bytes long. Type 6 is decoded as phone digits and other types as ASCII, then
    ''' trimmed. Example: ix 3, sb 1000 and offset 20 read from 1040. Out-of-range requests give an
    ''' empty string.
    ''' </summary>
    Public Function Prg_ObjTxt(ix As Integer, t As Integer, nb As Integer, sb As Long, offset As Integer) As String
        Dim objTxt As String


        If vPrg.Count = 0 Then Return ""
        If ix <= 0 Then Return ""
        sb = sb + ((ix - 1) * offset)
        If sb + nb > vPrg.Count - 1 Then Return ""

        objTxt = ""
        If t = 6 Then
            For x As Integer = 0 To nb - 1
                objTxt &= Prg_GetNumTelByte(vPrg(sb + x))
            Next
        Else
            objTxt = Encoding.ASCII.GetString(vPrg.GetRange(sb, nb).ToArray)
        End If
        Return objTxt.Trim

    End Function

    ''' <summary>
    ''' Replaced at each session start and set to Nothing after a reset, so callers should fetch it
    ''' again for each session.
    ''' </summary>
    Public ReadOnly Property AnalogicValues As Concurrent.ConcurrentQueue(Of List(Of Byte))
        Get
            Return vAnalogic
        End Get
    End Property

#End Region


    ''' <summary>
    ''' TryPeek always returns the head, so each pass checks the same item. A stop code is found
    ''' only when it is next in the queue, and then only that item is removed.
    ''' </summary>
    Private Function StopCommandDequeue(stopcmd As Integer) As Boolean
        Dim currCom As tCmd
        StopCommandDequeue = False
        For c = 0 To vCMDQueue.Count - 1
            vCMDQueue.TryPeek(currCom)
            If currCom.Status = stopcmd Then
                vCMDQueue.TryDequeue(currCom)
                Return True
            End If

        Next
    End Function

    ''' <summary>
    ''' Maps each interruptible transfer to its stop code; 0 means the command cannot be stopped.
    ''' </summary>
    Private Function GetStopCommand(cmd As Integer) As Integer
        Dim stopCmd As Integer
        stopCmd = 0
        Select Case cmd
            Case DrataRex.cComm2.eHLD_Command.MEM_Receive
                stopCmd = DrataRex.cComm2.eHLD_Command.MEM_StopReceive
            Case DrataRex.cComm2.eHLD_Command.PRG_Receive
                stopCmd = DrataRex.cComm2.eHLD_Command.PRG_StopReceive
            Case DrataRex.cComm2.eHLD_Command.PRG_Send, DrataRex.cComm2.eHLD_Command.PRG_Send_NoCode
                stopCmd = DrataRex.cComm2.eHLD_Command.PRG_StopSend
            Case DrataRex.cComm2.eHLD_Command.Audio_Receive
                stopCmd = DrataRex.cComm2.eHLD_Command.Audio_StopReceive
            Case DrataRex.cComm2.eHLD_Command.Audio_Send
                stopCmd = DrataRex.cComm2.eHLD_Command.Audio_StopSend
            Case DrataRex.cComm2.eHLD_Command.FW_Send
                stopCmd = DrataRex.cComm2.eHLD_Command.FW_StopSend
            Case DrataRex.cComm2.eHLD_Command.XML_Send
                stopCmd = DrataRex.cComm2.eHLD_Command.XML_StopSend
        End Select
        Return stopCmd
    End Function

    ''' <summary>
    ''' Builds the log text ": &lt;lower-case text&gt;" plus details. For NUM_ZN, each byte is a bit
    ''' mask of eight numbers, with bit z of byte x giving x * 8 + z + 1, and the numbers are listed
    ''' only when vPrg(0) is 11 or more: bytes 5 and 1 give "1,3,9". For ANY_BYTE, the first byte is
    ''' shown unless it is 255.
    ''' </summary>
    Private Function GetCommandTextDetails(mask As Integer, cmdText As String, CommandData As List(Of Byte)) As String
        Dim detailsText As String
        detailsText = ": " & cmdText.ToLower
        If Not HasElements(CommandData) Then Return detailsText
        Dim c As String = ""
        Select Case mask
            Case DrataRex.cCommandPkt.eCommandMask.NUM_ZN
                'sistema multiplo
                For x As Integer = 0 To CommandData.Count - 1 Step 1
                    If CommandData(x) <> 0 And vPrg(0) >= 11 Then
                        For z As Integer = 0 To 7
                            If (CommandData(x) And Math.Pow(2, z)) <> 0 Then
                                c &= "," & ((x * 8) + z + 1).ToString
                            End If
                        Next
                    End If
                Next
                If c.StartsWith(",") Then c = c.Remove(0, 1)
            Case DrataRex.cCommandPkt.eCommandMask.ANY_BYTE
                If CommandData.Item(0) = 255 Then
                    c = ""
                Else
                    c = CommandData.Item(0).ToString
                End If
        End Select
        If c.Length > 0 Then detailsText &= " " & c.ToLower
        Return detailsText
    End Function

    ''' <summary>
    ''' Validates and shapes a command, then queues it. Nothing is queued for NoCommand, or for the
    ''' kinds below that need data and get none. The caller's CommandData may be changed in place,
    ''' and cmd.txt is rebuilt at the end.
    ''' </summary>
    Public Sub SetCommand(CommandStatus As Integer, CommandData As List(Of Byte), cmdText As String)
        Dim mask As Integer = 0
        Dim cmd As New tCmd
        cmd.WorkingStatus = eHLD_CommandWorkingStatus.Closed
        cmd.Status = CommandStatus
        cmd.data = New List(Of Byte)
        cmd.txt = cmdText
        Dim hasdata As Boolean = HasElements(CommandData)
        ' An image-only tool button has no text under Mono (Nothing, not "").
        If cmdText Is Nothing Then cmdText = ""
        Select Case CommandStatus
            Case eHLD_Command.NoCommand
                Exit Sub
            ' Group commands put a mode byte (1, 2, 3 or 0) before the mask data.
            Case eHLD_Command.GR_ON, eHLD_Command.GR_INT, eHLD_Command.GR_PAR, eHLD_Command.GR_OFF
                If Not HasElements(CommandData) Then
                    Exit Sub
                End If
                Select Case CommandStatus
                    Case eHLD_Command.GR_ON
                        cmd.data.Add(1)
                    Case eHLD_Command.GR_INT
                        cmd.data.Add(2)
                    Case eHLD_Command.GR_PAR
                        cmd.data.Add(3)
                    Case eHLD_Command.GR_OFF
                        cmd.data.Add(0)
                End Select
                cmd.data.AddRange(CommandData)
                mask = DrataRex.cCommandPkt.eCommandMask.NUM_ZN 'bit
                ' ObNET-style sessions log the first data byte instead of zone numbers.
                If vComm.SwCaller = eSwCaller.ObNET Then mask = DrataRex.cCommandPkt.eCommandMask.ANY_BYTE
            ' Relay and output data go out as given. The log text then uses only the first byte
            ' for RL, and all but the first byte for OC.
            Case eHLD_Command.RL_OFF, eHLD_Command.RL_ON, eHLD_Command.OC_ON, eHLD_Command.OC_OFF
                If Not HasElements(CommandData) Then
                    Exit Sub
                End If
                cmd.data.AddRange(CommandData)
                Select Case CommandStatus
                    Case eHLD_Command.RL_OFF, eHLD_Command.RL_ON
                        CommandData.Clear()
                        CommandData.Add(cmd.data(0))
                    Case eHLD_Command.OC_ON, eHLD_Command.OC_OFF
                        CommandData.RemoveAt(0)
                End Select
                mask = DrataRex.cCommandPkt.eCommandMask.NUM_ZN 'bit
            Case eHLD_Command.ZO_Bypass, eHLD_Command.ZO_Include, eHLD_Command.ZO_AnalogicValue, eHLD_Command.ZO_Reset,
                eHLD_Command.ZO_Receive, eHLD_Command.ZO_Send,
                eHLD_Command.MA_Start, eHLD_Command.MA_Stop, eHLD_Command.MA_Reset,
                eHLD_Command.ZO_Test_Alarm, eHLD_Command.ZO_Test_Tamper, eHLD_Command.ZO_Test_Mask, eHLD_Command.ZO_Test_Restore,
                eHLD_Command.ZO_Test_Pulse
                If Not HasElements(CommandData) Then
                    Exit Sub
                End If
                cmd.data.AddRange(CommandData)
                mask = DrataRex.cCommandPkt.eCommandMask.NUM_ZN 'bit
            ' The map is copied when the command is queued, so later edits to vPrg do not change
            ' this command.
            Case eHLD_Command.PRG_Send, eHLD_Command.PRG_Send_NoCode
                cmd.data.AddRange(vPrg)
            ' FW_StopSend carries only the model byte from vPrg(0).
            Case eHLD_Command.FW_StopSend
                cmd.data.Add(vPrg(0))
            ' Thermostat commands append a mode byte after the data: 0 for the OFF kinds, 1 for
            ' TS_SetRA and TC_SetON, and 2, 3 and 4 for RM, CA and CM.
            Case eHLD_Command.TS_SetOFF, eHLD_Command.TS_SetRM, eHLD_Command.TS_SetRA, eHLD_Command.TS_SetCM, eHLD_Command.TS_SetCA, eHLD_Command.TC_SetON, eHLD_Command.TC_SetOFF
                If Not HasElements(CommandData) Then
                    Exit Sub
                End If
                cmd.data.AddRange(CommandData)
                Select Case CommandStatus
                    Case eHLD_Command.TS_SetOFF, eHLD_Command.TC_SetOFF
                        cmd.data.Add(0)
                    Case eHLD_Command.TS_SetRA, eHLD_Command.TC_SetON
                        cmd.data.Add(1)
                    Case eHLD_Command.TS_SetRM
                        cmd.data.Add(2)
                    Case eHLD_Command.TS_SetCA
                        cmd.data.Add(3)
                    Case eHLD_Command.TS_SetCM
                        cmd.data.Add(4)
                End Select

                '--------------------------------------------------------------------------------------------------------
                mask = DrataRex.cCommandPkt.eCommandMask.ANY_BYTE
            ' Audio and FW: the first three bytes become datainfo, which is echoed in their packet
            ' headers, and those bytes are removed from the caller's list. Fewer than three bytes
            ' make GetRange throw.
            Case eHLD_Command.Audio_Send, eHLD_Command.Audio_Receive, eHLD_Command.FW_Send
                cmd.datainfo = New List(Of Byte)
                cmd.datainfo.AddRange(CommandData.GetRange(0, 3))
                CommandData.RemoveRange(0, 3)
                cmd.data.AddRange(CommandData)
            Case Else
                If hasdata Then
                    cmd.data.AddRange(CommandData)
                End If
        End Select

        ' The text details are built from CommandData after the adjustments above.
        cmd.txt = GetCommandTextDetails(mask, cmdText, CommandData)
        vCMDQueue.Enqueue(cmd)
    End Sub

#Region "COM Functions"

    ''' <summary>
    ''' Runs on a timer thread every second. The countdown is logged once it drops below half the
    ''' timeout, StopComm runs at 0, and each write resets the countdown. Example with 30 s: counts
    ''' 14 down to 1 are logged, and the session stops on the next tick.
    ''' </summary>
    Private Sub vTMR_Tick(sender As Object, e As EventArgs)
        Dim strTO As String = ""

        vComm.TimeOutCounter -= 1
        strTO = vComm.TimeOutCounter.ToString("00") & "s"
        If vComm.TimeOutCounter > 0 And vComm.TimeOutCounter < vComm.Timeout \ 2 Then
            LogEnqueue(ID:=DrataRex.cLog.eLogDes.TimeOutCountDown, Note:=strTO, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.vTMR_Tick")
        ElseIf vComm.TimeOutCounter = 0 Then
            StopComm(ID:=DrataRex.cLog.eLogDes.Socket_CLOSED_Timeout, Note:=strTO, callername:="cComm2.vTMR_Tick")
        End If
    End Sub


    ''' <summary>
    ''' Creates and opens the serial port with 8 data bits, no parity, one stop bit and no
    ''' handshake. Dir and DirFW use 115200 baud with DTR, or 4800 for models below 11. Other kinds
    ''' use 300 baud (19200 for Tel2), switch the link to Modem and start the modem sequence at
    ''' ModemStart. Returns id 0 when the port is open, otherwise the exception text.
    ''' </summary>
    Private Function COM_Open(nCOM As Integer) As mEnvironment.tRes
        Dim r As mEnvironment.tRes
        r.id = -1
        r.txt = ""
        Try
            vCOM = New IO.Ports.SerialPort
            vCOM.PortName = "COM" & nCOM.ToString
            Select Case vComm.az
                Case eTipoComm.Dir, eTipoComm.DirFW
                    vCOM.BaudRate = 115200
                    vCOM.DtrEnable = True
                    If vPNL.ID < 11 Then vCOM.BaudRate = 4800
                Case Else
                    vCOM.BaudRate = 300
                    vCOM.RtsEnable = False
                    vCOM.DtrEnable = False
                    If vComm.az = eTipoComm.Tel2 Then vCOM.BaudRate = 19200
                    vComm.az = eTipoComm.Modem
                    vHLD.Modem.Status = eHLD_Command.ModemStart
            End Select
            vCOM.Parity = IO.Ports.Parity.None
            vCOM.DataBits = 8
            vCOM.StopBits = IO.Ports.StopBits.One
            vCOM.Handshake = IO.Ports.Handshake.None
            vCOM.Open()
            If vCOM.IsOpen Then
                r.id = 0
            End If
        Catch ex As Exception
            r.txt = ex.Message
        End Try
        Return r
    End Function

    ''' <summary>
    ''' DTR is dropped before closing; any exception is swallowed.
    ''' </summary>
    Private Sub COM_Close()
        Try
            vCOM.DtrEnable = False
            If vCOM.IsOpen Then
                vCOM.BaseStream.Close()
                vCOM.Close()
            End If
            vCOM.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One serial poll: read what is waiting and run the protocol, drive the modem AT sequence,
    ''' write any output and move the command to WaitingClosure. It then publishes events, stops the
    ''' session on fatal conditions, and hangs up the modem after a close request. Commands are
    ''' taken only in passes that received bytes.
    ''' </summary>
    Private Sub COM_ReadWriteData()
        Dim b() As Byte
        If vCOM.IsOpen Then
            'Cattura dati ricevuti
            If vCOM.BytesToRead > 0 Then
                ReDim b(vCOM.BytesToRead - 1)
                vCOM.Read(b, 0, b.Length)
                vLLD.aIN.AddRange(b)
                vLLD.aOUT = LLD_ReadWriteData(vComm, vPNL, vCMD, vCMDQueue, vHLD, vLLD.aIN)
            End If
            'AT command manager
            If vComm.az = eTipoComm.Modem Then
                ' Modem states advance with the countdown. The idle states schedule a check when
                ' the counter modulo 30 is 1, the wait states act when it is 0, and a ring or an
                ' outgoing call raises RTS and DTR.
                Select Case vHLD.Modem.Status
                    Case eHLD_Command.ModemStart
                        vHLD.Modem.Status = eHLD_Command.ModemStart2
                        '&F0 Default Settings
                        'E0 Disable Local Echo
                        vLLD.aOUT.AddRange(System.Text.ASCIIEncoding.ASCII.GetBytes("AT&F0E0V0" & vbCr))
                    Case eHLD_Command.ModemCheck
                        vHLD.Modem.Status = eHLD_Command.ModemChecked
                        vLLD.aOUT.AddRange(System.Text.ASCIIEncoding.ASCII.GetBytes("ATE0V0" & vbCr))
                    Case eHLD_Command.ModemInizialized, eHLD_Command.ModemChecked, eHLD_Command.ModemOK
                        If vComm.TimeOutCounter Mod eLLD_Timeout.ModemCheck = 1 Then
                            vHLD.Modem.Status = eHLD_Command.ModemWaitForCheck
                            vHLD.Modem.Received = vHLD.Modem.Status
                        End If
                    Case eHLD_Command.ModemWaitForCheck
                        If vComm.TimeOutCounter Mod eLLD_Timeout.ModemCheck = 0 Then
                            vHLD.Modem.Status = eHLD_Command.ModemCheck
                            vHLD.Modem.Received = vHLD.Modem.Status
                        End If
                    Case eHLD_Command.ModemWaitForInit
                        If vComm.TimeOutCounter Mod eLLD_Timeout.ModemCheck = 0 Then
                            vHLD.Modem.Status = eHLD_Command.ModemStart
                            vHLD.Modem.Received = vHLD.Modem.Status
                        End If
                    Case eHLD_Command.ModemRing
                        vHLD.Modem.Status = eHLD_Command.ModemOK
                        vCOM.RtsEnable = True
                        vCOM.DtrEnable = True
                    Case eHLD_Command.ModemStartCall
                        vHLD.Modem.Status = eHLD_Command.ModemCalling
                        vCOM.RtsEnable = True
                        vCOM.DtrEnable = True
                End Select
            End If

            ' Any write restarts the timeout; Rec and Tel links pause 300 ms before writing.
            If vLLD.aOUT.Count > 0 Then
                ResetTimeoutCounter(vComm.RecMode) 'counttime reset
                If vComm.az = DrataRex.cComm2.eTipoComm.Rec Or vComm.az = DrataRex.cComm2.eTipoComm.Tel Then Threading.Thread.Sleep(300)
                vCOM.Write(vLLD.aOUT.ToArray, 0, vLLD.aOUT.Count)
                ' Writing a Sent or Repeted command moves it to WaitingClosure; repeats are logged
                ' only in test mode.
                If vCMD.WorkingStatus = eHLD_CommandWorkingStatus.Sent Or vCMD.WorkingStatus = eHLD_CommandWorkingStatus.Repeted Then
                    If vCMD.WorkingStatus = eHLD_CommandWorkingStatus.Repeted Then
                        If vPNL.testMode Then
                            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_StartRepeated, Note:=vCMD.txt, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.SCK_ReadWriteData")
                        End If
                    Else
                        LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_Start, Note:=vCMD.txt, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.SCK_ReadWriteData")
                    End If
                    vCMD.WorkingStatus = eHLD_CommandWorkingStatus.WaitingClosure
                End If
                vLLD.aOUT.Clear()
            End If
            HLD_HandlerEvent(vComm, vPNL, vHLD)
            ' Stop conditions: a bad model or version, a firmware send past its end on FW links,
            ' five nacks in a row, or five code prompts.
            If vHLD.Cfg.BadModel Or vHLD.Cfg.BadVersion Or
                (vHLD.FwSB > vHLD.FwSize - 1 And (vComm.az = eTipoComm.NetFW Or vComm.az = eTipoComm.DirFW)) Or
                vHLD.NackCounter >= 5 Or vHLD.AskForCode.Status >= 5 Then
                'Stop Current Comm
                StopComm()
            End If
            ' Hang-up after a close request: wait, send the escape sequence without its carriage
            ' return (RemoveAt(3)), wait again, then send ATH and drop RTS and DTR. The modem
            ' state is left at ModemInizialized.
            If vHLD.AskForClose.Status > 0 Then
                'close modem connection
                vHLD.AskForClose.Status = 0
                System.Threading.Thread.Sleep(1000)
                vComm.az = eTipoComm.Modem
                vComm.TimeOutCounter = eLLD_Timeout.Modem
                LogEnqueue(DrataRex.cLog.eLogDes.Modem_Comando, eHLD_Command.ModemBackToCommandMode, "cComm2.SCK_ReadWriteData")
                vLLD.aOUT.AddRange(System.Text.ASCIIEncoding.ASCII.GetBytes("+++" & vbCr))
                vLLD.aOUT.RemoveAt(3)
                b = vLLD.aOUT.ToArray
                vCOM.Write(b, 0, b.Length)
                System.Threading.Thread.Sleep(1000)
                LogEnqueue(DrataRex.cLog.eLogDes.Modem_Comando, eHLD_Command.ModemClosing, "cComm2.SCK_ReadWriteData")
                vLLD.aOUT.AddRange(System.Text.ASCIIEncoding.ASCII.GetBytes("ATH" & vbCr))
                vCOM.Write(vLLD.aOUT.ToArray, 0, vLLD.aOUT.Count)
                vCOM.RtsEnable = False
                vCOM.DtrEnable = False
                vHLD.Modem.Status = eHLD_Command.ModemInizialized
            End If
        End If
    End Sub

#End Region

#Region "SCK Functions"

    ''' <summary>
    ''' Connects a blocking IPv4 TCP socket. A host name is resolved through DNS and its first
    ''' address is used; if resolution fails, the message is returned with id -1. On success, the
    ''' actual remote endpoint is kept in vRemoteEndPoint for all later logs.
    ''' </summary>
    Private Function SCK_Connect(ByVal sIP As String, ByVal port As Integer) As mEnvironment.tRes
        Dim r As mEnvironment.tRes
        Dim remoteEndPoint As String

        r.id = -1
        r.txt = ""
        remoteEndPoint = "(" & sIP & ":" & port.ToString & ")"

        LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Socket_Open_Start, note:=remoteEndPoint, FunctionName:="cComm2.SCK_Connect")
        vSCK = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Dim ipAddr As IPAddress
        If Not IPAddress.TryParse(sIP, ipAddr) Then
            Try
                ipAddr = Dns.GetHostEntry(sIP).AddressList(0)
            Catch ex As Exception
                r.txt = ex.Message
                Return r
            End Try
        End If

        Try
            vSCK.Connect(ipAddr, port)
            vRemoteEndPoint = vSCK.RemoteEndPoint.ToString
            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Socket_Open_End, note:=remoteEndPoint, RemoteEndPoint:=vRemoteEndPoint, FunctionName:="cComm2.SCK_Connect")
            r.id = 0
        Catch ex As SocketException
            ' Error 10038 gives an empty message, so NetConnect logs nothing for it.
            If ex.ErrorCode = 10038 Then
                'Socket non attivo, ma stoppato
                r.txt = ""
            Else
                r.txt = ex.Message
            End If
        Catch ex As Exception
            r.txt = ex.Message
        End Try
        Return r
    End Function


    ''' <summary>
    ''' Wraps the socket in a NetworkStream that owns it, then in an SslStream checked by
    ''' SSL_ValidateServerCertificate, with no read or write timeout. It then authenticates as a
    ''' client for the requested protocols, with no client certificates and no revocation check,
    ''' passing vRemoteEndPoint as the target host name. On failure, the innermost non-empty message
    ''' is returned and the socket is closed.
    ''' </summary>
    Private Function SCK_SSLAutentication(requestedProtocols As SslProtocols) As mEnvironment.tRes
        Dim r As mEnvironment.tRes

        r.id = -1
        r.txt = ""

        vNetworkStream = New NetworkStream(vSCK, True)
        vSslStream = New SslStream(vNetworkStream, False, AddressOf SSL_ValidateServerCertificate, Nothing)
        vSslStream.ReadTimeout = -1
        vSslStream.WriteTimeout = -1
        Dim protocols As SslProtocols = New SslProtocols
        protocols = requestedProtocols

        Try
            vSslStream.AuthenticateAsClient(vRemoteEndPoint, Nothing, protocols, False)
            'connesso
            r.id = 0
            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Socket_SSL_OK, RemoteEndPoint:=vRemoteEndPoint, FunctionName:="cComm2.SCK_SSLAutentication")
            Return r
        Catch authEx As AuthenticationException
            r.id = -1
            Dim exTxt As String = authEx.Message
            If Not IsNothing(authEx.InnerException) Then
                If authEx.InnerException.Message.Length > 0 Then exTxt = authEx.InnerException.Message
            End If
            r.txt = exTxt
            SCK_Close()
        Catch ex As Exception
            r.id = -1
            Dim exTxt As String = ex.Message
            If Not IsNothing(ex.InnerException) Then
                If ex.InnerException.Message.Length > 0 Then exTxt = ex.InnerException.Message
            End If
            r.txt = exTxt
            SCK_Close()
        End Try
        Return r
    End Function

    ''' <summary>
    ''' Closes the socket, then the SSL and network streams when SSL is on; exceptions are
    ''' swallowed.
    ''' </summary>
    Private Sub SCK_Close()
        Try
            vSCK.Close()
            vSCK.Dispose()
            If vComm.useSSL Then
                vSslStream.Close()
                vSslStream.Dispose()
                vNetworkStream.Close()
                vNetworkStream.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One socket poll, the counterpart of COM_ReadWriteData without the modem steps. Unlike the
    ''' serial path, it also runs the protocol with no input when the current command is Closed and
    ''' commands are waiting, so a full-duplex command goes out without waiting for the panel. Any
    ''' exception ends the session with a negated log ID.
    ''' </summary>
    Private Sub SCK_ReadWriteData()
        Dim aR As Byte()
        Dim aT As Byte()
        Dim ReadBytes As Integer = 0
        Try
            ' A missing or disconnected socket ends the session right away.
            If IsNothing(vSCK) Then
                StopComm(ID:=DrataRex.cLog.eLogDes.Comm_Socket_ERR_AsyncSocketDisconnected, note:=vRemoteEndPoint, callername:="cComm2.SCK_ReadWriteData")
                Exit Sub
            End If
            If Not vSCK.Connected Then
                StopComm(ID:=DrataRex.cLog.eLogDes.Comm_Socket_ERR_AsyncSocketDisconnected, note:=vRemoteEndPoint, callername:="cComm2.SCK_ReadWriteData")
                Exit Sub
            End If
            If vSCK.Available > 0 Then
                If vComm.useSSL Then
                    ' Available counts raw socket bytes, which are encrypted when SSL is on, so a
                    ' fixed 2048-byte buffer is read instead and trimmed to what arrived.
                    ReDim aR(2048 - 1)
                    ReadBytes = vSslStream.Read(aR, 0, aR.Length)
                Else
                    ReDim aR(vSCK.Available - 1)
                    ReadBytes = vSCK.Receive(aR, aR.Length, SocketFlags.None)
                End If

                If ReadBytes > 0 Then
                    ReDim Preserve aR(ReadBytes - 1)
                    vLLD.aIN.AddRange(aR)
                End If
                vLLD.aOUT = LLD_ReadWriteData(vComm, vPNL, vCMD, vCMDQueue, vHLD, vLLD.aIN)
            Else
                ' WorkingStatus 0 is Closed.
                If vCMD.WorkingStatus = 0 And vCMDQueue.Count > 0 Then
                    vLLD.aOUT = LLD_ReadWriteData(vComm, vPNL, vCMD, vCMDQueue, vHLD, vLLD.aIN)
                End If
            End If
            If vLLD.aOUT.Count > 0 Then
                'counttime reset
                ResetTimeoutCounter(vComm.RecMode)
                aT = vLLD.aOUT.ToArray()
                If vComm.useSSL Then
                    vSslStream.Write(aT)
                    vSslStream.Flush()
                Else

                    ReadBytes = vSCK.Send(aT, aT.Length, SocketFlags.None)
                End If
                If vCMD.WorkingStatus = eHLD_CommandWorkingStatus.Sent Or vCMD.WorkingStatus = eHLD_CommandWorkingStatus.Repeted Then
                    If vCMD.WorkingStatus = eHLD_CommandWorkingStatus.Repeted Then
                        If vPNL.testMode Then
                            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_StartRepeated, Note:=vCMD.txt, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.SCK_ReadWriteData")
                        End If
                    Else
                        LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Repeater_Start, Note:=vCMD.txt, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.SCK_ReadWriteData")
                    End If
                    vCMD.WorkingStatus = eHLD_CommandWorkingStatus.WaitingClosure
                End If
                vLLD.aOUT.Clear()
            End If
            HLD_HandlerEvent(vComm, vPNL, vHLD)
            ' Same stop conditions as the serial path, logged here as a close by this side.
            If vHLD.Cfg.BadModel Or vHLD.Cfg.BadVersion Or
                (vHLD.FwSB > vHLD.FwSize - 1 And (vComm.az = eTipoComm.NetFW Or vComm.az = eTipoComm.DirFW)) Or
                vHLD.NackCounter >= 5 Or vHLD.AskForCode.Status >= 5 Then
                'Stop Current Comm
                StopComm(ID:=DrataRex.cLog.eLogDes.Comm_Net_Connection_ClosedByDrataRex,
                        note:=vRemoteEndPoint,
                         callername:="cComm2.SCK_ReadWriteData")
                Exit Sub
            End If
        Catch ex As Exception
            'generare log e distruggere buffer e cmd 
            StopComm(ID:=-DrataRex.cLog.eLogDes.Comm_General_Exception, note:=ex.Message & " " & vRemoteEndPoint, callername:="cComm2.SCK_ReadWriteData")

        End Try

    End Sub


#End Region

#Region "BGW"
    ''' <summary>
    ''' Worker loop: polls the link every 50 ms for sockets and every 100 ms for serial until
    ''' cancellation is requested. The pass in progress always completes first.
    ''' </summary>
    Private Sub BGW_Dowork()
        While Not BGW.CancellationPending
            Select Case vComm.az
                Case eTipoComm.Net, eTipoComm.NetFW
                    SCK_ReadWriteData()
                    Threading.Thread.Sleep(50)
                Case eTipoComm.Dir, eTipoComm.DirFW
                    COM_ReadWriteData()
                    Threading.Thread.Sleep(100)
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Runs when the loop ends after CancelAsync: stops the timer, closes the link, logs, clears
    ''' the session state and marks the status NotConnected.
    ''' </summary>
    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        vTMR.Stop()
        Select Case vComm.az
            Case eTipoComm.Net, eTipoComm.NetFW
                SCK_Close()
            Case eTipoComm.Dir, eTipoComm.DirFW
                COM_Close()
        End Select

        LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Pnl_Connection_Closed, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.BGW_RunWorkerCompleted")
        CommVariables_Reset()
        vConnectionStatus = eConnectionStatus.NotConnected
    End Sub


#End Region

    ''' <summary>
    ''' Sets the timeout from recmode and reloads the countdown: 3 s for recmode 1, otherwise 5 s at
    ''' session start and 30 s after each write.
    ''' </summary>
    Public Sub ResetTimeoutCounter(recmode As Integer, Optional startcomm As Boolean = False)
        If recmode = 1 Then
            vComm.Timeout = eLLD_Timeout.Rec
        Else
            If startcomm Then
                vComm.Timeout = eLLD_Timeout.OnStart
            Else
                vComm.Timeout = eLLD_Timeout.Standard
            End If
        End If

        vComm.TimeOutCounter = vComm.Timeout
    End Sub

#Region "Comm Function"

    ''' <summary>
    ''' Loads the panel parameters using the stored connection string and prepares a fresh session:
    ''' link kind, timeouts, encryption for Net and NetFW, new lists and queues, and an empty
    ''' current command. Returns -1 only when the parameters cannot be loaded. vPrg is left as it
    ''' is.
    ''' </summary>
    Public Function CommVariables_Initialize(ByVal tComm As Integer, recmode As Integer, pnl As Integer, sDBConnectionString As String, Optional useSSL As Boolean = False) As Integer
        Dim retInt As Integer = -1
        retInt = GetPnlParam_db(pnl, vPNL, vDBConnectionString)
        If retInt = -1 Then Return retInt

        vPNL.pnlCode = ""
        vComm.az = tComm
        vComm.RecMode = recmode
        ResetTimeoutCounter(recmode, True)
        vComm.useSSL = useSSL

        vComm.Cifratura = False
        Select Case vComm.az
            Case eTipoComm.Net, eTipoComm.NetFW
                vComm.Cifratura = True
        End Select
        vPNL.RemoteCfg = New List(Of Byte)
        vStato = New List(Of Byte)
        vMemory = New List(Of Byte)
        vAudio = New List(Of Byte)
        vAnalogic = New Concurrent.ConcurrentQueue(Of List(Of Byte))
        vTermo = New Concurrent.ConcurrentQueue(Of List(Of Byte))

        vCMD = New tCmd
        vCMD.Status = eHLD_Command.NoCommand
        vCMD.data = New List(Of Byte)
        vCMDQueue = New Concurrent.ConcurrentQueue(Of tCmd)

        vLLD.aIN = New List(Of Byte)
        vLLD.aOUT = New List(Of Byte)

        vHLD.PanelStatus.data = New List(Of Byte)
        vHLD.AnalogicValue.data = New List(Of Byte)
        vHLD.Prg.data = New List(Of Byte)
        vHLD.Mem.data = New List(Of Byte)
        vHLD.Termo.data = New List(Of Byte)
        vHLD.eol.data = New List(Of Byte)
        vHLD.eolPrevious = New List(Of Byte)
        vHLD.Block.data = New List(Of Byte)
        vHLD.Audio.data = New List(Of Byte)
        vHLD.Modem.Received = -1
        vHLD.NackCounter = 0
        Return 0
    End Function

    ''' <summary>
    ''' Drops the session's lists and queues and clears the panel ID and codes. vPrg is kept, so the
    ''' map survives for the next connection. Anything read through Stato, Memory, Audio or
    ''' AnalogicValues afterwards is Nothing.
    ''' </summary>
    Public Sub CommVariables_Reset()
        vStatoDateTime = Nothing
        vStato = Nothing
        vMemory = Nothing
        vAudio = Nothing
        vAnalogic = Nothing
        vTermo = Nothing
        vPNL.ID = 0
        vPNL.pnlCode = ""
        vPNL.pwdCode = ""

        vCMD.data = Nothing

        vCMDQueue = Nothing

        vLLD.aIN = Nothing
        vLLD.aOUT = Nothing

        vHLD.PanelStatus.data = Nothing
        vHLD.AnalogicValue.data = Nothing
        vHLD.Prg.data = Nothing
        vHLD.Mem.data = Nothing
        vHLD.Termo.data = Nothing
        vHLD.eol.data = Nothing
        vHLD.eolPrevious = Nothing
        vHLD.Block.data = Nothing
        vHLD.Audio.data = Nothing

    End Sub

    ''' <summary>
    ''' Starts a serial session on COMn. The model falls back to vPrg(0), which requires Prg to be
    ''' set. Without an explicit code, the code is built from the map's code and password. A code
    ''' longer than six characters is split into password and code; a shorter one is accepted only
    ''' together with a firmware file. A readable firmware file loads into the current command and
    ''' turns the link into DirFW. The timer and worker start only once the port opens.
    ''' </summary>
    Public Sub COMConnect(nCOM As Integer, pnl As Integer, pnlcode As String, Optional fwFilePath As String = "")
        Dim u As mEnvironment.tRes

        If nCOM = 0 Then
            Exit Sub
        End If
        If pnl = 0 Then
            If vPrg.Count > 0 Then pnl = vPrg(0)
            If pnl = 0 Then Exit Sub
        End If

        ' A serial session always starts as Dir with recmode 0.
        If CommVariables_Initialize(eTipoComm.Dir, 0, pnl, vDBConnectionString) = -1 Then Exit Sub
        vComm.SwCaller = eSwCaller.DrataRex
        vPNL.pwdCode = Prg_PnlPwd
        If pnlcode.Length = 0 Then
            vPNL.pnlCode = Prg_PnlCode & vPNL.pwdCode
        Else
            vPNL.pnlCode = pnlcode
        End If
        ' For longer codes, pwdCode keeps what follows the first eLenght.PwdCode characters.
        ' pnlCode is cut to eLenght.PnlCode characters when Cpy matches the fixed text or the
        ' model is not 34, 52 or 38.
        If vPNL.pnlCode.Length > 6 Then
            'Connessione DrataRex
            vPNL.pwdCode = vPNL.pnlCode.Remove(0, eLenght.PwdCode)
            If vPNL.pp.Cpy.ToLower = "VMR".ToLower Or (vPNL.ID <> 34 And vPNL.ID <> 52 And vPNL.ID <> 38) Then
                vPNL.pnlCode = vPNL.pnlCode.Remove(eLenght.PnlCode)
            End If
        ElseIf vPNL.pnlCode.Length < 6 Then
            If fwFilePath.Length = 0 Then
                'without panel code or FW path, you cannot connect
                Exit Sub
            End If
        End If

        ' A failed file read is swallowed, and the session goes on as plain Dir.
        If fwFilePath.Length > 0 Then
            Try
                'Carica il file...
                vCMD.data.AddRange(IO.File.ReadAllBytes(fwFilePath))
                'aggiorna e setta il comando con direzione in seriale
                vHLD.FwSize = vCMD.data.Count
                vComm.az = eTipoComm.DirFW
            Catch ex As Exception
            End Try
        End If


        LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Socket_Open_Start, RemoteEndPoint:="COMConnect")

        vCOM = New IO.Ports.SerialPort

        u = COM_Open(nCOM)
        If u.id = -1 Then
            If u.txt.Length = 0 Then
                LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Std_Connessione_NotOpened, RemoteEndPoint:="COMConnect")
            Else
                LogEnqueue(ID:=-DrataRex.cLog.eLogDes.Comm_General_Exception, Note:=u.txt, RemoteEndPoint:="COMConnect")
            End If
            COM_Close()

        Else

            vConnectionStatus = eConnectionStatus.Connected
            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Socket_Open_End, RemoteEndPoint:="COMConnect")

            vTMR.Start()
            BGW.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Starts a socket session. An empty IP or a zero port is taken from the map, and the code
    ''' comes from the map unless one is given. A longer code is split as in COMConnect; exactly six
    ''' characters selects eSwCaller.ObNET; anything shorter aborts, even with a firmware file. With
    ''' SSL it tries TLS 1.2, then reconnects and tries SSL 3. The timer and worker start only after
    ''' success.
    ''' </summary>
    Public Sub NetConnect(sIP As String, nPort As Integer, useSSL As Boolean, pnl As Integer, pnlcode As String, Optional fwFilePath As String = "")
        Dim u As mEnvironment.tRes

        ' An empty map lets the Prg_ properties run; they then return blank values, so pnl must be
        ' given.
        If IsNothing(vPrg) Then
            vPrg = New List(Of Byte)
        End If

        If pnl = 0 Then
            If vPrg.Count > 0 Then pnl = vPrg(0)
            If pnl = 0 Then Exit Sub
        End If

        If CommVariables_Initialize(eTipoComm.Net, 0, pnl, vDBConnectionString, useSSL) = -1 Then Exit Sub


        If sIP.Length = 0 Then
            sIP = Prg_Ip
        End If
        If nPort = 0 Then
            nPort = Prg_Tcp
        End If

        vPNL.pwdCode = Prg_PnlPwd
        If pnlcode.Length = 0 Then
            vPNL.pnlCode = Prg_PnlCode & vPNL.pwdCode
        Else
            vPNL.pnlCode = pnlcode
        End If
        If vPNL.pnlCode.Length > 6 Then
            'Connessione DrataRex
            vComm.SwCaller = eSwCaller.DrataRex
            vPNL.pwdCode = vPNL.pnlCode.Remove(0, eLenght.PwdCode)
            If vPNL.pp.Cpy.ToLower = "VMR".ToLower Then
                vPNL.pnlCode = vPNL.pnlCode.Remove(eLenght.PnlCode)
            End If
        ElseIf vPNL.pnlCode.Length = 6 Then
            'Connessione Stile Pratica ObNET
            vComm.SwCaller = eSwCaller.ObNET
        Else
            'without panel code or FW path, you cannot connect
            Exit Sub
        End If

        If fwFilePath.Length > 0 Then
            Try
                'Carica il file...
                vCMD.data.AddRange(IO.File.ReadAllBytes(fwFilePath))
                vHLD.FwSize = vCMD.data.Count
                vComm.az = eTipoComm.NetFW
            Catch ex As Exception
            End Try
        End If


        ' IsRunning is true from here on, even if the connection then fails.
        vConnectionStatus = eConnectionStatus.WaitingForConnect
        If vComm.useSSL Then
            u = SCK_Connect(sIP, nPort)
            If u.id = 0 Then
                u = SCK_SSLAutentication(System.Security.Authentication.SslProtocols.Tls12)
                If u.id = -1 Then
                    SCK_Close()
                    u = SCK_Connect(sIP, nPort)
                    If u.id = 0 Then
                        u = SCK_SSLAutentication(System.Security.Authentication.SslProtocols.Ssl3)
                    End If
                End If
            End If
        Else
            u = SCK_Connect(sIP, nPort)
        End If

        If u.id = -1 Then
            vConnectionStatus = eConnectionStatus.NotConnected
            If u.txt.Length > 0 Then
                LogEnqueue(ID:=-DrataRex.cLog.eLogDes.Comm_General_Exception, Note:=u.txt, RemoteEndPoint:=vRemoteEndPoint, FunctionName:="cComm2.NetConnect")
            End If
        Else
            vConnectionStatus = eConnectionStatus.Connected

            vTMR.Start()
            BGW.RunWorkerAsync()
            LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Pnl_Connection_Ready, RemoteEndPoint:=vRemoteEndPoint, FunctionName:="cComm2.NetConnect")

        End If

    End Sub

    ''' <summary>
    ''' Takes over a socket that is already connected and fixes the session to Net, recmode 1 (a
    ''' 3-second timeout) and model 14. No panel code is set.
    ''' </summary>
    Public Sub BindSocket(ByRef sck As Socket, useSSL As Boolean) 'Gestito internamente
        If sck Is Nothing Then Exit Sub
        'Creato dal gestore reti
        If CommVariables_Initialize(eTipoComm.Net, 1, 14, vDBConnectionString, useSSL) = -1 Then Exit Sub
        vConnectionStatus = eConnectionStatus.Connected
        vSCK = sck
        vRemoteEndPoint = vSCK.RemoteEndPoint.ToString

        vTMR.Start()
        BGW.RunWorkerAsync()
        LogEnqueue(ID:=DrataRex.cLog.eLogDes.Comm_Pnl_Connection_Ready, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.BindSocket")
    End Sub

    ''' <summary>
    ''' Ends the session and may be called from the worker, the timer or outside. While the worker
    ''' runs, only cancellation is requested and BGW_RunWorkerCompleted does the cleanup; otherwise
    ''' the cleanup happens here. A log entry with the given ID is written first, but only when
    ''' callername is given.
    ''' </summary>
    Public Sub StopComm(Optional id As Integer = 0, Optional note As String = "", Optional callername As String = "")

        If callername.Length > 0 Then LogEnqueue(ID:=id, Note:=note, RemoteEndpoint:=vRemoteEndPoint, FunctionName:=callername)
        If BGW.IsBusy Then
            BGW.CancelAsync()
        Else
            vTMR.Stop()

            Select Case vComm.az
                Case eTipoComm.Net, eTipoComm.NetFW
                    SCK_Close()
                Case eTipoComm.Dir, eTipoComm.DirFW
                    COM_Close()
            End Select

            LogEnqueue(ID:=cLog.eLogDes.Comm_Pnl_Connection_Closed, RemoteEndpoint:=vRemoteEndPoint, FunctionName:="cComm2.StopComm")
            CommVariables_Reset()
            vConnectionStatus = eConnectionStatus.NotConnected
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Builds the timer (1 s, off until a connect) and the cancellable worker, and wires their
    ''' handlers. The connection string is kept for every later parameter load.
    ''' </summary>
    Public Sub New(sDbConnectionString As String)
        vID = ID
        vDBConnectionString = sDbConnectionString

        vConnectionStatus = eConnectionStatus.NotConnected
        vTMR = New System.Timers.Timer
        With vTMR
            .Interval = 1000
            .Enabled = False
        End With
        AddHandler vTMR.Elapsed, AddressOf vTMR_Tick

        BGW = New BackgroundWorker
        BGW.WorkerSupportsCancellation = True
        AddHandler BGW.DoWork, AddressOf BGW_Dowork
        AddHandler BGW.RunWorkerCompleted, AddressOf BGW_RunWorkerCompleted
    End Sub

End Class
