''' <summary>
''' All fields here are module-level, so there is one copy per process, shared by every form and
''' session object. Resetting one for a new session means assigning it explicitly.
''' </summary>
Friend Module modGlobals

   '      DESCRIPTION:    Contains enumerations, global variables and 
   '              Global generic routines used in the NET_CommEZ200 module.

   ' <VARIABLE_SECTION>
   Private Const mcMODULE_NAME As String = "modGlobals"
   ' <COMMENT TYPE="VB_DECLARE_FUNCTION">
   Public Sub set_top_most(ByRef frm As System.Windows.Forms.Form, ByRef State As Short)
      'this sub when called will set the specified form to TOPMOST or
      'turn TOPMOST off
      If State = -1 Then
         ' -1 is HWND_TOPMOST. State is compared with -1, the value of VB True as a Short, so
         ' passing BTRUE (1) takes the Else branch.
         SetWindowPos((frm.Handle.ToInt32), -1, 0, 0, 0, 0, &H1 Or &H2)
      Else
         ' -2 is HWND_NOTOPMOST. Any State other than -1 clears topmost.
         SetWindowPos((frm.Handle.ToInt32), -2, 0, 0, 0, 0, &H1 Or &H2)
      End If
   End Sub
   ''' <summary>
   ''' Writes the string as UTF-16, two bytes per character, e.g. 6 bytes for "ABC", but no more
   ''' than NumBytes bytes.
   ''' </summary>
   Public Sub CopyMemoryStr(ByVal lMemPtr As Integer, ByVal strval As String, ByVal NumBytes As Integer)
      Dim bytes(NumBytes - 1) As Byte
      Dim DestRef As New System.IntPtr(lMemPtr)

      ' Obtain the actual bytes in the string
      bytes = System.Text.Encoding.Unicode.GetBytes(strval)

      ' Copy the bytes to the unmanaged memory pointer
      System.Runtime.InteropServices.Marshal.Copy(bytes, 0, DestRef, Math.Min(bytes.Length, NumBytes))

      bytes = Nothing
   End Sub

   ''' <summary>
   ''' Reads exactly NumBytes bytes and decodes them as UTF-16, giving NumBytes / 2 characters (8
   ''' bytes give 4 characters). NumBytes = 0 gives an empty string.
   ''' </summary>
   Public Sub CopyMemoryToStr(ByRef strval As String, ByVal lMemPtr As Integer, ByVal NumBytes As Integer)
      Dim byts As Byte()
      Dim SourceRef As New System.IntPtr(lMemPtr)

      ReDim byts(NumBytes - 1)

      ' Obtain the actual bytes from the unmanaged memory
      System.Runtime.InteropServices.Marshal.Copy(SourceRef, byts, 0, NumBytes)

      ' Embedded and trailing null characters from the buffer stay in the result. Callers that
      ' need the text before the first null must cut it themselves.
      strval = System.Text.Encoding.Unicode.GetString(byts)

      strval = strval.ToString

      byts = Nothing

   End Sub

   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' <COMMENT TYPE="VB_DECLARE_FUNCTION">
   Function Rand(ByVal Low As Byte, ByVal High As Byte) As Byte
      ' Reseeds from the system timer on every call, so calls made close together can return the
      ' same value.
      Randomize()
      ' Rnd is in [0, 1), so the result covers Low to High inclusive. With Low = 1 and High = 6,
      ' Int(6 * Rnd) gives 0 to 5, plus 1 gives 1 to 6.
      Rand = CByte(Int(((High - Low) + 1) * Rnd()) + Low)
   End Function
   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' BEGIN <COMMENT TYPE="VB_DECLARE_FUNCTION">
   Public Function ISValidUTC(ByVal PanelUTC As Integer) As Boolean
      'Int values btw 780 to -720 represent the UTC offset in minutes
      If (0 <= PanelUTC And PanelUTC <= 780) Or (-720 <= PanelUTC And PanelUTC <= -1) Then
         ' Accepted range is -720 to 780 minutes inclusive, i.e. UTC-12:00 to UTC+13:00. 330
         ' (UTC+5:30) passes, and 781 fails.
         ISValidUTC = True
      Else
         ISValidUTC = False
      End If
   End Function
   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">


   ' BEGIN <COMMENT TYPE="VB_ENUM_SECTION">
   Public Enum eSyncMode
      ''' <summary>
      ''' Values are implicit (smCancel = 0 up to smAutoSync = 3), so reordering members changes the
      ''' numbers. Unassigned eSyncMode fields such as gUpdateMode and gMode start as smCancel.
      ''' </summary>
      smCancel     ' No Sync (Cancel)
      smRecv       ' Receive (From panel)
      smSend       ' Send (To Panel)
      smAutoSync
   End Enum
   Enum eMsgType
      ''' <summary>
      ''' Implicit values 0, 1, 2. Inserting a member shifts the ones after it.
      ''' </summary>
      mtSDI
      mtEXEC
      mtGSP
   End Enum
   ' END <COMMENT TYPE="VB_ENUM_SECTION">

   ' BEGIN <COMMENT TYPE="VB_DECLARE_FUNCTION">
   Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
                                        ByVal lpKeyName As String, _
                                        ByVal lpDefault As String, _
                                        ByVal lpReturnedString As String, _
                                        ByVal nSize As Integer, _
                                        ByVal lpFileName As String) As Integer
   Public Declare Function SetWindowPos Lib "user32" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
   Public Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer
   Public Declare Function SetFocusAPI Lib "user32" Alias "SetFocus" (ByVal hWnd As Integer) As Integer
   Public Declare Function SetActiveWindow Lib "user32" (ByVal hWnd As Integer) As Integer
   Public Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer

   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' BEGIN <COMMENT TYPE="VB_DECLARE_FUNCTION">
   'Purpose:   These functions allow you to modify a value that
   '           is contained within a particular number of bits.
   'Scope:     Public
   '
   '--------------------------------------------------------
   'Requires:  FLAGS:  Bytes that contain the bit(s) to modify.
   '           BIT:    Start bit in the byte string.
   '           NUM BITS:   Number of bits to modify.
   '           VALUE:  New value to put in the specified bits.
   'Returns:   An integer that is the retrieved value.
   '-------------------------------------------------------
   Public Declare Function BitGet0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer) As Integer
   ''' <summary>
   ''' Flags is passed ByRef, so the DLL receives the address of the byte given. Passing an array's
   ''' first element hands it the start of that array.
   ''' </summary>
   Public Declare Function BitGet1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer) As Integer
   Public Declare Function BitPack0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer, ByVal newbits As Integer) As Integer
   Public Declare Function BitPack1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer, ByVal newbits As Integer) As Integer
   Public Declare Function BitSet0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal Bool As Integer) As Integer
   Public Declare Function BitSet1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal Bool As Integer) As Integer
   Public Declare Function BitUnPack0 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer) As Integer
   Public Declare Function BitUnPack1 Lib "Qpro32.dll" (ByRef Flags As Byte, ByVal bit As Integer, ByVal numbits As Integer) As Integer

   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' BEGIN <COMMENT TYPE="VB_DECLARE_FUNCTION">
   'PURPOSE:   To shift bits right or left within the defined
   'word or long.
   '
   'INPUT:     VALUE value to be changed.
   '           NUMBITS number of bit positions to move.
   'RETURN:    new value.

   Public Declare Function ShiftIL Lib "Qpro32.dll" (ByVal Value As Short, ByVal numbits As Integer) As Integer
   Public Declare Function ShiftIR Lib "Qpro32.dll" (ByVal Value As Short, ByVal numbits As Integer) As Integer
   Public Declare Function ShiftLL Lib "Qpro32.dll" (ByVal Value As Integer, ByVal numbits As Integer) As Integer
   Public Declare Function ShiftLR Lib "Qpro32.dll" (ByVal Value As Integer, ByVal numbits As Integer) As Integer
   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' BEGIN <COMMENT TYPE="VB_DECLARE_FUNCTION">
   'Purpose:   Returns the value of a specific bit/element in a
   '           binary string. The binary string is typically a
   '           string composed of only '0' or '1' values.
   'Scope:     Public
   'Requires:  "string" - The binary string.
   '           element - The bit/element of the bit/element to
   '           return.
   'Returns:   An integer equal to the value of the bit/element
   Public Declare Function GetBit Lib "Qpro32.dll" (ByVal Flags As String, ByVal element As Integer) As Integer
   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' BEGIN <COMMENT TYPE="VB_DECLARE_FUNCTION">
   Public Declare Function Bin2Num Lib "Qpro32.dll" (ByVal binary As String) As Integer
   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' BEGIN <COMMENT TYPE="VB_DECLARE_FUNCTION">
   Public Declare Function HiWord Lib "Qpro32.dll" (ByVal LongInt As Integer) As Integer
   Public Declare Function LoWord Lib "Qpro32.dll" (ByVal LongInt As Integer) As Integer
   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

   ' <COMMENT TYPE="VB_ENUM_SECTION">

   Public Const SUCCESS As Short = 0
   Public Const VIPER_EXE As String = "RPS" '  Viper.exe for production "RpsStub" for testing
   ''' <summary>
   ''' 100 seconds, i.e. 1 minute 40 seconds.
   ''' </summary>
   Public Const MODEM_TIMEOUT_SECS As Short = 100 ' Number of seconds for modem to timeout.
   ''' <summary>
   ''' 120 half-seconds equals 60 seconds of dialing.
   ''' </summary>
   Public Const DIAL_OUT_TIME As Short = 120 ' Number of 1/2 seconds before giving up on dialing a phone.
   Public Const HANGUP_TIME As Short = 1 ' Number of seconds before reattempting to hangup a modem.
   Public Const NO_VALID_INPUT As Short = 2 'Defined in the Properties File
   Public Const DISCONNECT_NOW As Short = 1 'Defined in the Properties File
   Public Const IGNORE_NEW_EVENTS As Short = 2 'Defined in the Properties File
   Public Const IGNORE_SHOW_EVENTS As Short = 5
   Public Const FAILED_RESPONSE As Short = 1
   Public Const BUSY_RESPONSE As Short = 3
   Public Const TIMER_UP As Short = 2
   Public Const PING_COUNT As Short = 4
   ''' <summary>
   ''' Separate from HANGUP_TIME (1 second). The two are not interchangeable.
   ''' </summary>
   Public Const HANGUP_TIME1 As Short = 10
   ' END <COMMENT TYPE="VB_ENUM_SECTION">

   ' </VARIABLE_SECTION>

   Public gArmedstate As Short
   Public Const TBL_PANEL As String = "Panel"
   ''' <summary>
   ''' Panel-side true is 1, unlike VB True, which is -1 as a Short.
   ''' </summary>
   Public Const BTRUE As Short = 1 'ICPTrue = 1
   Public Const OLD_SEQ_NUM As String = "00000000"
   Public bModemdial As Boolean
   '*********************************************************
   '* Objects
   '*********************************************************
   ' <REQUIRED_BY_RPS>
   Public ClientCallback As Object
   ' </REQUIRED_BY_RPS>
   Public gErrObj As ErrorObject.clsErrorObject
   Public gLog As clsSessionLog
   Public gIntDiagsLog As clsInternalDiagsLog
   Public gString As NET_MultiString.clsMultiString
   Public gSettings As NET_RpsTLB.ICommSettings
   Public gPIF As NET_RpsTLB.IPifDef

   ' Define all the MS Comm control constants required by Unattended Ez200
   Public gCommControl As _IControlType                    ' generic Com control object
   Public gUnattendedControl As AxMSCommLib.AxMSComm                 ' Specific control object for Unattended Ez200 module

   Public App_Icon As String
   Public gNumOfNaks As Short ' The number of Naks the Comm will send before terminating conversation (Debug Level). Reads from RPS.INI.
   Public gWarningLevel As Short ' The time in seconds or minutes (depending on units) that the Panel will wait for a response from the Access Panel (so as not to confuse it with noise).
   Public gHeartBeatInterval As Integer ' Number of seconds before a HeartBeat message is sent to the RPS Simulator (Aligator) by ANnouncer.
   Public gDiagRefreshInterval As Integer ' Number of seconds before refreshing the Line status screen (diagnostics).
   Public gTimeToGatherBody As Integer ' Number of milli seconds in which to get the remaining portion of the received body of the message.
   Public gSendAgainPauseTime As Integer ' Number of milli seconds in which to gather info to be processed chunked messages
   Public gCallBackTime As Integer
   Public gEncode As Boolean 'Encode data into the buffer and decode on the buffer ..
   Public gPassCode As String ' Receives the encrypted pass code value from the panel.
   Public gPanelEventFormOpen As Boolean 'Indicates whether the Panel Event Form is currently loaded (Displayed).
   Public gInactivityFormOpen As Boolean 'Indicates whether the Inactivity disconnect Form is currently loaded (Displayed).
   Public gIgnoreCallBack As Boolean
   Public gStandardPollRate As Short
   Public gExclusivePollRate As Short
   Public gInactivityTimeout As Short

   Public gUnattendedMode As Boolean ' Unattended mode
   Public gPanelUpdate As Boolean
   Public gRPSPath As String


   Public gPnlRevision As String
   Public gUI1 As String 'Ui1def.UI1_Edit
   Public gUI2 As String 'Ui2def.UI2_Edit
   Public gUI3 As String 'Ui3def.UI3_Edit
   Public gUI4 As String 'Ui4def.UI4_Edit
   Public gPifVer As String
   Public gAuto As Boolean
   Public gSeqNum As Short
   Public lErrNumber As Integer
   Public gLastDiagUpdate As Double   'Marks when make call form was last updated...
   Public gTwoFish As Boolean
   Public gDataSent As Boolean
   Public gPanelGUID As String
   Public gGUIDObjects As Collection
   ''' <summary>
   ''' Byte range 0 to 255. Incrementing past 255 raises OverflowException unless integer overflow
   ''' checks are turned off.
   ''' </summary>
   Public gSessionId As Byte
   Public gTransactionID As Byte
   Public FQueue As frmMsgQueue
   Public FComm As frmCommInterface
   Public FDiag As frmDiag
   Public FInactivity As frmInactivityDisconnect
   Public FWarning As frmPanelEventWarning
   Public FImmediate As frmImmediate
   Public FTime As frmTime
   Public Fsync As frmPanelSyncro
   Public gAutoSync As Boolean
   Public gUpdateMode As eSyncMode
   Public gFlowDirection As eSyncMode
   Public gAck1 As Short
   Public gAck2 As Short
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
   ''' In VB.NET all three names take the trailing type, so key1, key2 and statKey are all Object.
   ''' </summary>
   Public key1, key2, statKey As Object
   Public gRPSInstalledPath As String
   ''' <summary>
   ''' Module-wide counter shared by all callers, initialised once per process.
   ''' </summary>
   Public count As Integer = 0
   ' END <VARIABLE_SECTION>


   Public Declare Function OpenFileMapping Lib "Kernel32" Alias "OpenFileMappingA" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal lpName As String) As Integer
   ''' <summary>
   ''' The % suffix declares the return type as Integer.
   ''' </summary>
   Public Declare Function CloseHandle% Lib "kernel32" (ByVal hObject As Integer)
   Public Declare Function MapViewOfFile Lib "kernel32" (ByVal hFileMappingObject As Integer, ByVal dwDesiredAccess As Integer, ByVal dwFileOffsetHigh As Integer, ByVal dwFileOffsetLow As Integer, ByVal dwNumberOfBytesToMap As Integer) As Integer
   Public Declare Function UnmapViewOfFile Lib "kernel32" (ByVal lpBaseAddress As Integer) As Integer
   Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal dest As IntPtr, ByVal Source As IntPtr, ByVal NumBytes As Integer)
   Declare Function HTMLHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hWnd As Integer, ByVal lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer
   Public Declare Function CreateFileMapping Lib "kernel32.dll" Alias "CreateFileMappingA" (ByVal hFile As Integer, ByRef lpFileMappigAttributes As Integer, ByVal flProtect As Integer, ByVal dwMaximumSizeHigh As Integer, ByVal dwMaximumSizeLow As Integer, ByVal lpName As String) As Integer

   ' Defining a common memory location to be used by the diag dialog.
   '
   Public Const FILE_MAP_WRITE As Short = &H2S
   Public Const PAGE_READWRITE As Short = &H4S
   ''' <summary>
   ''' Win32 code from GetLastError when CreateFileMapping opens an existing named mapping instead
   ''' of creating a new one.
   ''' </summary>
   Public Const ERROR_ALREADY_EXISTS As Short = 183
   Public Const ERROR_BAD_ARGUMENTS As Short = 160
   Public Const ERROR_INVALID_DATA As Short = 13 '&HD
   ''' <summary>
   ''' Used as the HtmlHelp command, with dwData carrying the numeric help context id.
   ''' </summary>
   Public Const HH_HELP_CONTEXT As Short = &HF ' Bring up the Help topic from the specified file
   ' Structure to create GUIDs
   Friend Structure GUID
      Dim Data1 As Integer
      Dim Data2 As Short
      Dim Data3 As Short
      <VBFixedArray(7)> Dim Data4() As Byte

      ''' <summary>
      ''' Data4 is Nothing in a new structure. Call this before filling the GUID, or Data4 has no
      ''' storage. ReDim Data4(7) gives 8 elements, 0 to 7.
      ''' </summary>
      Public Sub Initialize()
         ReDim Data4(7)
      End Sub
   End Structure

   Private Declare Function CoCreateGuid Lib "OLE32.DLL" (ByRef pguid As GUID) As Long
   ''' <summary>
   ''' cbMax counts characters, not bytes. The braced form needs 39 characters including the
   ''' terminating null.
   ''' </summary>
   Private Declare Function StringFromGUID2 Lib "OLE32.DLL" (ByRef pguid As GUID, ByVal lpsz As Integer, ByVal cbMax As Integer) As Integer
   ' END <COMMENT TYPE="VB_DECLARE_FUNCTION">

End Module
