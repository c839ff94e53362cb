/*
 * Defines the numeric codes used for log entries, request results, command-log and command-queue
 * states, editions, log levels, panel models and two command sets. Every member has an explicit
 * value, so the number itself is what gets stored or compared, and renumbering changes meaning.
 * LogId packs several groups into one type whose values overlap, so one number can carry several
 * names. PanelId is compared by rank in DailyEvent, so a model's numeric position decides how its
 * frames are parsed.
 */
namespace DravoTec
{
    /// <summary>
    /// Groups sit side by side: database codes from 400, connection and transfer log codes, then
    /// request results from -5 upward that reuse many of the same numbers (Err_InvalidData and
    /// ByteOut are both -2, Ok and None both 0). Equality cannot tell these groups apart, and
    /// Enum.ToString on a shared value may return any of the names carrying it.
    /// </summary>
    public enum LogId
    {
        DbRecordNotFound = 400,
        DbRecordSaved = 401,
        DbRecordDeleted = 402,


        ByteOut = -2,
        ByteIn = -1,
        None = 0,
        Error = -100,
        ServerOffLine = 3,
        BadData = 4,
        StartListen = 5,
        StopListen = 6,
        /// <summary>
        /// These aliases take the value of the member they name, so LISTENER_STARTED equals
        /// StartListen (5) and LISTEN_ACCEPTED_CONN equals Connected (13); C# allows Connected to
        /// be referenced before its declaration.
        /// </summary>
        LISTENER_STARTED = StartListen,
        LISTENER_STOPED = StopListen,
        LISTEN_RX_FROM = ByteIn,
        LISTEN_TX_FROM = ByteOut,
        LISTEN_ACCEPTED_CONN = Connected,
        LISTEN_RESET = ConnectionInterrupted,
        PanelOnLine = 7,
        PanelOffLine = 8,
        PanelMaintenance = 9,
        PanelMultiFrame = 10,
        PanelRegistered = 11,
        /// <summary>
        /// Values are not sequential (PanelNotRegistered is 19 while Connecting is 12), so a new
        /// code must be checked against every existing value, not just the last one.
        /// </summary>
        PanelNotRegistered = 19,
        Connecting = 12,
        ConnectionFailure = 15,
        Connected = 13,
        NotConnected = 14,
        ConnectionExpiring = 16,
        ConnectionExpired = 17,
        ConnectionInterrupted = 18,
        SSLValidating = 20,
        SSLOk = 21,
        SSLFailure = 22,
        NackReceived = 31,
        NackOverflow = 32,
        AskForClose = 33,
        CmdSent = 35,
        CmdRepeted = 36,
        CmdInProgress = 37,
        CmdInProgressOnSilence = 38,
        CmdCompleted = 39,
        CheckingPnlModel = 40,
        CheckingPnlVersion = 41,
        BadPnlModel = 42,
        BadPnlVersion = 43,
        CheckingPnlCode = 44,
        PnlCodeOk = 45,
        PnlCodeFailure = 46,
        StatoChanged = 47,
        ReceivedStato = 48,
        ReceivedStato_1 = 49,
        ReceivedStato_2 = 50,
        ReceivedEvent = 51,
        /// <summary>
        /// ReceivedBadEvent is 30, below ReceivedEvent at 51, so ranges over these codes do not
        /// follow declaration order.
        /// </summary>
        ReceivedBadEvent = 30,
        ReceivedTermo = 52,
        ReceivedAnalogicValue = 53,
        ReceivedPrgBlock = 54,
        MemDownloading = 59,
        MemDownloadComplete = 55,
        MemDownloadStopped = 62,
        PrgDownloading = 60,
        PrgDownloadComplete = 56,
        PrgDownloadStopped = 63,
        AudioDownloading = 61,
        AudioDownloadComplete = 57,
        AudioDownloadStopped = 64,
        PrgUploading = 66,
        PrgUploadComplete = 76,
        PrgUploadStopped = 71,
        XmlUploading = 68,
        XmlUploadComplete = 78,
        XmlUploadStopped = 73,
        AudioUploading = 67,
        AudioUploadComplete = 77,
        AudioUploadStopped = 72,
        FwUploading = 69,
        FwUploadComplete = 79,
        FwUploadStopped = 74,
        LoginFromTouchpad = 80,
        ConfigDownloading = 81,
        ConfigDownloadCompleted = 82,
        LoginFromOberon = 83,
        BadLoginFromOberon = 84,
        OberonOffLine = 85,
        PanelTestModeOn = 86,
        PanelTestModeOff = 87,
        TechCommandUnknown = 88,

        /// <summary>
        /// Request results: negatives are failures and 0 is Ok. Inside this group each value is
        /// distinct, but all of 1 to 33 also collide with log codes above, for example
        /// SerialNumber_Exist and ServerOffLine are both 3.
        /// </summary>
        Err_InvalidSession = -5,
        Err_ExpiredSession = -4,
        Err_InvalidDataOAuth = -3,
        Err_InvalidData = -2,
        Err = -1,
        Ok = 0,
        Producer_Exist = 1,
        Producer_NotExist = 2,
        SerialNumber_Exist = 3,
        SerialNumber_NotExist = 4,
        SerialNumber_PreRegistered = 5,
        SerialNumber_Registered = 6,
        PanelModel_Exist = 7,
        PanelModel_NotExist = 8,
        Token_NotExist = 9,
        TokenDir_Exist = 10,
        TokenDir_NotExist = 11,
        TokenFtpUser_Exist = 12,
        TokenFtpUser_NotEsist = 13,
        Token_OffLine = 14,
        Token_OnLine = 15,
        Login_Unknown = 16,
        Login_Failure = 17,
        Login_OK = 18,
        FilePage_NotExist = 19,
        FileStato_NotExist = 20,
        FileStili_NotExist = 21,
        cmd_Queued = 22,
        cmd_Queued2 = 29,
        cmd_NotQueued = 26,
        User_Exist = 23,
        User_NotExist = 24,
        FtpEnabled = 25,
        FtpNotEnabled = 33,
        RegistrationNotEnabled = 27,
        Obj_NotProgrammed = 28,
        Licenze_Esaurite = 30,
        PO_NotExist = 31,
        PO_NotProgrammed = 32
    }

    /// <summary>
    /// Closed is -1 here but 0 in CommandWorkingStatus, so a value cannot be cast from one of these
    /// enums to the other.
    /// </summary>
    public enum CommandLogStatus
    {
        Closed = -1,
        Working = 0,
        Stopped = 1
    }

    /// <summary>
    /// Test is -1 and DEMO 0, while the three OB_ levels start at 101, so all three rank above
    /// both.
    /// </summary>
    public enum VersionId
    {
        Test = -1,
        DEMO = 0,
        OB_LIGHT = 101,
        OB_PRO = 102,
        OB_ADV = 103
    }

    /// <summary>
    /// Tag for a log line, numbered 0 to 3.
    /// </summary>
    public enum LogLevel
    {
        Info = 0,
        Error = 1,
        Test = 2,
        Bridge = 3
    }

    /// <summary>
    /// Numbering has gaps, with no 9, 15 or 16 among others. DailyEvent picks a frame layout with
    /// &gt;= comparisons, so a new model's value decides which parser its frames fall into.
    /// </summary>
    public enum PanelId
    {
        None = 0,
        A10 = 1,    //A/10
        A30 = 2,    //A/30
        A5 = 3,     //A/5
        ACOM = 4,   //A/COM
        A60 = 5,    //A/60
        A60R = 6,   //A/60R
        A30G = 7,   //A/30G
        A60G = 8,    //A/60G
        A70B = 10,    //A/70B
        A160 = 11,    //A/160
        A6 = 12,    //A/6
        A32 = 13,    //A/32
        XREC = 14,    //X/REC
        XGEN = 17,    //X/GEN
        A64 = 19,    //A/64
        A520NN = 20,    //20	A/520NN
        A160B = 21,    //21	A/160B
        A64C = 22,    //22	A/64C
        S280 = 24,    //24	S/280
        V820 = 25,    //25	V/820
        S280B = 26,    //26	S/280B
        VMR64 = 29,    //29  VMR/64
        VMR24 = 30,    //30  VMR/24
        AXO = 34,    //34  A/X/O
        V840 = 38,    //38  V/840
        AXALONE = 41,    //41  AXALONE
        AXALONE_BSA = 43,    //43  AXALONE BSA
        AXO_4G = 52,     //52  AXO/4G
    }

    /// <summary>
    /// Some negative values mirror a positive one (SEND_SMS 19 and SEND_SMS_FREE -19, MODEM_ALIVE
    /// 25 and MODEM_WAIT -25). The Modem members from 9000 form a range of their own.
    /// </summary>
    public enum CommandId
    {
        Logout_Oberon = -4,
        Login_Oberon = -3,
        Logout_Cloud = -2,
        Login_Cloud = -1,
        None = 0,
        GR_On = 1,
        GR_Int = 2,
        GR_Par = 3,
        GR_Off = 4,
        OC_On = 5,
        OC_Off = 6,
        RL_On = -5,
        RL_Off = -6,
        ZO_Bypass = 7,
        ZO_Unbypass = 8,
        ZO_AnalogicValue = 9,
        PRG_Receive = 10,
        PRG_Send = 11,
        Stop_Comm = 12,
        XML_StopSend = 13,
        XML_Send = 14,
        Send_Data = 15,
        MEM_Receive = 16,
        PRG_SendNoCode = 17,
        ZO_Reset = 18,
        SEND_SMS = 19,
        SEND_SMS_FREE = -19,
        MODEM_START = 20,
        MODEM_INIT = 21,
        MODEM_INIT_END = -21,
        MODEM_CALL_PANEL = 22,
        MODEM_STOP_CALL = 23,
        MODEM_WAIT = -25,
        MODEM_ALIVE = 25,
        ZO_Receive = 31,
        ZO_Send = 32,
        TE_Receive = 33,
        TE_Send = 34,
        PRG_StopSend = 35,
        PRG_StopReceive = 36,
        MEM_StopReceive = 37,
        TT_Receive = 38,
        TT_Send = 39,
        CU_Receive = 40,
        CU_Send = 41,
        BLK_Send = 42,
        BLK_Receive = 43,
        MA_Start = 45,
        MA_Stop = 46,
        MA_Reset = 47,
        TS_Send = 48,
        TS_Receive = 49,
        PNL_Connect = 50,
        PNL_Disconnect = 51,
        PNL_Status = 53,
        TE_On = 54,
        TE_Off = 55,
        TE_Test = 56,
        TE_Change = 57,
        PO_On = 60,
        PO_Off = 61,
        PO_Overtime = 62,
        OP_Set = 63,
        OP_Posticipa = 64,
        OP_Change = 65,
        CU_On = 70,
        CU_Off = 71,
        CU_On2 = 72,
        CU_Off2 = 73,
        CU_Change = 74,
        TS_SetRM = 80,
        TS_SetRA = 81,
        TS_SetCM = 82,
        TS_SetCA = 83,
        TS_SetOFF = 84,
        TS_SEND_TERMO_MW_PRG = 85,
        TC_SetON = 86,
        TC_SetOFF = 87,
        KR_Preset_1 = 90,
        KR_Preset_2 = 91,
        KR_Preset_3 = 92,
        KR_Preset_4 = 93,
        KR_Preset_5 = 94,
        KR_Preset_6 = 95,
        KR_Preset_7 = 96,
        KR_Preset_8 = 97,
        ZO_Test_Alarm = 101,
        ZO_Test_Tamper = 102,
        ZO_Test_Mask = 103,
        ZO_Test_Restore = 104,
        KR_Preset_9 = 105,
        KR_Preset_10 = 106,
        KR_Preset_11 = 107,
        KR_Preset_12 = 108,
        KR_Preset_13 = 109,
        KR_Preset_14 = 110,
        KR_Preset_15 = 111,
        KR_Preset_16 = 112,
        CU_TestOnPad = 121,
        CU_TestOnKey = 122,
        TEST_COMM = 123,
        Audio_Send = 124,
        Audio_StopSend = 125,
        Audio_Receive = 126,
        Audio_StopReceive = 127,
        WALK_TEST = 128,
        WALK_TEST_STOP = 129,
        ZO_Test_Pulse = 130,
        FW_Send = 131,
        FW_StopSend = 132,
        PNL_Reset = 133,
        READ_RADIO_DEVICE = 140,
        WRITE_RADIO_DEVICE = 141,
        Reset_RADIO_DEVICE = 142,
        SR_ON = 143,
        SR_OFF = 144,
        SR_WRITE = 145,
        SR_READ = 146,
        SR_RESET = 147,
        ZC_OPEN = 150,
        ZC_CLOSE = 151,
        ZC_PULSE = 152,
        ACQUIRE_REMOTECONTROL = 153,
        SET_DATETIME = 154,
        ModemStart = 9000,
        ModemStart2 = 9001,
        ModemInizializing = 9003,
        ModemInizialized = 9004,
        ModemCheck = 9005,
        ModemChecked = 9006,
        ModemOK = 9007,
        ModemStartCall = 9008,
        ModemCalling = 9009,
        ModemRing = 9010,
        ModemWaitForCheck = 9011,
        ModemWaitForInit = 9012,
        ModemUnknownData = 9013,
        ModemBackToCommandMode = 9014,
        ModemClosing = 9015,
        ModemClosed = 9016,
    }

    /// <summary>
    /// Queue state of one command: 0 closed, 1 waiting to be sent, 2 sent.
    /// </summary>
    public enum CommandWorkingStatus
    {
        Closed = 0,
        ToSend = 1,
        Sent = 2
    }

    /// <summary>
    /// A second command numbering in which only CLOUD_LOGIN, CLOUD_LOGOUT and GR_ON to GR_OFF match
    /// CommandId values. The rest differ (OC_ON is 8 here but OC_On is 5 there), so converting
    /// between the two needs a mapping, not a cast.
    /// </summary>
    public enum MwCommandId
    {
        CLOUD_LOGOUT = -2,
        CLOUD_LOGIN = -1,
        NONE = 0,
        GR_ON = 1,
        GR_INT = 2,
        GR_PAR = 3,
        GR_OFF = 4,
        ZO_INCLUDE = 5,
        ZO_BYPASS = 6,
        ZO_RESET = 7,
        OC_ON = 8,
        OC_OFF = 9,
        MA_START = 10,
        MA_STOP = 11,
        MA_RESET = 12,
        TS_CALDO_ON_A = 13,
        TS_CALDO_ON_M = 14,
        TS_FREDDO_ON_A = 15,
        TS_FREDDO_ON_M = 16,
        TS_OFF = 17,
        TS_PRG = 18,
        CU_ON = 19,
        CU_OFF = 20,
        CU_CHANGE = 21,
        CU_ON2 = 22,
        CU_OFF2 = 23,
        TC_ON = 24,
        TC_OFF = 25,
        TC_PRG = 26,
        RL_ON = 28,
        RL_OFF = 29,
        VIEW_MEMORY = 38,
        VIEW_PO = 39,
        OP_SET = 40,
        OP_POSTICIPA = 41,
        OP_CHANGE = 42,
        TE_ON = 43,
        TE_OFF = 44,
        TE_TEST = 45,
        TE_CHANGE = 46,
        /// <summary>
        /// TS_ANTICIPA takes -51 as the negative twin of TS_POSTICIPA; 27, 30 to 37 and 47 to 50
        /// are unused in this enum.
        /// </summary>
        TS_ANTICIPA = -51,
        TS_POSTICIPA = 51,
        TS_PRG_TIME = 52,
        TS_PRG_TEMP = 53
    }
}
