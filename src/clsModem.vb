' Drives a serial modem through the MSComm control on behalf of the _IControlType interface. It
' prepares the port, resets and initialises the modem, dials in several connection styles, answers
' incoming calls and hangs up. Every dial, answer and init step goes through ModemTextCmd, which
' writes an AT command and polls the port until a success, failure or BUSY reply arrives or a
' timeout passes, returning 0, 1, 3 or 2. ModemTextCmd sends nothing while the port is closed, so
' PortPrep has to open the port before the other steps. The shared m_bAbortPending flag is polled
' by the wait loops so a caller can end a dial or retry wait early. Most methods catch their own
' errors, log them through gErrObj and return the error number instead of throwing.
Option Strict Off
Option Explicit On

Imports NET_CommEz200.modGlobals
Imports System.Threading
Imports System.Text

''' <summary>
''' Implements _IControlType through privately named members, so callers reach Connect, Answer and
''' the rest only through an _IControlType reference.
''' </summary>
Friend Class clsModem
	Implements _IControlType
	
	''' <summary>
	''' Set in the constructor to FQueue.MSComm1, or to gUnattendedControl in unattended mode; every
	''' command method reads and writes the port through it.
	''' </summary>
	Public CommControl As AxMSCommLib.AxMSComm
	Private Const mcMODULE_NAME As String = "clsModem"

	Private m_iGoodbyeOption As Short
	Private m_lTimeoutSeconds As Integer
	Private m_sName As String
	Private m_bRemote As Boolean
	Private m_bCallbackSet As Boolean
	Private m_bConnected As Boolean
	''' <summary>
	''' Read inside ModemTextCmd's wait loop, ControlInitialize, RetryOnBusy and Connect's exit
	''' code, so setting it stops a wait at the next check rather than at once.
	''' </summary>
	Private m_bAbortPending As Boolean
	Private m_bAbortWorkInProgress As Boolean
	
	''' <summary>
	''' The constructor copies DataBits, Parity, PostDialString, ResetCmd and StopBits from
	''' gSettings. BaudRate, PreDialInit, DataPhone and CommPort stay at their defaults there, so
	''' the caller has to assign them before PortPrep, ControlInitialize and Connect use them.
	''' </summary>
	Public BaudRate As Integer
	Public DataBits As Short
	Public Parity As String
	Public PreDialInit As String
	Public PostDialString As String
	Public ResetCmd As String
	Public StopBits As Short
	Public DataPhone As String
	Public CommPort As Short
	
	''' <summary>
	''' Clears m_bConnected before touching the port, so Connected reads False even if the hang-up
	''' fails. The port is closed whether or not the modem replies.
	''' </summary>
	Private Function _IControlType_ControlDisconnect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlDisconnect
		Dim szOK As String
		Dim szResponse As String
		
		On Error GoTo ProcError
		
		m_bConnected = False
		
		_IControlType_ControlDisconnect = 0
		If CommControl.PortOpen = True Then
			' Only a remote link gets the escape and hang-up sequence; otherwise the port is
			' simply closed.
			If m_bRemote Then
                Application.DoEvents()
                ' The Hayes escape sequence is only recognised after a silent pause on the line,
                ' hence the wait of just over a second before +++.
                Thread.Sleep(1100)
				szResponse = "+++"
				szOK = "OK"
				ModemTextCmd(szResponse, szOK, "ERROR", 1)
                Application.DoEvents()
                ' A second pause after +++ lets the modem return to command mode before ATH is
                ' sent; the result codes of both commands are ignored.
                Thread.Sleep(1000)
				szResponse = "ATH"
				szOK = "OK"
				ModemTextCmd(szResponse, szOK, "ERROR", 1)
            End If

            CommControl.PortOpen = False
		Else
			DebugPrint("Port is closed...")
		End If
		On Error Resume Next
		Exit Function
		
		' Resume Next continues after the failing statement, so the function still finishes and
		' returns the logged error number.
		ProcError: 
		_IControlType_ControlDisconnect = Err.Number
		gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "ControlDisconnect()")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume Next
		Resume
	End Function
	
	''' <summary>
	''' Sends only a carriage return, because the command is empty, then waits up to gCallBackTime
	''' seconds for RING. Any nonzero code (ERROR, BUSY or a timeout with no ring) shows a message
	''' box and raises ERR_INCOMINGRINGINGNG, which becomes the result. Only an actual RING yields 0
	''' and a status line.
	''' </summary>
	Private Function _IControlType_ControlRinging(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlRinging
		Dim lStatus As Integer
		Dim szMsg As String
		
		On Error GoTo ProcError
		
		lStatus = ModemTextCmd("", "RING", "ERROR", gCallBackTime)
		
		If lStatus Then
			szMsg = GetMultiString(157)
			szMsg = ReplaceVariable(szMsg, "APP_NAME", "RPS")
			MsgBox(GetMultiString(309) & vbCrLf & GetMultiString(310), MsgBoxStyle.OkOnly, szMsg)
			Err.Raise(ERR_INCOMINGRINGINGNG)
		Else
			If Not frm Is Nothing Then
				frm.AddStatus(GetMultiString(311))
			End If
		End If
		
		_IControlType_ControlRinging = 0
		ProcExit: 
		On Error Resume Next
		Exit Function
		
		ProcError: 
		_IControlType_ControlRinging = Err.Number
		gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "ControlRinging()")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume ProcExit
		Resume
		
	End Function
	
	''' <summary>
	''' Picks a dial sequence by the connect-type text, then turns ModemTextCmd's code into an
	''' error: 2 (no reply in time) becomes ERR_MODEM_COMMUNICATE, 1 (NO CARRIER) becomes
	''' ERR_NOCARRIER, and 3 (BUSY still present after any retries) becomes ERR_MODEM_BUSY.
	''' </summary>
	Private Function _IControlType_Connect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Connect
        Dim szResponse, szRequest, szMsg As String
        Dim lStatus As Integer
        Dim iDialWait, iRedialWait As Short

        On Error GoTo ProcError

        If bDisplay And Not frm Is Nothing Then
            szResponse = GetMultiString(312)
            szResponse = ReplaceVariable(szResponse, "PHONE", DataPhone)
            frm.AddStatus(szResponse)
        End If

        ' The combo text is compared with GetMultiString values, so the branch taken depends on
        ' the same localised strings the form shows.
        Select Case frm.cmbConnect.Text
            Case GetMultiString(1828) 'Modem 
                szRequest = "ATDT" & DataPhone
                ' Plain data dial: waits up to 120 seconds for CONNECT, with NO CARRIER counted as
                ' failure.
                lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)

            Case GetMultiString(1830) 'Modal/IP

                'JIRA-93
                'Single dial to a modal panel.
                If bModemdial Then
                    'Set the dail flag to false so that this block wont execute. We need it once only.
                    bModemdial = False
                    ' bModemdial was cleared just above, so only the first Connect in this mode
                    ' dials the tone sequence and waits for PANEL READY; later calls take the Else
                    ' branch.
                    szResponse = "ATDT#*#*#*"
                    lStatus = ModemTextCmd(szResponse, "CONNECT", "NO CARRIER", 120)
                    'Check and dial string ("**" main Modem number)
                    If (lStatus = 0) Then
                        'Modal dial. However we'll wait to connect. To send ** while panel is ready.
                        szRequest = ""
                        ' An empty command sends only a carriage return and then waits up to
                        ' gCallBackTime seconds for PANEL READY; ERROR counts as failure.
                        lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
                        'MR-363
                    ElseIf (lStatus = 3) Then
                        ' Code 3 means the modem reported BUSY. RetryOnBusy redials after a delay
                        ' and its result replaces lStatus, so a later success clears the busy
                        ' state.
                        lStatus = RetryOnBusy(frm)
                    End If
                Else

                    ' A trailing semicolon is the Hayes way to dial and stay in command mode.
                    ' ModemTextCmdVoice only sends it and sleeps 10 seconds, returning 0 without
                    ' reading any reply.
                    szRequest = "ATDT" & DataPhone & ";"
                    lStatus = ModemTextCmdVoice(szRequest)
                    frm.Refresh()
                End If


            Case GetMultiString(1827) 'Modem/KP
                ' Commas are Hayes dial pauses, so the tone groups go out after pauses once the
                ' number is dialled; CONNECT is then awaited, followed by PANEL READY.
                szRequest = "ATDT" & DataPhone & ",#*#,#*#,#*#,#*#,#*#,#*#"
                lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)
                If lStatus = 0 Then
                    szRequest = ""
                    lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
                    'MR-363
                ElseIf lStatus = 3 Then
                    lStatus = RetryOnBusy(frm)
                End If

            Case GetMultiString(1829) ' DTMF
                ' Dials only the tone sequence, with no phone number, and has no busy retry.
                szRequest = "ATDT#*#*#*"
                lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)
                If lStatus = 0 Then
                    szRequest = ""
                    lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
                End If

            Case GetMultiString(1831) ' DTMF
                szRequest = "ATDT#*#*#*"
                ' lStatus is still 0 when this branch starts, so the dial always runs.
                If lStatus = 0 Then
                    lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)
                End If

                If lStatus = 0 Then
                    szRequest = ""
                    lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
                End If
            Case GetMultiString(1832)

                ' Two-stage sequence: dial the number without waiting for a carrier, wait, escape
                ' and hang up, wait again, then redial with the tone groups appended.
                szRequest = "ATDT" & DataPhone
                lStatus = ModemTextCmdVoice(szRequest)

                ' GetParam fills iDialWait by reference; its return value in lStatus is
                ' overwritten by the later dial.
                lStatus = gPIF.GetParam(55, 0, 3, iDialWait)

                ' The wait is in seconds: an iDialWait of 5 gives a 5000 ms sleep during which the
                ' form is not pumped.
                Thread.Sleep(iDialWait * 1000)

                szRequest = "+++"
                ModemTextCmd(szRequest, "OK", "ERROR", 1)
                Application.DoEvents()
                szRequest = "ATH"
                ModemTextCmd(szRequest, "OK", "ERROR", 1)

                szRequest = "ATDT" & DataPhone & ",#*#,#*#,#*#,#*#,#*#,#*#"
                lStatus = gPIF.GetParam(55, 0, 4, iRedialWait)
                Thread.Sleep(iRedialWait * 1000)

                lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)
                If lStatus = 0 Then
                    szRequest = ""
                    lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
                    'MR-363
                ElseIf lStatus = 3 Then
                    lStatus = RetryOnBusy(frm)
                End If


        End Select


        ' Any other nonzero value is already an error number from an inner handler or RetryOnBusy
        ' and is raised as is. Every raise jumps to ProcError, which logs it and returns
        ' Err.Number.
        If lStatus Then
            If lStatus = 2 Then
                Err.Raise(ERR_MODEM_COMMUNICATE)
            ElseIf lStatus = 1 Then
                Err.Raise(ERR_NOCARRIER)
            ElseIf lStatus = 3 Then
                'Busy is a catchable error condition
                'An error condition (raise an error) may pop a message box that could interfer with modem dialing
                Err.Raise(ERR_MODEM_BUSY)
            Else
                Err.Raise(lStatus)
            End If
        End If

        ' Reached only when lStatus is 0.
        m_bConnected = True
        _IControlType_Connect = lStatus

' Runs after success and, through Resume ProcExit, after an error, so the abort handling here
' overrides both outcomes.
ProcExit:
        On Error Resume Next

        ' A pending abort wins over any result: the link is marked down, the retry timer and label
        ' are reset, and ABORT_CONNECTION is returned.
        If m_bAbortPending Then
            m_bConnected = False
            _IControlType_Connect = ABORT_CONNECTION 'EXIT_CODE_ABORTED
            frm.tmrDelay.Enabled = False
            frm.lblRetryCount.Text = ""
            gCurrTime = gDelayTime
            frm.lblRetryCount.Visible = False 
            Return _IControlType_Connect
        Else
            If lStatus <> ABORT_CONNECTION Then 'EXIT_CODE_ABORTED
                ' And binds tighter than Or, so this reads as "not Modal/IP, or Modal/IP with
                ' bModemdial still set". Once the first Modal/IP dial has cleared bModemdial, no
                ' status line is written.
                If (frm.cmbConnect.Text) <> GetMultiString(1830) Or (frm.cmbConnect.Text) = GetMultiString(1830) And bModemdial Then

                    ' lStatus is still the raw dial code here. On the error path it is nonzero, so
                    ' the failure status is shown while the function result holds Err.Number.
                    If lStatus Then
                        If frm Is Nothing = False Then
                            frm.AddStatus(GetMultiString(313))
                        End If

                    Else
                        If frm Is Nothing = False Then
                            frm.AddStatus(GetMultiString(314))
                        End If
                        'This is required in case programming immediately follows connecting
                        'The modem sometimes does not respond which won't be noticed until 
                        'it times out (which is why you have to ATH and try again
                        Thread.Sleep(500)
                    End If
                End If
            End If
        End If
        Exit Function

ProcError:
        _IControlType_Connect = Err.Number
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "Connect()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume ProcExit
        Resume
    End Function
    
    ''' <summary>
    ''' Closes the port if it is open, selects CommPort, applies the serial settings and reopens it.
    ''' </summary>
    Private Function _IControlType_PortPrep(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.PortPrep
        Dim lStatus As Integer
        Dim szSettings, szMsg As String
        
        On Error GoTo ProcError
        
        'Messageing
        If Not frm Is Nothing Then
            frm.AddStatus(GetMultiString(315))
        End If
        
        If CommControl.PortOpen = True Then
            ' The port has to be closed before CommPort can be changed.
            CommControl.PortOpen = False
        End If
        
        CommControl.CommPort = CommPort
        
        ' Guards against the close above not having taken effect.
        If CommControl.PortOpen Then
            Err.Raise(ERR_PORTPREP)
        End If
        
        '************************************************
        'Modem cut off first character in some cases
        'First wait half a second to allow the port to open
        Thread.Sleep(500)
        '************************************************
        
        szSettings = Str(BaudRate) & "," & Parity & "," & Str(DataBits) & "," & Str(StopBits)
        ' Str puts a leading space before positive numbers, so 9600, "N", 8 and 1 produce "
        ' 9600,N, 8, 1".
        CommControl.Settings = szSettings
        ' With InputLen 0, each Input call returns the whole receive buffer, which the polling in
        ' ModemTextCmd relies on.
        CommControl.InputLen = 0
        CommControl.PortOpen = True
        
        _IControlType_PortPrep = 0
        
ProcExit:
        On Error Resume Next
        
        ' Checked after both success and error, so any path that leaves the port closed shows a
        ' status line and returns ERR_PORTPREP, replacing a logged error number.
        If CommControl.PortOpen = False Then
            If Not frm Is Nothing Then
                frm.AddStatus(GetMultiString(316))
            End If
            _IControlType_PortPrep = ERR_PORTPREP
        End If
        Exit Function
        
ProcError:
        _IControlType_PortPrep = Err.Number
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "PortPrep()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume ProcExit
        Resume
    End Function
    
    ''' <summary>
    ''' Sends ResetCmd up to four times, waiting up to 100 seconds for OK each time, then sends
    ''' PreDialInit once. A reset failure returns ERR_MODEMRESET and an init failure returns
    ''' ERR_MODEM_INIT.
    ''' </summary>
    Private Function _IControlType_ControlInitialize(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlInitialize
        Dim lStatus As Integer
        Dim iCount As Short
        
        On Error GoTo ProcError
        
        Do
            If m_bAbortPending Then
                Err.Raise(ABORT_CONNECTION) 'EXIT_CODE_ABORTED
            End If
            
            lStatus = ModemTextCmd(ResetCmd, "OK", "ERROR", 100)
            ' A failure while an abort is pending skips the retries and goes to LExitLoop, where
            ' the abort is raised.
            If lStatus <> 0 And Not m_bAbortPending Then
                ' iCount goes 0 to 1, 1 to 2 and 2 to 3 on the first three failures; the fourth
                ' failure finds 3 and leaves the loop.
                If iCount < 3 Then
                    iCount = iCount + 1 
                Else
                    Exit Do
                End If
            Else
                GoTo LExitLoop
            End If
        Loop
        
        If Not frm Is Nothing Then
            frm.AddStatus(GetMultiString(317))
        End If
        
        ' Raises into ProcError, so the reset failure becomes the result and the code after
        ' LExitLoop is skipped.
        Err.Raise(ERR_MODEMRESET)
        
LExitLoop: 
        
        If m_bAbortPending Then
            Err.Raise(ABORT_CONNECTION) 'EXIT_CODE_ABORTED
        End If
        
        ' If this fails while an abort is pending, the failure is ignored and the function returns
        ' 0.
        lStatus = ModemTextCmd(PreDialInit, "OK", "ERROR", 100)
        If lStatus <> 0 And Not m_bAbortPending Then
            If Not frm Is Nothing Then
                frm.AddStatus(GetMultiString(318))
            End If
            If Not frm Is Nothing Then
                frm.AddStatus(GetMultiString(319))
            End If
            'Item# 39 - wrong return code, -2147216500 changed to -2147216490
            Err.Raise(ERR_MODEM_INIT)
        End If 

        _IControlType_ControlInitialize = 0
ProcExit:
        On Error Resume Next

        Exit Function

ProcError:
        _IControlType_ControlInitialize = Err.Number
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "ControlInitialize()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume ProcExit
        Resume
    End Function
    
    ''' <summary>
    ''' Sends one AT command and polls the receive buffer until the reply decides the outcome or
    ''' lTimeOut seconds pass. It returns 0 for the success text, 1 for the fail text, 3 for BUSY,
    ''' and 2 for a timeout or abort. A port closed on entry gives 0 with nothing sent, and a port
    ''' that closes during the wait returns ABORT_CONNECTION through the handler.
    ''' </summary>
    Private Function ModemTextCmd(ByRef szATCmd As String, ByRef szSuccessResponse As String, ByRef szFailResponse As String, ByRef lTimeOut As Integer) As Integer
        Dim dteEndTime As Date
        Dim CmdAddrs, NumCmds As Object
        Dim szResponse As String
        Dim arg As Byte()
        Dim szLogText As String
        Dim iCmd1 As Short
        
        On Error GoTo ProcError
        
        ' Parallel arrays that pair the Hayes verbal result codes with their numeric forms by
        ' index, for modems that answer in digits.
        CmdAddrs = New Object() {"OK", "CONNECT", "RING", "NO CARRIER", "ERROR"}
        NumCmds = New Object() {"0", "1", "2", "3", "4"}
        CommControl.InputMode = MSCommLib.InputModeConstants.comInputModeText
        ' Clearing the input buffer drops stale text, so earlier replies cannot satisfy this
        ' command.
        CommControl.InBufferCount = 0
        CommControl.InputLen = 0
        ' RThreshold 0 turns off receive events while this method polls Input itself.
        CommControl.RThreshold = 0
        
        szResponse = ""
        
        If CommControl.PortOpen = False Then
            Exit Function
        End If
        
        ' +++ goes out with no carriage return because the escape sequence must be followed by
        ' silence; every other command ends with CR.
        If szATCmd = "+++" Then
            CommControl.Output = szATCmd
        Else
            CommControl.Output = szATCmd & vbCr
        End If
        
        szResponse = CommControl.Input
        
        If Len(szATCmd) > 0 Then
            ' The command text is logged as its UTF-16 bytes.
            arg = Encoding.Unicode.GetBytes(szATCmd)
            szLogText = GetMultiString(320)
            AddLogEntry(szLogText, arg)
        End If
        
        ' Preset to 2, so running out of time or an abort leaves the timeout code.
        ModemTextCmd = 2
        'TIMEOUT
        dteEndTime = Date.Now.AddSeconds(lTimeOut)
        
        ' The deadline is fixed before this 2.1 s sleep. With lTimeOut 1, as the +++ and ATH calls
        ' use, the deadline has already passed, so the loop body never runs and those calls return
        ' 2 without reading a reply.
        Thread.Sleep(2100)
        Do Until Date.Now > dteEndTime Or m_bAbortPending
            
            ' Pumping messages keeps the form responsive and lets UI handlers set the abort flag
            ' during the wait.
            System.Windows.Forms.Application.DoEvents()

            If CommControl.PortOpen = False Then
                Err.Raise(ABORT_CONNECTION) 'ErrorCode.EXIT_CODE_ABORTED
            End If
            
            ' Input is appended across polls, so a reply split over several reads is still
            ' matched.
            szResponse = szResponse & CommControl.Input
            
            'Remove the cmd Echo, if any
            If Len(szATCmd) > 0 Then
                If InStr(szResponse, szATCmd) > 0 Then
                    ' Drops the first Len(szATCmd) characters wherever the echo was found; for
                    ' example "ATA" & vbCr & "CONNECT" becomes vbCr & "CONNECT".
                    szResponse = Mid(szResponse, Len(szATCmd) + 1)
                    DebugPrint("Echo [" & szATCmd & "] REMOVED")
                End If
            End If
            
            ' Success is tested first, so a buffer holding both texts counts as success. The
            ' nonzero position from InStr is treated as True.
            If InStr(szResponse, szSuccessResponse) Then
                ModemTextCmd = 0
                Exit Do
            ElseIf InStr(szResponse, szFailResponse & vbCrLf) Then
                ModemTextCmd = 1
                Exit Do
                
            ElseIf InStr(szResponse, "BUSY") Then
                ModemTextCmd = 3
                Exit Do
                
            ElseIf Len(szResponse) > 0 Then
                ' Numeric replies are a digit followed by CR. For example, "3" & vbCr matches
                ' index 3 (NO CARRIER) and gives 1 when the fail text is NO CARRIER.
                For iCmd1 = 0 To UBound(CmdAddrs)
                    If InStr(szResponse, CInt(iCmd1) & vbCr) Then
                        If CmdAddrs(iCmd1) = szSuccessResponse Or NumCmds(iCmd1) = szSuccessResponse Then
                            ModemTextCmd = 0
                            Exit Do
                        ElseIf CmdAddrs(iCmd1) = szFailResponse Or NumCmds(iCmd1) = szFailResponse Then
                            ModemTextCmd = 1
                            Exit Do
                        End If
                    End If
                Next iCmd1
            End If
        Loop 
        ' Logs the collected reply under a heading chosen by the result code.
        Select Case ModemTextCmd 
            Case 0
                szLogText = GetMultiString(321)
                AddLogEntry(szLogText, szResponse)
                
            Case 1
                szLogText = GetMultiString(322)
                AddLogEntry(szLogText, szResponse)
                
            Case 3
                szLogText = GetMultiString(323)
                AddLogEntry(szLogText, szResponse)
                
            Case 2
                szLogText = GetMultiString(324)
                AddLogEntry(szLogText, szResponse)
                
            Case Else
                szLogText = GetMultiString(325)
                AddLogEntry(szLogText)
        End Select 
        
ProcExit:
        On Error Resume Next
        
        Exit Function
        
ProcError:
        ModemTextCmd = Err.Number
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "ModemTextCmd()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume ProcExit
        Resume
    End Function
    
    ''' <summary>
    ''' Sends the command without reading any reply, then blocks for 10 seconds. It returns 0
    ''' whether the port was open or closed, so only a caught error gives a nonzero result.
    ''' </summary>
    Private Function ModemTextCmdVoice(ByRef szATCmd As String) As Integer
        On Error GoTo ProcError
        
        CommControl.InputMode = MSCommLib.InputModeConstants.comInputModeText
        CommControl.InBufferCount = 0
        CommControl.InputLen = 0
        CommControl.RThreshold = 0
        
        If CommControl.PortOpen = True Then
            If szATCmd = "+++" Then
                CommControl.Output = szATCmd
            Else
                CommControl.Output = szATCmd & vbCr
            End If
            System.Threading.Thread.Sleep(10000)
            ModemTextCmdVoice = 0
        End If
        
ProcExit:
        On Error Resume Next
        Exit Function
        
ProcError:
        ModemTextCmdVoice = Err.Number
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "ModemTextCmd()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume ProcExit
        Resume
    End Function
    
    ''' <summary>
    ''' Waits 1.2 s, sends ATA and allows 120 seconds for CONNECT. Codes 2 and 1 map to
    ''' ERR_MODEM_COMMUNICATE and ERR_NOCARRIER, and any other nonzero code, including 3 for BUSY,
    ''' is raised as its own number.
    ''' </summary>
    Private Function _IControlType_Answer(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Answer
        Dim lStatus As Integer
        
        On Error GoTo ProcError
        
        If Not frm Is Nothing Then
            frm.AddStatus(GetMultiString(326))
        End If
        
        Thread.Sleep(1200)
        
        lStatus = ModemTextCmd("ATA", "CONNECT", "NO CARRIER", 120)
        
        If lStatus Then
            If lStatus = 2 Then
                Err.Raise(ERR_MODEM_COMMUNICATE)
            ElseIf lStatus = 1 Then
                Err.Raise(ERR_NOCARRIER)
            Else
                Err.Raise(lStatus)
            End If
        End If
        
        m_bConnected = True
        _IControlType_Answer = 0
        
ProcExit:
        On Error Resume Next
        
        Exit Function
        
ProcError:
        _IControlType_Answer = Err.Number
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "Answer()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume ProcExit
        Resume
    End Function

    ''' <summary>
    ''' Busy-polls the port in binary mode, one byte per Input call, until a byte arrives or
    ''' lTimeoutSeconds pass. The byte comes back through cNewChar with result 0; a timeout returns
    ''' ERR_WAITFORCHAR. The loop never yields, and it leaves the port in binary mode until
    ''' ModemTextCmd sets text mode again.
    ''' </summary>
    Public Function GetCharacter(ByRef cNewChar As Byte, ByVal lTimeoutSeconds As Integer) As Integer
        Dim value As Object
        Dim bGrabbed As Boolean
        Dim dteEndTime As Date
        On Error GoTo ProcError

        dteEndTime = Date.Now.AddSeconds(lTimeoutSeconds)
        CommControl.InputLen = 1
        CommControl.InputMode = MSCommLib.InputModeConstants.comInputModeBinary

        bGrabbed = False
        Do
            If CommControl.InBufferCount > 0 Then
                value = CommControl.Input()
                bGrabbed = True
            End If

        Loop Until ((Date.Now > dteEndTime) Or bGrabbed)

        If bGrabbed Then
            ' In binary mode Input returns a byte array, so element 0 is the single byte read.
            cNewChar = value(0)
        Else
            Err.Raise(ERR_WAITFORCHAR) 'Timeout reading MODBUS acknowledgement
        End If

        GetCharacter = 0

ProcExit:
        On Error Resume Next
        Exit Function

ProcError:
        GetCharacter = Err.Number
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "GetCharacter()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume ProcExit
        Resume
    End Function
    
    Private Function _IControlType_SendData(ByRef msg As clsMessage) As Integer Implements _IControlType.SendData
        ' Passes the message to SendCmd and returns its result unchanged.
        _IControlType_SendData = SendCmd(msg)
    End Function
    
    ''' <summary>
    ''' Has no body, so it always returns 0.
    ''' </summary>
    Private Function _IControlType_DataReceived(ByRef msg As clsMessage) As Integer Implements _IControlType.DataReceived
    End Function
    
    Private Property _IControlType_Remote() As Boolean Implements _IControlType.Remote
        Get
            _IControlType_Remote = m_bRemote
        End Get
        Set(ByVal Value As Boolean)
            m_bRemote = Value
        End Set
    End Property
    
    Private Property _IControlType_Connected() As Boolean Implements _IControlType.Connected
        Get
            _IControlType_Connected = m_bConnected
        End Get
        Set(ByVal Value As Boolean)
            m_bConnected = Value
        End Set
    End Property
    
    Private Property _IControlType_CallbackSet() As Boolean Implements _IControlType.CallbackSet
        Get
            _IControlType_CallbackSet = m_bCallbackSet
        End Get
        Set(ByVal Value As Boolean)
            m_bCallbackSet = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Setting this True is how a caller cancels; the wait loops see the backing field at their
    ''' next check.
    ''' </summary>
    Private Property _IControlType_AbortPending() As Boolean Implements _IControlType.AbortPending
        Get
            _IControlType_AbortPending = m_bAbortPending
        End Get
        Set(ByVal Value As Boolean)
            m_bAbortPending = Value
        End Set
    End Property
    
    Private Property _IControlType_AbortWorkInProgress() As Boolean Implements _IControlType.AbortWorkInProgress
        Get
            _IControlType_AbortWorkInProgress = m_bAbortWorkInProgress
        End Get
        Set(ByVal Value As Boolean)
            m_bAbortWorkInProgress = Value
        End Set
    End Property
    
    ''' <summary>
    ''' An unset or empty name reads back as "Modem".
    ''' </summary>
    Private Property _IControlType_Name() As String Implements _IControlType.Name
        Get
            If m_sName = "" Then
                _IControlType_Name = "Modem"
            Else
                _IControlType_Name = m_sName
            End If
        End Get
        Set(ByVal Value As String)
            m_sName = Value
        End Set
    End Property
    
    ''' <summary>
    ''' Creates and opens one shared gLog only if none exists yet, seeds the global sequence,
    ''' session and transaction ids, picks the comm control by mode, and copies the serial and
    ''' command settings from gSettings.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        'Perform Initial Setup --------------------------------------------------------------
        
        On Error GoTo ProcError
        
        'If glog doesn't already exist then 1.create and 2.open it
        'This is working in that one log will be open to handle all events
        If gLog Is Nothing Then
            gLog = New clsSessionLog
            gLog.OpenLog()
        End If
        
        ' Rnd is in [0,1), so this gives 1 to 255; for example, Rnd 0.5 gives Int(128.5) = 128.
        gSeqNum = Int(255 * Rnd() + 1)
        gSessionId = Rand(0, 255)
        gTransactionID = 0
        
        If Not gUnattendedMode Then
            CommControl = FQueue.MSComm1
            ' RThreshold 1 raises a receive event per byte; ModemTextCmd sets it back to 0 before
            ' polling.
            CommControl.RThreshold = 1
            CommControl.RTSEnable = True
        Else
            CommControl = gUnattendedControl
        End If
        
        m_lTimeoutSeconds = 60
        
        ' In unattended mode the link counts as already connected.
        m_bConnected = gUnattendedMode
        m_bAbortPending = False
        
        With gSettings
            DataBits = .DataBits
            Parity = .Parity
            PostDialString = .sPostDialString
            ResetCmd = .ResetString
            StopBits = .StopBits
        End With
        On Error Resume Next
        Exit Sub
        
' After logging and clearing the error, Resume Next carries on with the next setup step, so one
' failing statement does not stop the rest.
ProcError:
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "Class_Initialize()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume Next
        Resume
    End Sub
    
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    
    ''' <summary>
    ''' Closes and clears the shared global log, which other instances were also writing to; the
    ''' next constructor finds it Nothing and opens a new one.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error GoTo ProcError
        If Not gLog Is Nothing Then
            gLog.CloseLog()
        End If
        On Error Resume Next
        gLog = Nothing
        Exit Sub
        
ProcError:
        gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "Class_Terminate()")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume Next
        Resume
    End Sub
    
	''' <summary>
	''' Waits until the output buffer is empty and then writes the fixed tone string once. It
	''' returns 0 whether it was sent or the timeout passed first.
	''' </summary>
	Public Function SetCharacter(ByVal lTimeoutSeconds As Integer) As Integer
		Dim bSent As Boolean
		Dim dteEndTime As Date
		On Error GoTo ProcError

		dteEndTime = Date.Now.AddSeconds(lTimeoutSeconds)
		Dim value1 As Object = "#*#*#*"

		bSent = False
		Do
			If CommControl.OutBufferCount = 0 Then
				CommControl.Output = value1
				bSent = True
			End If

		Loop Until ((Date.Now > dteEndTime) Or bSent)

	ProcExit:
		On Error Resume Next
		Exit Function

	ProcError:
		SetCharacter = Err.Number
		gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "GetCharacter()")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume ProcExit
		Resume
	End Function

	''' <summary>
	''' Redials up to gNumOfRetry times after a busy reply. Before each attempt it enables the
	''' form's tmrDelay and pumps messages until the timer is disabled or an abort is set. With
	''' retries set to 0 it returns 3, so Connect still raises ERR_MODEM_BUSY.
	''' </summary>
	Public Function RetryOnBusy(Optional ByVal frm As frmCommInterface = Nothing) As Long
		Dim lStatus As Double
		Dim szRequest, szResponse As String
		Dim lCount As Integer
		Dim iDialWait, iRedialWait As Integer

		On Error GoTo ProcError

		gNumOfRetry = ReadFromRegistry("RPS", "Communications", "NumOfRetryForModemBusy", "-1")
		' -1 means the registry value was missing; it is then created as 0, which turns retries
		' off.
		If gNumOfRetry = -1 Then
			WriteToRegistry("RPS", "Communications", "NumOfRetryForModemBusy", "0")
			gNumOfRetry = 0
		End If

		If gNumOfRetry <> 0 Then
			' For example, gNumOfRetry 2 runs attempts with gCurrRetry 1 and 2.
			For lCount = 0 To gNumOfRetry - 1
				gCurrRetry = lCount + 1
				If Not m_bAbortPending Then
					frm.lblRetryCount.Visible = True
					gDelayTime = ReadFromRegistry("RPS", "Communications", "WaitTimeForModemBusy", "-1")
					' A missing wait time is stored as 45 and used for this and later attempts.
					If gDelayTime = -1 Then
						WriteToRegistry("RPS", "Communications", "WaitTimeForModemBusy", "45")
						gDelayTime = 45
					End If
					gCurrTime = gDelayTime
					frm.tmrDelay.Enabled = True
					' Busy-waits with DoEvents; the loop ends only when tmrDelay.Enabled turns
					' False or an abort is set.
					While frm.tmrDelay.Enabled And Not m_bAbortPending
						Application.DoEvents()
					End While
					frm.lblRetryCount.Visible = False
					If m_bAbortPending Then
						' Returns 0 on abort, which Connect replaces with ABORT_CONNECTION at its
						' exit.
						lStatus = 0
						Exit For
					End If
					szResponse = GetMultiString(312)
					szResponse = ReplaceVariable(szResponse, "PHONE", DataPhone)
					frm.AddStatus(szResponse)
					' Repeats Connect's dial for the selected type. In the branches that wait for
					' PANEL READY, a CONNECT stops the timer, does that wait and leaves the loop.
					Select Case frm.cmbConnect.Text
						Case GetMultiString(1828) 'Modem 
							szRequest = "ATDT" & DataPhone
							lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)

						Case GetMultiString(1830) 'Modal/IP

							' A Modal/IP retry does the semicolon dial and then the tone-sequence
							' dial in the same pass.
							szRequest = "ATDT" & DataPhone & ";"
							lStatus = ModemTextCmdVoice(szRequest)

							szResponse = "ATDT#*#*#*"
							lStatus = ModemTextCmd(szResponse, "CONNECT", "NO CARRIER", 120)
							'Check and dial string ("**" main Modem number)
							If (lStatus = 0) Then
								frm.tmrDelay.Enabled = False
								frm.lblRetryCount.Visible = False
								'Modal dial. However we'll wait to connect. To send ** while panel is ready.
								szRequest = ""
								lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
								Exit For


							End If



						Case GetMultiString(1827) 'Modem/KP
							szRequest = "ATDT" & DataPhone & ",#*#,#*#,#*#,#*#,#*#,#*#"
							lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)
							If lStatus = 0 Then
								frm.tmrDelay.Enabled = False
								frm.lblRetryCount.Visible = False
								szRequest = ""
								lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
								Exit For
							End If
						Case GetMultiString(1832) ' ATT

							szRequest = "ATDT" & DataPhone
							lStatus = ModemTextCmdVoice(szRequest)

							lStatus = gPIF.GetParam(55, 0, 3, iDialWait)

							Thread.Sleep(iDialWait * 1000)

							szRequest = "+++"
							ModemTextCmd(szRequest, "OK", "ERROR", 1)
							Application.DoEvents()
							szRequest = "ATH"
							ModemTextCmd(szRequest, "OK", "ERROR", 1)

							szRequest = "ATDT" & DataPhone & ",#*#,#*#,#*#,#*#,#*#,#*#"
							lStatus = gPIF.GetParam(55, 0, 4, iRedialWait)
							Thread.Sleep(iRedialWait * 1000)

							lStatus = ModemTextCmd(szRequest, "CONNECT", "NO CARRIER", 120)
							If lStatus = 0 Then
								frm.tmrDelay.Enabled = False
								frm.lblRetryCount.Visible = False

								szRequest = ""
								lStatus = ModemTextCmd(szRequest, "PANEL READY", "ERROR", gCallBackTime)
								Exit For
							End If
					End Select
				Else
					frm.lblRetryCount.Text = ""
					lStatus = 0
					Exit For
				End If
				' Reset between attempts so the next wait starts again from the full gDelayTime.
				frm.tmrDelay.Enabled = False
				gCurrTime = gDelayTime
			Next lCount
		Else
			' With retries turned off, the busy code 3 is passed back unchanged.
			lStatus = 3
		End If
		RetryOnBusy = lStatus

ProcExit:
		On Error Resume Next
		Exit Function

ProcError:
		RetryOnBusy = Err.Number
		gErrObj.Add(Err.Number.ToString, , , , , , , mcMODULE_NAME, "RetryOnBusy()")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume ProcExit
		Resume
	End Function

	''' <summary>
	''' Calls Finalize directly and then stops the garbage collector from finalizing this instance
	''' again.
	''' </summary>
	Public Function CallFinalizeMethod() As Object Implements _IControlType.CallFinalizeMethod
		Finalize()
		GC.SuppressFinalize(Me)
	End Function

End Class
