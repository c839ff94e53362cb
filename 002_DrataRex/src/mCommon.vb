Imports System.Drawing

''' <summary>
''' Enums, structures and helpers that the forms, cEvents and cComm2 use without a qualifier.
''' </summary>
Module mCommon

    ''' <summary>
    ''' The character code as one byte, e.g. "7" gives 55. Codes above 255 raise an overflow.
    ''' </summary>
    Public Function CAscW(c As Char) As Byte
        Return CByte(AscW(c))
    End Function

    ''' <summary>
    ''' fAnag grid types. The opened ones share the codes of GetSQL/GetTbl/AnagType: 2 events,
    ''' 30 operators, 32 customers, 33 sites, 34 expected events, 37 modems, 50-52 receiver events.
    ''' </summary>
    Public Enum eTable
        tblGrpUsr = 2
        tblTgs = 10
        tblMap_mdm = 12
        tblMapItm = 13
        tblcmd = 16
        tblCentrale = 20
        tblAxCompo = 21
        tblAxT = 22
        tblAxC = 23
        tblOper = 30
        tblCust = 32
        tblPanel = 33
        tblAtt = 34
        tblMdm = 37
        tblNRSensorTaltavioCyble = 50
        tblNRSensorTaltavioSIA = 51
        tblNRSensorTaltavioTcpIP = 52
        tblMAPStile = 70
        tblUser = 90
        tblCam = 91
        tblEvent = 92
        tblButton = 93
        tblGrpPnl = 94
        tblMACRO = 95
        tblTwh = 96
        tblMap = 97
        tblSRV = 98
    End Enum

    ''' <summary>
    ''' fTrash item kinds; each is also the GetTbl code of its table (obFile names no table).
    ''' </summary>
    Public Enum enumTrash
        oper = 30
        guest = 32
        pnl = 33
        file = 36
    End Enum

    ''' <summary>
    ''' Digits of the panel code at the head of a 12-digit "code & password" string.
    ''' </summary>
    Public Enum eLenght
        PnlCode = 6
        PwdCode = 6
    End Enum

    ''' <summary>
    ''' Panel model codes (ePanel) where the event layout changes.
    ''' </summary>
    Public Enum eCategories
        FullSpace = 11
        TVCC20 = 20
        Caliope1000 = 24
        VirtualCentral = 27
        VirtualReceiver = 28
        VMR = 29
    End Enum

    ''' <summary>
    ''' Event categories, as eCategory / eol_cat.
    ''' </summary>
    Public Enum eEventCat
        Info = 5
        Restore = 7
    End Enum

    ''' <summary>
    ''' rubrica.lvl: customers have level 0, operators any other.
    ''' </summary>
    Public Enum eUsrLev
        Livello0 = 0
    End Enum

    Public Enum eUserLavel
        ' A new operator's level: fUsr shows rubrica.lvl as cmbLvl index lvl-1 (1 Operator, 2
        ' Administrator), and the operator list (GetSQL 30) shows lvl<>0, so it is the lowest, 1.
        NOTVALID = 1
        INSTALLER = 0
    End Enum

    ''' <summary>
    ''' Values of tCfg.SoftwareModule (CD code byte 6).
    ''' </summary>
    Public Enum SoftwareModuleID
        DratarexStandard = 0
    End Enum

    Public Enum SoftwareModuleType
        OperatorCaricoScarico = 1
    End Enum

    Public Enum MDI
        NoMDI = 0
    End Enum

    ''' <summary>
    ''' Codes for OpenUsr/OpenAnag/GetSQL.
    ''' </summary>
    Public Enum AnagWhat
        Impianti_EOL = 34 ' fPnl's picker of expected events: the att ids that LSW_LoadATT reads
        Customers = 32
    End Enum

    Public Enum ClsObj
        PN = eObj.PN
        Panel = eObj.PN
    End Enum

    ''' <summary>
    ''' tbl.type of the lists shown as check lists: bits (several checked) or whole bytes (one).
    ''' </summary>
    Public Enum ClsTBL
        Multiplo = 2
        SP = 7
    End Enum

    ''' <summary>
    ''' Text ids for GetTXT.
    ''' </summary>
    Public Enum ClsTXT
        Allarmi = 382
    End Enum

    ''' <summary>
    ''' Cell "type:" of the fPrg grid (cDdw_*).
    ''' </summary>
    Public Enum ClsView
        List2 = cDdw_WithList2
    End Enum

End Module

''' <summary>
''' Back and fore colour of one event category.
''' </summary>
Public Structure tColor
    Dim backcolor As Color
    Dim forecolor As Color
End Structure

Public Class cLog
    ''' <summary>
    ''' Log ids of cComm2, in the id space of cLogs.GetLogText (mEnvironment.elog). Negated,
    ''' Comm_General_Exception is -100 (the note is the message) and Comm_Std_Repeater_Test_End -39.
    ''' </summary>
    Public Enum eLogDes
        Unspecified = 0
        Comm_Pnl_Connection_Ready = 10
        Comm_Pnl_Connection_Closed = 11
        Comm_Socket_Open_Start = 12
        Comm_Socket_Open_End = 13
        Comm_Socket_ERR_AsyncSocketDisconnected = 14
        Comm_Std_Connessione_NotOpened = 15
        TimeOutCountDown = 16
        Socket_CLOSED_Timeout = 17
        Comm_Socket_SSL_OK = 21
        SSLError = 22
        ERRORE_OBJ_NotSet = 30
        Comm_Net_Connection_ClosedByDrataRex = 33
        Modem_Comando = 34
        Comm_Std_Repeater_Start = 35
        Comm_Std_Repeater_Test_Start = 35
        Comm_Std_Repeater_StartRepeated = 36
        Comm_Std_Repeater_Test_StartTimeOut = 36
        Comm_Std_Repeater_Test_End = 39
        Comm_General_Exception = 100
    End Enum
End Class

Public Class cCommandPkt
    ''' <summary>
    ''' How SetCommand describes a command's data: 0 none, NUM_ZN one bit per element, ANY_BYTE
    ''' the first byte (255 = all).
    ''' </summary>
    Public Enum eCommandMask
        NUM_ZN = 1
        ANY_BYTE = 2
    End Enum
End Class
