''' <summary>
''' Holds program-wide settings and constants for the rest of the program: display prefixes and a
''' highlight color, command and TFTP codes, folder and file names, extensions, table names, the
''' AnagType enumeration, and numeric codes for field kinds, text formats, dropdowns, checkboxes and
''' views. It has no methods, so nothing here runs and no call order applies. The Const members are
''' fixed at compile time. The Public fields that are not Const (the two prefixes, AdvColor and
''' cBULLET) are shared state that any code in the program can reassign.
''' </summary>
Module mDefine
    ''' <summary>
    ''' Both prefixes start with character code 187 and a space; the second adds "(!) " after those
    ''' two characters.
    ''' </summary>
    Public mwCmdPfx1 As String = Chr(187) & " "
    Public mwCmdPfx2 As String = Chr(187) & " (!) "
    Public AdvColor As Color = Color.DarkOrange

    Public Const cMW_OBJ = 1
    Public Const cMW_CMD = 2
    Public Const cMW_STY = 3
    Public cBULLET As String = Chr(183)

    ''' <summary>
    ''' Apart from cmdNone at zero, these command codes are negative, so they stay distinct from any
    ''' positive number.
    ''' </summary>
    Public Const cmdNone = 0
    Public Const cmdPage = -1
    Public Const cmdHtml = -2
    Public Const cmdPage2 = -3
    Public Const cmdPopup = -4

    ''' <summary>
    ''' Opcodes 1 to 5 and port 69 follow the TFTP protocol: read request, write request, data,
    ''' acknowledgement and error.
    ''' </summary>
    Public Const TFTP_READ = 1
    Public Const TFTP_WRITE = 2
    Public Const TFTP_DATA = 3
    Public Const TFTP_ACK = 4
    Public Const TFTP_ERROR = 5
    Public Const TFTP_PORT = 69

    Public Const cSEP_SQR1 = "["
    Public Const cSEP_SQR2 = "]"

    Public Const cOB_UID = "123456"
    Public Const cOB_PWD = "123456"

    ''' <summary>
    ''' Folder constants hold bare names with no path separators.
    ''' </summary>
    Public Const cDIR_IMG As String = "images"
    Public Const cDIR_CSS As String = "css"
    Public Const cDIR_BIN As String = "bin"
    Public Const cDIR_PRJ As String = "prj"
    Public Const cDIR_DEF As String = "def"
    Public Const cDIR_IMG_SMALL As String = "small"
    Public Const cDIR_MW As String = "mw"
    Public Const cDIR_HLP As String = "manuals"
    Public Const cDIR_BCK As String = "backup"
    Public Const cDIR_PNL_TRASH As String = "recycled"
    Public Const cDIR_USR As String = "usr"

    ''' <summary>
    ''' Each extension includes its leading dot, so it can be appended straight to a base name: "x"
    ''' &amp; cEXT_TXT gives "x.txt".
    ''' </summary>
    Public Const cEXT_PRG As String = ".prg"
    Public Const cEXT_MEM As String = ".mem"
    Public Const cEXT_MDB As String = ".mdb"
    Public Const cEXT_LDB As String = ".ldb"
    Public Const cEXT_TXT As String = ".txt"
    Public Const cEXT_PDF As String = ".pdf"
    Public Const cEXT_XML As String = ".xml"
    Public Const cEXT_HTM As String = ".htm"
    Public Const cEXT_WAV As String = ".wav"
    Public Const cEXT_MW As String = ".mw"
    Public Const cEXT_MWS As String = ".mws"
    Public Const cEXT_MWX As String = ".mwx"
    Public Const cEXT_MWB As String = ".mwb"

    Public Const cDB_Menu As String = "obmenu.mdb"
    Public Const cDB_MW As String = "mw.mdb"

    Public Const cFile_Lang As String = "lang.txt"
    Public Const cfile_Ita As String = "01.txt"

    ''' <summary>
    ''' Operator and customer constants both hold "rubrica", so both resolve to the same table.
    ''' </summary>
    Public Const cTBL_Oper As String = "rubrica"
    Public Const cTBL_Cust As String = "rubrica"
    Public Const cTBL_Pnl As String = "impianti"
    Public Const cTBL_Eol As String = "eol"
    Public Const cTBL_Att As String = "att"
    Public Const cTBL_EolGroups As String = "eolgroups"
    Public Const cTBL_Rpt As String = "rpt"


    ''' <summary>
    ''' Members without an explicit value take the previous value plus one. So sEolC1 to sEolC7 are
    ''' 3 to 9, sObjPrg to sPnlSerie are 11 to 24, sEolPro and sEolCat are 28 and 29, and sEolSIA
    ''' and sEolTCP are 51 and 52. In the same way, obOperID to obAtt are 31 to 34, and obFile and
    ''' obMdm are 36 and 37.
    ''' </summary>
    Public Enum AnagType
        sTxt = 0
        sImg = 1
        sEol = 2
        sEolC1
        sEolC2
        sEolC3
        sEolC4
        sEolC5
        sEolC6
        sEolC7
        sEolAtt = 27
        sEolPro
        sEolCat
        sEolCID = 50
        sEolSIA
        sEolTCP

        sObj = 10
        sObjPrg
        sObjStsMap
        sObjSts
        sObjStsUsr
        sObjStsLvl
        sObjCmd
        sObjSty
        sObjStySts
        sAudio
        sPnl
        sPnlObj
        sPnlTbl
        sPnlTblCalc
        sPnlSerie

        obOper = 30
        obOperID
        obCust
        obPnl
        obAtt
        obEolGroups = 4
        obRpt = 35
        obFile
        obMdm
        mwStyle = 70

        ' fUsr types: ENV is the operator record (with login and cloud panels), Op the customer one.
        obUsr_ENV = obOper
        ''' <summary>
        ''' These two members are aliases, not new values: obUsr_ENV equals obOper, 30, and obUsr_Op
        ''' equals obCust, 32.
        ''' </summary>
        obUsr_Op = obCust

    End Enum


    Public Const cOffset_None As Integer = 0
    Public Const cOffset_Div8 As Integer = 1
    Public Const cOffset_Mod8 As Integer = 2
    Public Const cOffset_Div2Low As Integer = 3
    Public Const cOffset_Div2High As Integer = 4

    Public Const cMB_IxMask As Integer = -1
    Public Const cMB_IxpMask As Integer = -2

    Public Const cType_None As Integer = 0
    Public Const cType_TextBox As Integer = 1
    Public Const cType_CheckBox As Integer = 2
    Public Const cType_DropDown As Integer = 3
    Public Const cType_DropDownSpecial As Integer = 4
    Public Const cType_Object As Integer = 5
    Public Const cType_DropDownStato As Integer = 6

    ''' <summary>
    ''' Text format codes run from 0 to 17 with no gaps.
    ''' </summary>
    Public Const cTxt_Generic As Integer = 0
    Public Const cTxt_Pwd As Integer = 1
    Public Const cTxt_Num As Integer = 2
    Public Const cTxt_NumPwd As Integer = 3
    Public Const cTxt_NumCode As Integer = 4
    Public Const cTxt_NumCodePwd As Integer = 5
    Public Const cTxt_Tel As Integer = 6
    Public Const cTxt_IP As Integer = 7
    Public Const cTxt_TCP As Integer = 8
    Public Const cTxt_Data As Integer = 9
    Public Const cTxt_Ora As Integer = 10
    Public Const cTxt_Temp As Integer = 11
    Public Const cTxt_IP_Special As Integer = 12
    Public Const cTxt_TCP_Special As Integer = 13
    Public Const cTxt_RGB As Integer = 14
    Public Const cTxt_Versione As Integer = 15
    Public Const cTxt_Axeta As Integer = 16
    Public Const cTxt_Hexadecimal As Integer = 17

    ''' <summary>
    ''' Dropdown codes skip 4 to 6, jumping from cDdw_WithObject at 3 to cDdw_WithList2 at 7.
    ''' </summary>
    Public Const cDdw_None As Integer = 0
    Public Const cDdw_WithText As Integer = 1
    Public Const cDdw_WithList As Integer = 2
    Public Const cDdw_WithObject As Integer = 3
    Public Const cDdw_WithList2 As Integer = 7
    Public Const cDdw_Indexed As Integer = 8
    Public Const cDdw_Tbl As Integer = 9

    Public Const cCbx_Standard As Integer = 0
    Public Const cCbx_48 As Integer = 1
    Public Const cCbx_OFF_OIP As Integer = 2
    Public Const cCbx_Test As Integer = 3
    Public Const cCbx_HL As Integer = 4
    Public Const cCbx_ANDOR As Integer = 5
    Public Const cCbx_MINSEC As Integer = 6
    Public Const cCbx_01 As Integer = 7
    Public Const cCbx_NCNO As Integer = 8
    Public Const cCbx_TCPUDP As Integer = 9
    ''' <summary>
    ''' Unlike the cCbx codes above it, cAsc_Chk holds a character code, 164.
    ''' </summary>
    Public Const cAsc_Chk As Integer = 164

    Public Const cUNCHK As String = "-"
    Public Const cHIGH As String = "High"
    Public Const cLOW As String = "Low"
    Public Const cAND As String = "AND"
    Public Const cOR As String = "OR"
    Public Const cNC As String = "NC"
    Public Const cNO As String = "NO"
    Public Const cMIN As String = "min"
    Public Const cSEC As String = "s"
    Public Const cTCP As String = "TCP-IP"
    Public Const cUDP As String = "UDP"

    Public Const cViewTRW1 As Integer = 0
    Public Const cViewTRW2 As Integer = 1
    Public Const cViewGRD As Integer = 2
    Public Const cViewLSW As Integer = 3

    ''' <summary>
    ''' Each tag ends in a colon, so a tag followed by its value reads as one pair: cID &amp; "5"
    ''' gives "id:5".
    ''' </summary>
    Public Const cID As String = "id:"
    Public Const cIX As String = "ix:"
    Public Const cIXP As String = "ixp:"
    Public Const cVALUE As String = "value:"
    Public Const cSTRUCT_OBJ As String = "obj:"
    Public Const cSTRUCT_TYPE As String = "type:"
    Public Const cSTRUCT_TYPE2 As String = "type2:"
    Public Const cSTRUCT_TBL As String = "tbl:"
    Public Const cSTRUCT_MINV As String = "minv:"
    Public Const cSTRUCT_MAXV As String = "maxv:"
    Public Const cSTRUCT_AUDIO As String = "audio:"
    Public Const cSTRUCT_REFRESH As String = "refresh:"
    Public Const cSTRUCT_XML As String = "xml:"
    Public Const cRecAuto As String = "auto:"

 
End Module
