Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Shared state for the whole process. InitApplicationVariables must run before the other routines,
''' because almost every error handler here writes through gErrObj and the GUID helpers need the
''' collection it creates. Routines log failures and return 0, an empty value or Nothing instead of
''' raising.
''' </summary>
Module modGlobals
    '-----------------------------------------------------------------
    ' Module Name: modGlobals
    '-----------------------------------------------------------------
    Private Const mcMODULE_NAME As String = "modGlobals"
    Public Const SUCCESS As Short = 0
    Public Const VIPER_EXE As String = "RPS"
    Public Const MODEM_TIMEOUT_SECS As Short = 100 'Cancel the frmDiag form if the modem returning no data for over 100 sec
    Public Const DIAL_OUT_TIME As Short = 120
    Public Const HANGUP_TIME As Short = 1
    Public Const NO_VALID_INPUT As Short = 2
    Public Const DISCONNECT_NOW As Short = 1
    Public Const IGNORE_NEW_EVENTS As Short = 2
    Public Const IGNORE_SHOW_EVENTS As Short = 5
    Public Const FAILED_RESPONSE As Short = &H1S
    Public Const BUSY_RESPONSE As Short = 3
    Public Const TIMER_UP As Short = 2
    Public Const PING_COUNT As Short = 4
    Public Const HANGUP_TIME1 As Short = 10
    Public Const TBL_PANEL As String = "Panel"
    Public Const BTRUE As Short = &H1S
    Public Const OLD_SEQ_NUM As String = "00000000"

    Public gArmedstate As Short
    Public bModemdial As Boolean

    ''' <summary>
    ''' Matches the 16-byte OLE GUID layout of 4 + 2 + 2 + 8 bytes. Data4 is Nothing in a new
    ''' instance, so Initialize must be called before it is filled.
    ''' </summary>
    Friend Structure GUID
        Dim Data1 As Integer
        Dim Data2 As Short
        Dim Data3 As Short
        <VBFixedArray(7)> Dim Data4() As Byte

        Public Sub Initialize()
            ReDim Data4(7)
        End Sub

    End Structure

    'global for user created events
    Public ClientCallback As Object

    ' Global instance of the error object DLL.
    Public gErrObj As ErrorObject.clsErrorObject
    Public gLog As clsSessionLog
    ' Internal diagnostics log
    Public gIntDiagsLog As clsInternalDiagsLog
    Public gString As NET_MultiString.clsMultiString
    Public gSettings As NET_RpsTLB.ICommSettings
    Public gPIF As NET_RpsTLB.IPifDef
    Public gCommControl As _IControlType
    Public gUnattendedControl As AxMSCommLib.AxMSComm
    Public App_Icon As String
    Public gNumOfNaks As Short 'Can be modified in registry
    Public gWarningLevel As Short
    Public gHeartBeatInterval As Integer
    Public gDiagRefreshInterval As Integer
    Public gTimeToGatherBody As Integer
    Public gSendAgainPauseTime As Integer
    Public gCallBackTime As Integer
    Public gEncode As Boolean
    Public gPassCode As String
    Public gPanelEventFormOpen As Boolean
    Public gInactivityFormOpen As Boolean
    Public gIgnoreCallBack As Boolean
    Public gStandardPollRate As Short
    Public gExclusivePollRate As Short
    Public gInactivityTimeout As Short
    Public gUnattendedMode As Boolean
    Public gPanelUpdate As Boolean
    Public gRPSPath As String
    Public gPnlRevision As String
    ''' <summary>
    ''' In VB.NET every name in the list takes the trailing type, so all four are String.
    ''' </summary>
    Public gUI1, gUI2, gUI3, gUI4 As String
    Public gPifVer As String
    Public gAuto As Boolean
    Public gSeqNum As Short
    Public lErrNumber As Integer
    Public gLastDiagUpdate As Double
    Public gTwoFish As Boolean
    Public gDataSent As Boolean
    Public gPanelGUID As String
    Public gGUIDObjects As Collection
    Public gSessionId As Byte 'to resolve retransmission that should be ignored
    Public gTransactionID As Byte 'to resolve retransmission that should not be ignored

    Public FQueue As frmMsgQueue
    Public FComm As frmCommInterface
    Public FDiag As frmDiag
    Public FInactivity As frmInactivityDisconnect
    Public FWarning As frmPanelEventWarning
    Public FImmediate As frmImmediate
    Public FTime As frmTime
    Public Fsync As frmPanelSyncro

    Public gAutoSync As Boolean
    Public gUpdateMode, gFlowDirection As eSyncMode
    Public gAck1 As Short
    Public gAck2 As Short

    Public Enum eMsgType
        mtSDI
        mtEXEC
        mtGSP
    End Enum

    Public Enum eSyncMode
        smCancel
        smRecv
        smSend
        smAutoSync
        smNone = 0
    End Enum

    ''' <summary>Direction of one configuration block in gDataFlowDirection.</summary>
    Public Enum eSyncDirection
        sdNone = 0
        sdFromPanel = 1
        sdToPanel = 2
    End Enum

    Public Enum eDataFlowDirection
        dfRecv = 1
        dfSend = 2
    End Enum

    Public panel_DST As Short
    Public rps_DST As Short
    Public pMFU As Object
    Public rMFU As Integer
    Public dpmfr As Integer
    Public bFirstSession As Boolean
    Public bFirstSessionHistory As Boolean
    Public gWirelessCBlock As String
    Public gWirelessData As String
    Public gMode As eSyncMode
    Public gValidIp As String

    ''' <summary>
    ''' All three are Object, since the type applies to every name in the list.
    ''' </summary>
    Public key1, key2, statKey As Object
    Public gRPSInstalledPath As String

    Public gNumOfRetry As Integer
    Public gDelayTime As Integer
    Public gCurrRetry As Integer
    Public gCurrTime As Integer
    Public gbStartIncrRecv As Boolean
    Public Const gsTempIncrRecvFileName As String = "Temp_IncrRecv.Dat"
    Public giAutoIncrRecv As Integer


    Public Declare Function SetFocusAPI Lib "user32" Alias "SetFocus" (ByVal hWnd As Integer) As Integer
    Public Declare Function SetActiveWindow Lib "user32" (ByVal hWnd As Integer) As Integer

    ''' <summary>
    ''' HiByte, MakeLong and CalcBufferCRC_DS use ShiftIL, ShiftLL and ShiftLR, which the stubs'
    ''' Win32.Qpro32 module provides; the Qpro32.dll functions left here are not called.
    ''' </summary>
    Public Declare Function BitGet0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer) As Integer
    Public Declare Function BitGet1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer) As Integer
    Public Declare Function BitPack0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer, ByVal newbits As Integer) As Integer
    Public Declare Function BitPack1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer, ByVal newbits As Integer) As Integer
    Public Declare Function BitSet0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal Bool As Integer) As Integer
    Public Declare Function BitSet1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal Bool As Integer) As Integer
    Public Declare Function BitUnPack0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer) As Integer
    Public Declare Function BitUnPack1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer) As Integer
    Public Declare Function ShiftIR Lib "Qpro32.dll" (ByVal Value As Short, ByVal numbits As Integer) As Integer
    Public Declare Function GetBit Lib "Qpro32.dll" (ByVal Flags As String, ByVal element As Integer) As Integer
    Public Declare Function Bin2Num Lib "Qpro32.dll" (ByVal binary As String) As Integer
    Public Declare Function HiWord Lib "Qpro32.dll" (ByVal LongInt As Integer) As Integer
    Public Declare Function LoWord Lib "Qpro32.dll" (ByVal LongInt As Integer) As Integer

    Public count As Integer = 0
    Public resModForak As Integer = 42

    'GUID functions
    Private Declare Function CoCreateGuid Lib "OLE32.DLL" (ByRef pguid As GUID) As Long
    Private Declare Function StringFromGUID2 Lib "OLE32.DLL" (ByRef pguid As GUID, ByVal lpsz As Integer, ByVal cbMax As Integer) As Integer

    ' These methods deal with file mapping functions
    '



    Public Const FILE_MAP_WRITE As Short = &H2S
    Public Const PAGE_READWRITE As Short = &H4S


    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal dest As IntPtr, ByVal Source As IntPtr, ByVal NumBytes As Integer)


    'Little bit of tidbit to make help work.
    Public Const HH_HELP_CONTEXT As Short = &HFS
    Public Const ERROR_ALREADY_EXISTS As Short = &HB7S
    Public Const ERROR_BAD_ARGUMENTS As Short = &HA0S
    Public Const ERROR_INVALID_DATA As Short = 13

    Public Declare Function HTMLHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hWnd As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer

    Public Function InitApplicationVariables() As Integer
        '****************************************************************************
        ' Description:    Init the Application Variable
        ' Parameters:
        ' Returns:        0     - success
        '                 other - failure (error message returned)
        ' Date Created:   06/10/96
        ' Revision History:
        '    August 1, 1998 Added code to provide access to the Send Again Pause
        '                   Time to allow modems to catch up to the host when
        '                   attempting retransmissions.
        '****************************************************************************
        On Error GoTo InitApplicationVariables_Error

        ' Each setting uses "-1" as its missing-value marker; when that comes back, the default is
        ' written to the registry and used. A non-numeric stored value makes CShort or CInt fail.
        ' That jumps to the handler and skips every later step, including creation of
        ' gGUIDObjects and gString; the handler makes gErrObj if it is not there yet.
        gRPSPath = ReadFromRegistry(VIPER_EXE, "Setup", "RPSPath", "-1")
        If gRPSPath = "-1" Then
            WriteToRegistry(VIPER_EXE, "Setup", "RPSPath", "C:\RPS")
            gRPSPath = "C:\RPS"
        End If

        gWarningLevel = CShort(ReadFromRegistry(VIPER_EXE, "Setup", "WarningLevel", "-1"))
        If gWarningLevel = -1 Then
            WriteToRegistry(VIPER_EXE, "Setup", "WarningLevel", "5")
            gWarningLevel = 5 'if not in registry set the default
        End If

        gNumOfNaks = CShort(ReadFromRegistry(VIPER_EXE, "Communications", "NumOfNaks", "-1"))
        If gNumOfNaks = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "NumOfNaks", "5")
            gNumOfNaks = 5 'if not in registry set the default
        End If

        gTimeToGatherBody = CInt(ReadFromRegistry(VIPER_EXE, "Communications", "TimeToGatherBody", "-1"))
        If gTimeToGatherBody = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "TimeToGatherBody", "1")
            gTimeToGatherBody = 1 'if not in registry set the default
        End If


        gSendAgainPauseTime = CInt(ReadFromRegistry(VIPER_EXE, "Communications", "SendAgainPauseTime", "-1"))
        If gSendAgainPauseTime = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "SendAgainPauseTime", "500")
            gSendAgainPauseTime = 500 'if not in registry set the default
        End If

        gHeartBeatInterval = CInt(ReadFromRegistry(VIPER_EXE, "Communications", "HBInterval", "-1"))
        If gHeartBeatInterval = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "HBInterval", "20000")
            gHeartBeatInterval = 20000 'if not in registry set the default
        End If

        gDiagRefreshInterval = CInt(ReadFromRegistry(VIPER_EXE, "Communications", "DRInterval", "-1"))
        If gDiagRefreshInterval = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "DRInterval", "10000")
            gDiagRefreshInterval = 10000 'if not in registry set the default
        End If

        gCallBackTime = CInt(ReadFromRegistry(VIPER_EXE, "Communications", "CallBackTime", "-1"))
        If gCallBackTime = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "CallBackTime", "180")
            gCallBackTime = 180 'if not in registry set the default
        End If

        gStandardPollRate = CShort(ReadFromRegistry(VIPER_EXE, "Communications", "StandardPollRate", "-1"))
        If gStandardPollRate = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "StandardPollRate", "500")
            gStandardPollRate = 500 'if not in registry set the default
        End If

        gExclusivePollRate = CShort(ReadFromRegistry(VIPER_EXE, "Communications", "ExclusivePollRate", "-1"))
        If gExclusivePollRate = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "ExclusivePollRate", "10")
            gExclusivePollRate = 10 'if not in registry set the default
        End If

        gInactivityTimeout = CShort(ReadFromRegistry(VIPER_EXE, "Communications", "InactivityTimeout", "-1"))
        If gInactivityTimeout = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "InactivityTimeout", "15")
            gInactivityTimeout = 15 'if not in registry set the default
        End If

        ' This reads the same key as gRPSPath, which was already written above when missing. So
        ' this default applies only when the stored value reads back as an empty string.
        gRPSInstalledPath = ReadFromRegistry(VIPER_EXE, "Setup", "RPSPath", "")
        If gRPSInstalledPath = "" Then
            WriteToRegistry(VIPER_EXE, "Setup", "RPSPath", "c:\RPS")
            gRPSInstalledPath = "c:\RPS"
        End If
        'Make sure the Start flag is off:
        gbStartIncrRecv = False
        giAutoIncrRecv = CInt(ReadFromRegistry(VIPER_EXE, "Communications", "AutoIncrementalSave", "-1"))
        If giAutoIncrRecv = -1 Then
            WriteToRegistry(VIPER_EXE, "Communications", "AutoIncrementalSave", "0")
            giAutoIncrRecv = 0
        End If

        ' gInactivityTimeout is read in minutes and held in seconds from here on, so the default
        ' 15 becomes 900. It is a Short, so 546 minutes is the largest value that fits. A larger
        ' value raises an overflow and ends this routine in the error handler.
        gInactivityTimeout = gInactivityTimeout * 60 'change minutes to sec

        App_Icon = ReadFromRegistry(VIPER_EXE, "Setup", "Icon", "-1")
        If App_Icon = "-1" Then
            App_Icon = ""
        End If

        ' Any value other than "255", including a missing key, turns encoding on. gTwoFish follows
        ' the same rule.
        gEncode = ReadFromRegistry(VIPER_EXE, "SavedSettings", "SeqNum", "") <> "255"
        gTwoFish = ReadFromRegistry(VIPER_EXE, "SavedSettings", "TwoFish", "") <> "255"

        gGUIDObjects = New Collection

        gString = New NET_MultiString.clsMultiString()

        'New error object
        gErrObj = New ErrorObject.clsErrorObject
        If Not gErrObj Is Nothing Then
            gErrObj.AppName = GetEXEName()
            ' Only the build part of the file version is recorded, e.g. 4 for version 1.2.4.0.
            gErrObj.AppVersion = CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileBuildPart)
            ' This is set here, after gWarningLevel was read above, so the error object uses the
            ' same level as the rest of the module.
            gErrObj.WarningLevel = gWarningLevel
            gErrObj.AppErrorFile = "Comm.err"
            gErrObj.FileSection = "COMM"
        End If

        InitApplicationVariables = 0

InitApplicationVariables_Exit:
        On Error Resume Next
        Exit Function

InitApplicationVariables_Error:
        InitApplicationVariables = Err.Number
        If gErrObj Is Nothing Then gErrObj = New ErrorObject.clsErrorObject
        With gErrObj
            ' Start-up failures use level 10 and show a message box; most other routines log
            ' quietly at gWarningLevel.
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InitApplicationVariables()", "", 0, "", "", 10, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume InitApplicationVariables_Exit
    End Function

    ''' <summary>
    ''' State is compared with True, whose numeric value is -1. Only -1 selects topmost; any other
    ''' value, including 1, restores normal order.
    ''' </summary>
    Public Sub set_top_most(ByRef frm As System.Windows.Forms.Form, ByRef State As Short)
        'Purpose: Keeps the given form on top of all other windows when State is True,
        '         otherwise returns it to the normal window order
        If State = True Then
            ' -1 and -2 are the Win32 HWND_TOPMOST and HWND_NOTOPMOST. Flags 1 Or 2 are SWP_NOSIZE
            ' and SWP_NOMOVE, so size and position are kept.
            SetWindowPos(frm.Handle.ToInt32(), -1, 0, 0, 0, 0, 1 Or 2)
        Else
            SetWindowPos(frm.Handle.ToInt32(), -2, 0, 0, 0, 0, 1 Or 2)
        End If

    End Sub

    Public Sub InitQueue()
        '****************************************************************************
        ' Description:      Init the Queue object
        ' Parameters:
        '
        ' Returns:
        ' Date Created:     06/14/97
        ' Revision History:
        '****************************************************************************
        On Error GoTo InitQueue_Error

        FQueue = New frmMsgQueue
        FQueue.Custom_Load()

        'turns on debug mode (queue counters are visible) if value in Registry="Yes"
        FQueue.ShowInTaskbar = False
        ' Only the exact text "Yes" shows the queue window. A missing key reads "-1" and leaves it
        ' hidden but still created.
        FQueue.Visible = (ReadFromRegistry(VIPER_EXE, "SavedSettings", "Debug", "-1") = "Yes")


InitQueue_Exit:
        On Error Resume Next
        Exit Sub

InitQueue_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InitQueue()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume InitQueue_Exit
    End Sub

    Public Sub InitImmediate()
        '****************************************************************************
        ' Description:      Init the Immediate window
        ' Parameters:
        '
        ' Returns:
        ' Date Created:     06/14/97
        ' Revision History:
        '****************************************************************************
        On Error GoTo InitImmediate_Error

        FImmediate = New frmImmediate()
        FImmediate.ShowInTaskbar = False

        ' Same rule for the Immediate window; DebugPrint still writes to it while it is hidden.
        FImmediate.Visible = (ReadFromRegistry(VIPER_EXE, "SavedSettings", "Immediate", "-1") = "Yes")

InitImmediate_Exit:
        On Error Resume Next
        Exit Sub

InitImmediate_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InitImmediate()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume InitImmediate_Exit
    End Sub

    ''' <summary>
    ''' Table-driven CRC over every byte of Buffer, starting from 0. The running value is held in an
    ''' Integer, but only its low 16 bits carry into the next byte.
    ''' </summary>
    Function CalcBufferCRC_RADX(ByRef Buffer() As Byte) As Integer
        '****************************************************************************
        ' Description:    Table driven CRC-16 of the buffer
        ' Parameters:     Buffer to calculate CRC of
        ' Returns:        Integer value containing CRC value
        ' Date Created:   24 Jul 1999
        '****************************************************************************
        Dim [uShort] As Integer

        On Error GoTo CalcBufferCRC_RADX_Error

        ' Entries are signed 16-bit values, so a lookup can make uShort negative. The masks above
        ' and below keep only the 16 bits that feed the next step.
        Dim CRCTable As Object = New Object() {0S, -16191S, -15999S, 320S, -15615S, 960S, 640S, -15807S, -14847S, 1728S, 1920S, -14527S, 1280S, -14911S, -15231S, 1088S,
        -13311S, 3264S, 3456S, -12991S, 3840S, -12351S, -12671S, 3648S, 2560S, -13631S, -13439S, 2880S, -14079S, 2496S, 2176S, -14271S,
        -10239S, 6336S, 6528S, -9919S, 6912S, -9279S, -9599S, 6720S, 7680S, -8511S, -8319S, 8000S, -8959S, 7616S, 7296S, -9151S,
        5120S, -11071S, -10879S, 5440S, -10495S, 6080S, 5760S, -10687S, -11775S, 4800S, 4992S, -11455S, 4352S, -11839S, -12159S, 4160S,
        -4095S, 12480S, 12672S, -3775S, 13056S, -3135S, -3455S, 12864S, 13824S, -2367S, -2175S, 14144S, -2815S, 13760S, 13440S, -3007S,
        15360S, -831S, -639S, 15680S, -255S, 16320S, 16000S, -447S, -1535S, 15040S, 15232S, -1215S, 14592S, -1599S, -1919S, 14400S,
        10240S, -5951S, -5759S, 10560S, -5375S, 11200S, 10880S, -5567S, -4607S, 11968S, 12160S, -4287S, 11520S, -4671S, -4991S, 11328S,
        -7167S, 9408S, 9600S, -6847S, 9984S, -6207S, -6527S, 9792S, 8704S, -7487S, -7295S, 9024S, -7935S, 8640S, 8320S, -8127S,
        -24575S, 24768S, 24960S, -24255S, 25344S, -23615S, -23935S, 25152S, 26112S, -22847S, -22655S, 26432S, -23295S, 26048S, 25728S, -23487S,
        27648S, -21311S, -21119S, 27968S, -20735S, 28608S, 28288S, -20927S, -22015S, 27328S, 27520S, -21695S, 26880S, -22079S, -22399S, 26688S,
        30720S, -18239S, -18047S, 31040S, -17663S, 31680S, 31360S, -17855S, -16895S, 32448S, 32640S, -16575S, 32000S, -16959S, -17279S, 31808S,
        -19455S, 29888S, 30080S, -19135S, 30464S, -18495S, -18815S, 30272S, 29184S, -19775S, -19583S, 29504S, -20223S, 29120S, 28800S, -20415S,
        20480S, -28479S, -28287S, 20800S, -27903S, 21440S, 21120S, -28095S, -27135S, 22208S, 22400S, -26815S, 21760S, -27199S, -27519S, 21568S,
        -25599S, 23744S, 23936S, -25279S, 24320S, -24639S, -24959S, 24128S, 23040S, -25919S, -25727S, 23360S, -26367S, 22976S, 22656S, -26559S,
        -30719S, 18624S, 18816S, -30399S, 19200S, -29759S, -30079S, 19008S, 19968S, -28991S, -28799S, 20288S, -29439S, 19904S, 19584S, -29631S,
        17408S, -31551S, -31359S, 17728S, -30975S, 18368S, 18048S, -31167S, -32255S, 17088S, 17280S, -31935S, 16640S, -32319S, -32639S, 16448S}

        Dim uHigh, uLow As Integer
        Dim index As Short

        For index = 0 To UBound(Buffer)
            ' The low byte is cleared before the division, so the division is exact even when
            ' uShort is negative from a signed table entry. And &HFF then leaves just the high
            ' byte. For -16191 this gives -16384 \ 256 = -64, masked to &HC0.
            uHigh = ([uShort] And &HFF00S) \ &H100 And &HFF
            uLow = [uShort] And &HFF
            ' The index is the data byte Xor the running low byte, so it is always 0 to 255. The
            ' table holds exactly 256 entries, so the lookup never leaves the table.
            [uShort] = uHigh Xor CRCTable(CShort(Buffer(index) Xor uLow))
        Next index

        ' HiByte and LoByte keep eight bits each, so the sign extension from the signed entries
        ' does not reach the result. An empty buffer skips the loop and returns 0. A failure is
        ' logged and also returns 0.
        CalcBufferCRC_RADX = MakeLong(HiByte([uShort]), LoByte([uShort]))

CalcBufferCRC_RADX_Exit:
        On Error Resume Next
        Exit Function

CalcBufferCRC_RADX_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalcBufferCRC_RADX()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CalcBufferCRC_RADX_Exit
    End Function

    Function CalcBufferCRC_DS(ByRef Buffer() As Byte) As Integer
        '****************************************************************************
        ' Description:    Checksum calculation for certain modes
        ' Parameters:     Buffer to calculate checksum of
        ' Returns:        Integer checksum
        ' Date Created:
        '
        ' THIS CRC IS NOT UNIQUE TO A MESSAGE - USE WITH CAUTION!
        '****************************************************************************
        Dim checksum As Integer

        On Error GoTo CalcBufferCRC_DS_Error

        Dim byteval As Byte
        Dim tempb As Integer
        Dim i As Short

        For i = LBound(Buffer) To UBound(Buffer)
            byteval = Buffer(i)
            ' Assuming ShiftLL and ShiftLR are plain shifts, byte &HAB gives &HB00 + &HAB = &HBAB,
            ' then &HBA, which is the byte with its nibbles swapped.
            tempb = ShiftLL((byteval And &HF), 8) + byteval
            tempb = ShiftLR(tempb, 4)
            ' Addition binds before And, so the sum is masked to 16 bits and wraps above &HFFFF.
            ' Each byte adds a value that depends only on that byte, so any reordering of the
            ' buffer gives the same checksum.
            checksum = checksum + tempb And &HFFFF
        Next i

        CalcBufferCRC_DS = checksum

CalcBufferCRC_DS_Exit:
        On Error Resume Next
        Exit Function

CalcBufferCRC_DS_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalcBufferCRC_DS()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CalcBufferCRC_DS_Exit
    End Function

    ''' <summary>
    ''' Can be called when nothing was set up, since each object is checked for Nothing first.
    ''' </summary>
    Public Sub Disconnect(Optional ByRef Force As Short = 0, Optional ByRef Reason As Short = 48, Optional ByRef Priority As Short = 5)
        '****************************************************************************
        ' Description:    Disconnect anything
        ' Parameters:     Message queue control (so that the Disconnect Message can be
        '                      added to the queue - after all other pending messages)
        ' Returns:
        ' Date Created:
        '****************************************************************************
        On Error GoTo Disconnect_Error

        If (Not FQueue Is Nothing) Then
            FQueue.TimeoutEnabled(False)
            FQueue.HeartbeatEnabled(False)
            FQueue.DiagRefreshEnabled(False)
            FQueue.AbortAllMessages()
            ' If gCommControl is Nothing, FQueue is left open with its timers off.
            If Not gCommControl Is Nothing Then
                If gCommControl.Connected Then
                    FQueue.Disconnecting = True
                    If gCommControl.Name = GetMultiString(1356) Then 'Inactivity Timeout
                        ' Reason is ByRef, so the caller's own variable also becomes 49.
                        Reason = 49
                    End If
                    SMEndSession(Force, Reason, FQueue, 5, False)
                Else
                    ' When not connected, the control is disconnected directly and SMEndSession is
                    ' not called.
                    gCommControl.ControlDisconnect(Nothing, True)
                    'If the connect was aborted, the frmAbortCommSession is showing and FQueue has to be visible
                    If gCommControl.AbortPending = False Then
                        FQueue.Close()
                    End If
                End If
            End If
        End If

        ' From here every step runs even if one fails. The logs are closed on every path,
        ' including after an error above.
        On Error Resume Next
        'close the Session Log
        If Not (gLog Is Nothing) Then
            gLog.CloseLog()
            ' Clearing gLog makes AddLogEntry do nothing until a new log is created.
            gLog = Nothing
        End If
        'close the Internal Diagnostics Log
        If Not (gIntDiagsLog Is Nothing) Then
            gIntDiagsLog.CloseInternalDiagsLog()
            gIntDiagsLog = Nothing
        End If
        Exit Sub

Disconnect_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Disconnect()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        ' Unlike the other handlers, this resumes at the statement after the failure, so the
        ' remaining disconnect steps still run.
        Resume Next
    End Sub

    Public Function DisplayPanelEventForm() As Integer
        '****************************************************************************
        ' Description:    Update the panel event form
        '                       if the form is displayed
        ' Parameters:
        ' Returns:        0     - success
        '                 other - failure (error message returned)
        ' Date Created:   9 Mar 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo DisplayPanelEventForm_Error

        ' The inactivity form is closed before the event form is updated or the warning timer is
        ' started.
        If (gInactivityFormOpen = True) And (Not FInactivity Is Nothing) Then
            'Go ahead and close the FInactivity form
            FInactivity.Hide()
            FInactivity.Close()
            FInactivity = Nothing
        End If

        If (gPanelEventFormOpen = True) And (Not FWarning Is Nothing) Then
            DebugPrint("Updating the panel form (New Event!)")
            UpdatePanelEventForm((FWarning.chkNewEventLevel))
        Else
            ' When the event form is not open, nothing is shown here; the warning timer on FQueue
            ' is enabled instead, once the connect has ended (FComm is let go).
            If Not FQueue Is Nothing And FComm Is Nothing Then
                'see if the popup comes up before sub is called
                FQueue.tmrWarning.Enabled = True
            End If
        End If

        DisplayPanelEventForm = 0

DisplayPanelEventForm_Exit:
        On Error Resume Next
        Exit Function

DisplayPanelEventForm_Error:
        DisplayPanelEventForm = Err.Number
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DisplayPanelEventForm()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume DisplayPanelEventForm_Exit
    End Function

    Public Function DebugConvert(ByVal Buffer As Object, Optional ByRef iStart As Short = -1, Optional ByRef iEnd As Short = -1, Optional ByRef toStr As Boolean = False) As String
        '****************************************************************************
        ' Description:    Display a buffer to the debug window in hex
        '                 notation with brackets around each character
        ' Parameters:     Buffer object providing the data
        '                 Initially, Buffer must support U/LBound, and be directly accessible
        '                 I expect Buffer() As Byte, or String
        '                 Data is taken from first to last element (see below)
        '                 Optionally provide an index to first element to convert
        '                 and an index to the last element to convert
        ' Returns:
        ' Date Created:
        '
        '   If the parameters iStart and iEnd are not provided, then the routine checks
        '   the Buffer is array type  -- if Buffer is "normal" type (short, integer, byte),
        '       copy it's value to a new variable (since it has no indexes)
        '   if an array, set iStart and iEnd to match the Buffer's LBound, UBound
        '   If the parameter iStart is not provided, set  it to start at LBound of Buffer
        '   if the parameter iEnd is not provided, set it to end with UBound of Buffer
        '****************************************************************************
        Dim Results As String
        's holds the text of each value converted
        'index is a variable for looping
        Dim temp() As Byte
        Dim s As String
        Dim index As Short

        On Error GoTo DebugConvert_Error

        ' VarType 2 (Short), 3 (Integer) and 17 (Byte) are scalars copied into a one-byte array.
        ' 8201 and 8209 are Object and Byte arrays (8192 plus the element type). Everything else,
        ' including a String, returns an empty result.
        Select Case VarType(Buffer)
            Case 2, 3, 17
                ReDim temp(0)
                ' A scalar outside 0 to 255 makes CByte fail; the error is logged and the result
                ' is empty.
                temp(0) = CByte(Buffer)
            Case 8201, 8209
                'resize to the Buffer size as  array of bytes
                ReDim temp(UBound(Buffer))
                For index = LBound(Buffer) To UBound(Buffer)
                    temp(index) = Buffer(index)
                Next index
            Case Else
                GoTo DebugConvert_Exit
        End Select

        'toStr causes the value to be converted to a string, with
        '                just the value, no shown values
        If iStart = -1 Then
            ' iStart and iEnd are ByRef, so a caller passing a variable set to -1 gets the
            ' resolved bound written back.
            iStart = LBound(temp)
        End If
        If iEnd = -1 Then
            iEnd = UBound(temp)
        End If
        ' Bytes &H05 and &HAB give "[05][AB]"; with toStr they give Chr(5) & Chr(&HAB). An empty
        ' array skips the loop.
        For index = iStart To iEnd
            If toStr Then
                s = Chr(temp(index))
                Results = Results & s
            Else
                s = Hex(temp(index))
                If Len(s) = 1 Then
                    s = "0" & s
                End If

                Results = Results & "[" & s & "]"
            End If
            'filling up result buffer
        Next index

DebugConvert_Exit:
        On Error Resume Next
        DebugConvert = Results
        Exit Function

DebugConvert_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DebugConvert()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume DebugConvert_Exit
    End Function

    Public Function LoByte(ByVal lNum As Integer) As Byte
        '****************************************************************************
        ' Description:    Returns the low (least significant) byte from an integer
        '                   or long.
        ' Parameters:     lNum = number to parse
        ' Returns:        Least significant byte
        ' Date Created:   9 Mar 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo LoByte_Error

        ' &H1234 gives &H34; all higher bits are dropped.
        LoByte = CByte(lNum And &HFF)

LoByte_Exit:
        On Error Resume Next
        Exit Function

LoByte_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "LoByte()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume LoByte_Exit
    End Function

    Public Function HiByte(ByVal lNum As Integer) As Byte
        '****************************************************************************
        ' Description:    Returns the high (most significant) byte from an integer
        '                   or long.
        ' Parameters:     lNum = number to parse
        ' Returns:        Most significant byte
        ' Date Created:   9 Mar 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo HiByte_Error

        ' Only bits 8 to 15 are kept: &H1234 gives &H12, and &H12345 gives &H23.
        HiByte = CByte(ShiftLR(lNum And &HFF00, 8))

HiByte_Exit:
        On Error Resume Next
        Exit Function

HiByte_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "HiByte()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume HiByte_Exit
    End Function

    Public Function MakeLong(ByVal MSB As Byte, ByVal LSB As Byte) As Integer
        '****************************************************************************
        ' Description:    Returns the integer created from the two bytes
        ' Parameters:     Most significant byte
        '                 Least significant byte
        ' Returns:        integer
        ' Date Created:   9 Mar 99
        ' Revision History: 04 Aug 99 Change return to long
        '****************************************************************************
        On Error GoTo MakeLong_Error

        ' With ShiftIL as a left shift, MSB &H12 and LSB &H34 give &H1234.
        MakeLong = ShiftIL(MSB, 8) + LSB

MakeLong_Exit:
        On Error Resume Next
        Exit Function

MakeLong_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "MakeLong()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume MakeLong_Exit
    End Function

    Public Sub DSCommEvent(ByRef EventCode As NET_RpsTLB.IDSComm.eEventCodes, Optional ByRef EventData As Object = 0, Optional ByRef EventOwner As String = "-1")
        '****************************************************************************
        ' Description:
        ' Parameters:     EventCode:
        '                 EventData:
        '                 EventOwner: For events, companyName is used to verify
        '                               the control's owner
        '                             For notifications, Nothing or "-1" used since no
        '                               owner must be notified
        ' Returns:
        ' Date Created:
        ' Syntax: Call client's DSCommEvent() function
        ' Revision History:
        '****************************************************************************
        On Error GoTo DSCommEvent_Error

        ' ClientCallback is late bound, so DSCommEvent is resolved at run time. A missing method
        ' or a failure in the host is logged here and not passed back to the caller.
        If Not (ClientCallback Is Nothing) Then
            If gUnattendedMode Then
                ' In unattended mode the panel GUID is always passed as the owner, whatever
                ' EventOwner holds.
                ClientCallback.DSCommEvent(EventCode, EventData, gPanelGUID)
            Else
                Select Case EventOwner
                    ' "-1" is also the default, so omitting EventOwner sends a notification
                    ' without an owner.
                    Case "-1"
                        'this is a notification event -- no need to verify the owner
                        ClientCallback.DSCommEvent(EventCode, EventData)

                    Case Else
                        ClientCallback.DSCommEvent(EventCode, EventData, EventOwner)
                End Select
            End If
        End If

DSCommEvent_Exit:
        On Error Resume Next
        Exit Sub

DSCommEvent_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DSCommEvent()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume DSCommEvent_Exit
    End Sub

    Public Sub MakeCallback(ByVal EventName As Object, Optional ByVal OutputData As Object = Nothing, Optional ByRef InputData As Object = Nothing)
        Dim parms(3) As Object

        '****************************************************************************
        ' Description:
        ' Parameters:     EventName:
        '                 Optional OutputData:
        '                 Optional InputData:
        ' Returns:
        ' Date Created:
        ' Syntax: Call client's callback function
        ' Revision History:
        '****************************************************************************
        On Error GoTo MakeCallback_Error

        ' The host receives a four-element array under event code 5: event name, output data,
        ' input data and this executable's name.
        parms(0) = EventName
        parms(1) = OutputData
        ' The value is stored in the array, so anything the host writes to parms(2) does not reach
        ' the caller's InputData, even though it is ByRef.
        parms(2) = InputData
        parms(3) = GetEXEName()
        DSCommEvent(CType(5, NET_RpsTLB.IDSComm.eEventCodes), parms)

MakeCallback_Exit:
        On Error Resume Next
        Exit Sub

MakeCallback_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "MakeCallback()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume MakeCallback_Exit
    End Sub

    Public Sub DebugPrint(ByRef DebugMsg As Object)
        '****************************************************************************
        ' Description: Presents "messages" during debug mode
        ' Parameters:
        ' Returns:
        ' Date Created:       6/19/97
        ' Date Revised:       08/24/97
        '                   Converted to display in the Immediate window with no form
        '****************************************************************************

        On Error GoTo DebugPrint_Error

        If Not FImmediate Is Nothing Then
            ' FImmediate exists from InitImmediate on, even when hidden, so messages are still
            ' captured there.
            FImmediate.DebugPrint(DebugMsg)
        Else
            'No immediate window available
        End If

DebugPrint_Exit:
        On Error Resume Next
        Exit Sub

DebugPrint_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DebugPrint()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume DebugPrint_Exit
    End Sub

    Public Sub StringToByte(ByVal strval As String, ByRef byteval() As Byte)
        '****************************************************************************
        ' Description:    Converts a string into an byte array.
        ' Parameters:     strval = string to convert
        '                 byteval = converted byte array
        ' Returns:
        ' Date Created:   9 Mar 99
        ' Revision History:
        '****************************************************************************
        Dim i As Short

        On Error GoTo StringToByte_Error

        ' An empty string gives an empty array. Each character must have an Asc value of 0 to 255.
        ' Otherwise CByte fails, the error is logged, and the remaining bytes stay 0.
        ReDim byteval(Len(strval) - 1)
        For i = 0 To UBound(byteval)
            byteval(i) = CByte(Asc(Mid(strval, i + 1, 1)))
        Next i

StringToByte_Exit:
        On Error Resume Next
        Exit Sub

StringToByte_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "StringToByte()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume StringToByte_Exit
    End Sub

    Public Function ToString_Renamed(ByRef Buffer As Object, Optional ByRef iStart As Short = -1, Optional ByRef iSize As Short = -1) As String
        '****************************************************************************
        ' Description:    Converts a byte array into a string.
        ' Parameters:     iBuffer = buffer to convert
        '                 iStart = start offset
        '                 Optional iSize = size of the data, default = size of buffer
        ' Returns:        string
        ' Date Created:   9 Mar 99
        ' Revision History:
        '****************************************************************************
        Dim i As Short
        Dim iEnd As Short
        Dim iUpper As Short

        On Error GoTo ToString_Error

        iUpper = UBound(Buffer)
        ' iStart is ByRef, so a default start is written back to the caller's variable. An iStart
        ' past the end skips the loop and returns Nothing.
        If iStart = -1 Then
            ' Start at first element of array.
            iStart = LBound(Buffer)
        End If
        If iSize = -1 Then
            ' End at last element of array.
            iEnd = iUpper
        Else
            ' iSize counts bytes from iStart and is cut at the end of the buffer. With 10 bytes,
            ' iStart 8 and iSize 5, iEnd becomes 9 and two characters are returned.
            iEnd = (iStart + iSize) - 1
            If iEnd > iUpper Then
                iEnd = iUpper
            End If
        End If
        ' Add each byte as a character in the string.
        For i = iStart To iEnd
            ToString_Renamed = ToString_Renamed & Chr(Buffer(i))
        Next i

ToString_Exit:
        On Error Resume Next
        Exit Function

ToString_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ToString()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume ToString_Exit
    End Function

    Public Function IsNumber(ByVal szNumber As String, Optional ByVal lMinValue As Long = -1, Optional ByVal lMaxValue As Long = -1) As Boolean
        '****************************************************************************
        ' Description:    Determines if a string is a valid number
        ' Parameters:     szNumber = number to check
        '                 lMinValue = minimum number allowed
        '                 lMaxValue = maximum number allowed
        ' Returns:        TRUE/FALSE
        ' Date Created:   9 Mar 99
        ' Revision History:
        '                   05 Aug 99 Add min/max and change to global
        '****************************************************************************
        Dim i As Integer
        Dim j As Integer
        Dim bDigit As Boolean

        ' Check its a number.
        On Error Resume Next
        ' Only the characters 0 to 9 count as digits, so a sign, space or decimal point fails.
        ' "-5" and "1.5" return False; "0450" passes. An empty string passes this loop and, with
        ' no limits, returns True.
        For i = 1 To Len((szNumber))
            bDigit = False
            For j = 0 To 9
                If (Mid(szNumber, i, 1) = CStr(j)) Then
                    bDigit = True
                    Exit For
                End If
            Next j
            If bDigit = False Then
                IsNumber = False
                Exit Function
            End If
        Next i

        'Check min values
        If lMinValue <> -1 Then
            If CLng(szNumber) < lMinValue Then
                IsNumber = False
                Exit Function
            End If
        End If

        ' check max values
        If lMaxValue <> -1 Then
            If CLng(szNumber) > lMaxValue Then
                IsNumber = False
                Exit Function
            End If
        End If

        IsNumber = True

IsNumber_Exit:
        On Error Resume Next
        Exit Function
    End Function

    Public Sub AddLogEntry(ByRef szEntry As String, Optional ByRef vData As Object = Nothing)
        '****************************************************************************
        ' Description:    Calls the session log object to record info
        ' Date Created:   20 Jun 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo AddLogEntry_Error

        ' Does nothing once Disconnect has cleared gLog.
        If Not (gLog Is Nothing) Then
            gLog.LogEntry(szEntry, vData)
        End If

AddLogEntry_Exit:
        On Error Resume Next
        Exit Sub

AddLogEntry_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AddLogEntry()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume AddLogEntry_Exit
    End Sub

    Public Sub AddIntDiagLogEntry(ByRef szEntry As String, Optional ByRef vData As Object = Nothing, Optional ByRef toStr As Boolean = False, Optional ByRef firstTime As Boolean = False)
        '****************************************************************************
        ' Description:    Calls the internal diagnostics log object to record info
        ' Date Created:   03/09/06 (MM/DD/YY)
        ' Revision History:
        '****************************************************************************
        On Error GoTo AddLogEntry_Error

        ' Does nothing once Disconnect has cleared gIntDiagsLog.
        If Not (gIntDiagsLog Is Nothing) Then
            gIntDiagsLog.InternalDiagsLogEntry(szEntry, vData, toStr, firstTime)
        End If

AddLogEntry_Exit:
        On Error Resume Next
        Exit Sub

AddLogEntry_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AddIntDiagLogEntry()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume AddLogEntry_Exit
    End Sub

    ' Note:  New time is returned in newTime (which must already exist)
    Public Function TimeOffset(ByVal origTime As Short, ByVal offset As Short, ByRef newTime As Short) As Short
        '****************************************************************************
        ' Description:    Offsets a 24 hour clock time with wrap. Returns -1 if wrapped
        '                 the back (spring forward), 1 if wrapped forward (fall
        '                 backwards) exit is 0 if wrap didn't occur.
        ' Parameters:     origTime = starting hour (must be 0 - 23)
        '                 offset = number of hours to adjust
        '                 newTime = resulting hour (0 - 23)
        ' Returns:        -1
        '                  0
        '                  1
        ' Date Created:   9 Mar 99
        ' Revision History:
        '****************************************************************************
        Dim result As Short

        On Error GoTo TimeOffset_Error

        TimeOffset = 0

        ' Going back 3 from 1 gives -2, so newTime is 22 and the result is -1. Going forward 3
        ' from 22 gives 25, so newTime is 1 and the result is 1. An offset of 0 returns 0.
        result = origTime + offset

        ' Only one wrap is applied. newTime stays in 0 to 23 only when origTime is 0 to 23 and
        ' offset is between -24 and 24.
        If offset < 0 Then
            ' time going backwards
            If result >= 0 Then
                newTime = result
            Else
                newTime = 24 - System.Math.Abs(result)
                TimeOffset = -1
            End If
        Else
            ' time going forwards
            If result < 24 Then
                newTime = result
            Else
                newTime = result - 24
                TimeOffset = 1
            End If
        End If

TimeOffset_Exit:
        On Error Resume Next
        Exit Function

TimeOffset_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "TimeOffset()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume TimeOffset_Exit
    End Function

    Public Function ColumnWidth(ByVal SectionName As String, ByVal ColumnNo As Integer, ByVal DefaultWidth As Integer) As Integer
        '****************************************************************************
        ' Description:    Gets the width of the specified column from the appropriate
        '                 INI file
        ' Parameters:     SectionName = section of the ini file (i.e. Devices)
        '                 ColumnNo = the column number
        '                 DefaultWidth = default column width if it wasn't
        '                   in the ini file
        ' Returns:        column width
        ' Date Created:   25 Jan 99
        '                 9 Mar 99
        ' Revision History:
        '****************************************************************************
        Dim ret As String
        Dim ret2 As Integer
        Dim szUtilOrderFile As String

        On Error GoTo ColumnWidth_Error

        ColumnWidth = DefaultWidth

        ret = Space(256)
        szUtilOrderFile = GetEXEName()
        ' Looks up key SectionName_ColumnNo, e.g. "Devices_3", in the section named after the
        ' executable, in the application config file. The return value is the count of characters
        ' copied; it cuts the padded buffer next. Values longer than 255 characters are truncated.
        ret2 = GetPrivateProfileString(szUtilOrderFile, SectionName & "_" & CStr(ColumnNo), CStr(DefaultWidth), ret, 256, gString.GetAppConfig())
        ret = Mid(ret, 1, ret2)
        ' A stored value that is not numeric leaves DefaultWidth in place.
        If IsNumeric(ret) = True Then
            ColumnWidth = CInt(ret)
        End If

ColumnWidth_Exit:
        On Error Resume Next
        Exit Function

ColumnWidth_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ColumnWidth()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "Section=" & SectionName & "; Column=" & CStr(ColumnNo)
            ' This handler shows a message box as well as logging.
            .MsgBox_Renamed()
            .LogError()
            .Clear()
        End With
        Resume ColumnWidth_Exit
    End Function

    Public Function GetGUID(ByRef szNewGUID As String) As Integer
        '****************************************************************************
        ' Description:    Get a new GUID string
        ' Parameters:     szNewGUID = the new guid created
        ' Returns:        0   if successful
        '                 !0  if unsuccessful
        ' Date Created:   24 Jun 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo GetGUID_Error

        GetGUID = 1

        ' Format "B" gives the 38-character braced form, {xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx}.
        szNewGUID = System.Guid.NewGuid.ToString("B")

        GetGUID = 0

GetGUID_Exit:
        On Error Resume Next
        Exit Function

GetGUID_Error:
        GetGUID = Err.Number
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetGUID()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume GetGUID_Exit
    End Function

    Private Function GuidString(ByRef pguid As GUID, ByRef szGUID As String) As Integer
        '****************************************************************************
        ' Description:    Convert a binary guid into a string
        ' Date Created:   24 Jun 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo GuidString_Error

        ' convert GUID to String

        szGUID = pguid.ToString
        GuidString = 0

GuidString_Exit:
        On Error Resume Next
        Exit Function

GuidString_Error:
        GuidString = Err.Number
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GuidString()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume GuidString_Exit
    End Function

    ' AddGUIDObject()
    ' Adds an object to our global collection, assigning it a GUID.
    ' Also puts the GUID into the object's szGUID property.
    ' All objects in this collection have a szGUID property (most have a GUID
    ' value, some have an empty string value until the object starts an
    ' outgoing session.)
    Public Sub AddGUIDObject(ByRef guidObj As Object)
        '****************************************************************************
        ' Description:    Add a new object to our GUID collection, assigns it a guid
        ' Parameters:     guidObj = the new object to add
        ' Date Created:   24 Jun 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo AddGUIDObject_Error

        Dim szGUID As String
        Dim iStat As Integer

        ' Before InitApplicationVariables creates the collection, this adds nothing. The GUID is
        ' the collection key, so an object whose szGUID is already present raises a duplicate-key
        ' error; that is logged and the object is not added.
        If Not gGUIDObjects Is Nothing Then
            ' guidObj must expose a szGUID property, which is read and written late bound.
            szGUID = guidObj.szGUID
            If szGUID = "" Then
                ' The guidObj  '.szGUID' property is an empty string.
                iStat = GetGUID(szGUID)
                If iStat Then
                    ' Failed to get new GUID.
                    Err.Raise(iStat)
                End If
                ' Save new GUID string in guidObj.szGUID
                guidObj.szGUID = szGUID
            End If

            ' Add the object to our collection.
            gGUIDObjects.Add(guidObj, szGUID)
        End If

AddGUIDObject_Exit:
        On Error Resume Next
        Exit Sub

AddGUIDObject_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AddGUIDObject()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "GUID=" & szGUID
            .LogError()
        End With
        Resume AddGUIDObject_Exit
    End Sub

    Public Function GetGUIDObject(ByVal szGUID As String) As Object
        '****************************************************************************
        ' Description:    Searches GUID objects collection for the object
        ' Parameters:     szGUID = the object id to get
        ' Returns:        Returns nothing if object not found
        ' Date Created:   24 Jun 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo GetGUIDObject_Error

        If Not gGUIDObjects Is Nothing Then
            ' A missing key raises an error that the handler turns into Nothing without logging,
            ' so "not found" is a normal result. Collection keys compare without regard to case.
            GetGUIDObject = gGUIDObjects.Item(szGUID)
        End If

GetGUIDObject_Exit:
        On Error Resume Next
        Exit Function

GetGUIDObject_Error:
        GetGUIDObject = Nothing
        Resume GetGUIDObject_Exit
    End Function

    Public Sub RemoveGUIDObject(ByVal szGUID As String)
        '****************************************************************************
        ' Description:    Search and remove a GUID from the global collection
        ' Parameters:     szGUID = the guid to remove
        ' Date Created:   24 Jun 99
        ' Revision History:
        '****************************************************************************
        On Error GoTo RemoveGUIDObject_Error

        If Not gGUIDObjects Is Nothing Then
            ' Removing a GUID that is not in the collection is logged, not raised.
            gGUIDObjects.Remove(szGUID)
        End If

RemoveGUIDObject_Exit:
        On Error Resume Next
        Exit Sub

RemoveGUIDObject_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "RemoveGUIDObject()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "GUID=" & szGUID
            .LogError()
        End With
        Resume RemoveGUIDObject_Exit
    End Sub

    Public Sub CopyMemoryStr(ByVal lMemPtr As Long, ByVal strval As String, ByVal NumBytes As Integer)
        Dim bytestr(NumBytes - 1) As Byte
        Dim ssst As IntPtr
        ssst = New IntPtr(lMemPtr)
        ' The array is replaced by the UTF-16 bytes of strval, 2 × Len(strval) bytes, e.g. 4 for
        ' "AB"; at most NumBytes of them are written. No terminating zero is added.
        bytestr = System.Text.Encoding.Unicode.GetBytes(strval)
        Marshal.Copy(bytestr, 0, ssst, Math.Min(bytestr.Length, NumBytes))
        bytestr = Nothing
    End Sub

    Public Sub CopyMemoryToStr(ByRef strval As String, ByVal lMemPtr As Long, ByVal NumBytes As Integer)
        Dim bytestr() As Byte
        Dim ssst As IntPtr

        ssst = New IntPtr(lMemPtr)
        ReDim bytestr(NumBytes - 1)
        ' NumBytes is decoded as UTF-16, two bytes per character: 8 bytes give 4 characters. Zero
        ' bytes stay in the string as Chr(0).
        Marshal.Copy(ssst, bytestr, 0, NumBytes)

        strval = System.Text.Encoding.Unicode.GetString(bytestr)
        strval = strval.ToString
        bytestr = Nothing
    End Sub

    Public Function GetMultiString(ByVal Index As Short) As String
        '****************************************************************************
        ' Description:
        ' Parameters:     Index:
        ' Returns:
        ' Date Created:   10mar97
        ' Revision History:
        ' 96-Aug-20  Changed to Global
        '**** Caution ****
        ' This code must be preceded with "Call InitApplicationVariables()"
        ' before it will run.
        '****************************************************************************

        On Error GoTo GetMultiString_Error

        ' gString is created on first use if InitApplicationVariables has not run yet. A failure
        ' is logged and Nothing is returned.
        If gString Is Nothing Then
            gString = New NET_MultiString.clsMultiString()
        End If
        If Not gString Is Nothing Then
            GetMultiString = gString.GetMultiStringCOMM(Index)
        End If

GetMultiString_Exit:
        On Error Resume Next
        Exit Function

GetMultiString_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetMultiString()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume GetMultiString_Exit
    End Function

    Function GetSpecialString(ByVal Index As Short) As String
        '****************************************************************************
        ' Description:    Get the multistring from the special table
        ' Parameters:     Index = string index
        ' Date Created:   10 Mar 99
        ' Revision History:
        ' 96-Aug-20  Changed to Global
        '**** Caution ****
        ' This code must be preceded with "Call InitApplicationVariables()"
        ' before it will run.
        '****************************************************************************

        On Error GoTo GetSpecialString_Error

        ' Same lazy creation as in GetMultiString.
        If gString Is Nothing Then
            gString = New NET_MultiString.clsMultiString()
        End If
        If Not gString Is Nothing Then
            GetSpecialString = gString.GetMultiStringSPECIAL(Index)
        End If

GetSpecialString_Exit:
        On Error Resume Next
        Exit Function

GetSpecialString_Error:
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetSpecialString()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume GetSpecialString_Exit
    End Function

    Public Function ReplaceVariable(ByVal Text As String, ByVal VariableName As String, ByVal VariableValue As String) As String
        '****************************************************************************
        ' Description:    Replaces the Variable ( %var% ) with it's Value
        ' Parameters:     Text = text string
        '                 VariableName = variable name in the text to replace
        '                 VariableValue = variable value
        ' Returns:        converted string value
        ' Date Created:   10 Mar 99
        '****************************************************************************
        Dim pos As Short
        Dim Temp As String
        Dim TempA As String

        On Error GoTo ReplaceVariable_Error

        Temp = Text
        Do
            ' Each pass searches the whole text again, so every occurrence is replaced.
            ' VariableValue must not itself contain %VariableName%, or the loop never ends. "Call
            ' %n% now" with n = "5" gives "Call 5 now".
            pos = InStr(Temp, "%" & VariableName & "%")
            If pos > 0 Then
                ' Len(VariableName) + 2 skips the name and both percent signs.
                TempA = Mid(Temp, 1, pos - 1) & VariableValue & Mid(Temp, pos + Len(VariableName) + 2)
                Temp = TempA
            End If
        Loop While pos > 0

        ' Return result.
        ReplaceVariable = Temp

ReplaceVariable_Exit:
        On Error Resume Next
        Exit Function

ReplaceVariable_Error:
        ReplaceVariable = Text
        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReplaceVariable()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        Resume ReplaceVariable_Exit
    End Function

    Public Function Rand(ByVal Low As Byte, ByVal High As Byte) As Byte
        '****************************************************************************
        ' Description:    Return random byte
        ' Parameters:     Low = low limit
        '                 High = high limit
        ' Returns:        random count
        '****************************************************************************
        Randomize()
        ' Returns Low to High inclusive, since Rnd is below 1: Low 1 and High 6 give 1 to 6. High
        ' must not be less than Low, or the Byte subtraction fails. There is no handler, so that
        ' error reaches the caller. Randomize reseeds from the system timer on each call.
        Rand = CByte(Int(((High - Low) + 1) * Rnd()) + Low)
    End Function

    ' IsValidUTC(PanelUTC%)
    ' Returns True if panel UTC value is valid; false if out of range
    Public Function ISValidUTC(ByVal PanelUTC As Integer) As Boolean
        ' The two ranges together accept every value from -720 to 780 inclusive.
        If (0 <= PanelUTC And PanelUTC <= 780) Or (-720 <= PanelUTC And PanelUTC <= -1) Then
            ISValidUTC = True
        Else
            ISValidUTC = False
        End If
    End Function
End Module
