Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Provides the _IControlType link over a UDP socket taken from FQueue. Outgoing messages go
''' through SendData, which optionally encrypts them and sends one datagram to
''' RemoteHost:RemotePort. Incoming datagrams are screened in CommControl_Receive and passed to
''' FQueue.DataArrival. DataReceived then decodes a message into NetBuffer, and ProcessReceive and
''' ReceiveResponse validate it, retry it or turn it into an error.
''' </summary>
Friend Class clsNetwork
    Implements _IControlType
    Private Const mcMODULE_NAME As String = "clsNetwork"
    ''' <summary>
    ''' Upper bound, 65535, for the frame length that ReceiveResponse reads from bytes 1 and 2 of a
    ''' response.
    ''' </summary>
    Private Const MAX_BUFFER_SIZE As Integer = 64 * 1024 - 1

    ''' <summary>
    ''' Assigned from FQueue.Socket and opened in Class_Initialize_Renamed. Its ReceiveEvent is
    ''' handled by CommControl_Receive.
    ''' </summary>
    Public WithEvents CommControl As AxDartSock.AxUdp
    ''' <summary>
    ''' This is the send destination, and it also filters incoming datagrams: anything whose sender
    ''' differs from this string is dropped in CommControl_Receive.
    ''' </summary>
    Public RemoteHost As String
    ''' <summary>
    ''' Passed through CInt on every send, so it must hold a numeric string.
    ''' </summary>
    Public RemotePort As String
    ''' <summary>
    ''' Seeded to a random value from 1 to 255 when the instance is constructed.
    ''' </summary>
    Public SeqNum As Short
    Public SeqNumIn As Short
    Public SeqNumOut As Short
    ''' <summary>
    ''' ReceiveResponse sets this back to False each time it reaches its cleanup label.
    ''' </summary>
    Public NetResponded As Boolean
    Public NetCallBackIgnore As Boolean
    Public NetCallBackTime As Date
    ''' <summary>
    ''' Set True by Connect and False by Answer. A failed Connect leaves it True.
    ''' </summary>
    Public Connecting As Boolean
    ''' <summary>
    ''' Holds the decoded bytes of the current response. It is written by the InBuffer setter and
    ''' consumed and released by ReceiveResponse, so InBuffer must be set before ProcessReceive
    ''' runs.
    ''' </summary>
    Private NetBuffer() As Byte
    Private m_iGoodbyeOption As Short
    Private m_lTimeoutSeconds As Integer
    ''' <summary>
    ''' Copied once from gSettings at construction. It is used both for EncryptData in SendData and
    ''' for DecryptData on receive, so later settings changes are not picked up by this instance.
    ''' </summary>
    Private m_sEncryptionKey As String
    Private m_sName As String
    Private m_bRemote As Boolean
    Private m_bCallbackSet As Boolean
    Private m_bConnected As Boolean
    Private m_bAbortPending As Boolean
    Private m_bAbortWorkInProgress As Boolean
    ''' <summary>
    ''' Counts failed receives since the last good one. ProcessReceive increments it on any nonzero
    ''' result and resets it, together with m_iNoOfNacks, on success.
    ''' </summary>
    Private m_iRetryCount As Short
    ''' <summary>
    ''' Seconds to wait before a retry, read from gPIF parameter 55 just before each sleep.
    ''' </summary>
    Private iMsgTimeOut As Short
    ''' <summary>
    ''' Counts non-acknowledged responses. SendData and DataReceived compare it with a limit to
    ''' choose disconnect code 49 or 50.
    ''' </summary>
    Private m_iNoOfNacks As Short
    Private Const MAX_NACK As Short = 5

    ''' <summary>
    ''' Clears the connected flag before closing the socket, so the state reads disconnected even if
    ''' Close raises. Returns 0, or the error number after logging it without showing it to the
    ''' user.
    ''' </summary>
    Private Function _IControlType_ControlDisconnect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlDisconnect
        On Error GoTo L1

        m_bConnected = False
        CommControl.Close()

        _IControlType_ControlDisconnect = 0

L0:
        On Error Resume Next

        Exit Function

        '//Error trap
L1:
        _IControlType_ControlDisconnect = Err.Number

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ControlDisconnect()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""

            Call .LogError()
            Call .Clear()
        End With

        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Any nonzero reply from SMWaitCommand becomes error vbObjectError+5001. The function then
    ''' returns that code rather than the original reply, and shows it to the user unless running
    ''' unattended.
    ''' </summary>
    Private Function _IControlType_ControlRinging(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlRinging
        On Error GoTo L1

        Dim iReply As Integer
        Dim iResp As Short


        m_bConnected = False

        iReply = SMWaitCommand(frm, 10, False)
        Select Case iReply

        Case 0

        Case Else
            Err.Raise(vbObjectError + 5001)

        End Select

        _IControlType_ControlRinging = 0

L0:
        On Error Resume Next

        Exit Function

L1:
        _IControlType_ControlRinging = Err.Number

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ControlRinging()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            If gUnattendedMode = False Then Call .MsgBox_Renamed()

            Call .LogError()
        End With

        Resume L0
    End Function

    ''' <summary>
    ''' The status line is built from string 1457 with its DATA variable replaced by PingStr. A
    ''' challenge request is then sent, and a nonzero reply maps to vbObjectError+5001 exactly as in
    ''' Connect.
    ''' </summary>
    Public Function Ping(ByRef numTimes As Short, ByRef frm As frmCommInterface) As Integer  'get panel challenge
        On Error GoTo L1

        Dim iCount As Short

        Dim iReply As Integer

        frm.AddStatus(ReplaceVariable(GetMultiString(1457), "DATA", CStr(PingStr)))

        iCount = iCount + 1

        iReply = SMGetChallenge(frm, 10, False)
        Select Case iReply
        Case 0


        Case Else
            Err.Raise(vbObjectError + 5001)

        End Select

        Ping = 0

L0:
        On Error Resume Next

        Exit Function

L1:
        Ping = Err.Number

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Ping()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            If gUnattendedMode = False Then Call .MsgBox_Renamed()

            Call .LogError()
        End With

        Resume L0
    End Function

    ''' <summary>
    ''' Marks the link as connecting and then requests a challenge. The status message needs both
    ''' bDisplay and a form, but frm is passed to SMGetChallenge even when it is Nothing.
    ''' </summary>
    Private Function _IControlType_Connect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Connect
        On Error GoTo L1

        Dim iReply As Integer
        Dim iResp As Short, sStr As String

        Connecting = True

        If bDisplay = True And frm IsNot Nothing Then frm.AddStatus(GetMultiString(1458))

        iReply = SMGetChallenge(frm, 10, False)
        Select Case iReply

        Case 0

        Case Else
            Err.Raise(vbObjectError + 5001)

        End Select

        _IControlType_Connect = 0

L0:
        On Error Resume Next

        Exit Function

L1:
        _IControlType_Connect = Err.Number

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Connect()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            If gUnattendedMode = False Then Call .MsgBox_Renamed()

            Call .LogError()
        End With

        Resume L0
    End Function

    ''' <summary>
    ''' Nothing to prepare for the socket link; it always reports success.
    ''' </summary>
    Private Function _IControlType_PortPrep(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.PortPrep

        _IControlType_PortPrep = 0

    End Function

    ''' <summary>
    ''' The socket is already opened in the constructor, so this always reports success.
    ''' </summary>
    Private Function _IControlType_ControlInitialize(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlInitialize


        _IControlType_ControlInitialize = 0

    End Function

    ''' <summary>
    ''' Resets both connection flags before sending the literal bytes "ATA" through SMNullCommand. A
    ''' nonzero reply is converted to vbObjectError+5001 and logged without a message box.
    ''' </summary>
    Private Function _IControlType_Answer(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Answer
        On Error GoTo L1

        Dim byData() As Byte
        Dim iReply As Integer
        Dim iResp As Short

        Connecting = False
        m_bConnected = False
        Call StringToByte("ATA", byData)

        iReply = SMNullCommand(byData, frm, 10, False)

        Select Case iReply
        Case 0

        Case Else
            Err.Raise(vbObjectError + 5001)

        End Select

        _IControlType_Answer = 0

L0:
        On Error Resume Next

        Exit Function

L1:
        _IControlType_Answer = Err.Number

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Answer()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            Call .LogError()
        End With

        Resume L0
    End Function

    ''' <summary>
    ''' Looks up the panel message by ClientGUID and logs the outgoing bytes, using string 328 for
    ''' SDI messages and 329 for others. It then sends a copy, encrypted when gTwoFish is set, and
    ''' arms or completes the queue. Messages with no timeout, or any message sent while an abort is
    ''' pending, are treated as answered at once.
    ''' </summary>
    Private Function _IControlType_SendData(ByRef msg As clsMessage) As Integer Implements _IControlType.SendData
        On Error GoTo L2

        Dim OutData() As Byte
        Dim RtnCode As Boolean
        Dim iLine As Short


        Dim pmsg As clsPanelMsg

        ' If the GUID does not resolve, the first use of pmsg below raises and control goes to the
        ' error trap.
        pmsg = GetGUIDObject(msg.ClientGUID)

        Dim Client As Object

        Dim OutBuffer As Object
        Dim InData() As Byte
        Dim sname As String
        sname = msg.Name
        InData = msg.Data

        DebugPrint("Sending: " & DebugConvert(InData))
        If pmsg.MsgType = eMsgType.mtSDI Then
            AddLogEntry(GetMultiString(328), InData)
        Else
            AddLogEntry(GetMultiString(329), InData)
        End If

        ' The datagram is built in a separate array, so the buffer that is sent is never the same
        ' array as msg.Data.
        ReDim OutData(UBound(InData))
        Dim i As Short
        For i = 0 To UBound(OutData)
            OutData(i) = InData(i)
        Next

        If gTwoFish = True Then
            DebugPrint("Low Encryption: " & DebugConvert(OutData))

            OutBuffer = EncryptData(OutData, m_sEncryptionKey)
            DebugPrint("High Encryption: " & DebugConvert(OutBuffer))
        Else
            OutBuffer = VB6.CopyArray(OutData)
        End If

        ' Pumps pending window messages before the send, so other event handlers, including socket
        ' receives, can run at this point.
        System.Windows.Forms.Application.DoEvents()

        Call CommControl.Send(OutBuffer, RemoteHost, CInt(RemotePort), 0, True)
        DebugPrint("Send: " & DebugConvert(OutBuffer))


        If Not FQueue Is Nothing Then
            ' A reply is awaited only when the message has a nonzero timeout and no abort is
            ' pending. Otherwise the owner's ResponseReceived is called with the sent message
            ' itself, and the queue is told the exchange is finished.
            If pmsg.TimeOut <> 0 And m_bAbortPending = False Then
                Call FQueue.TimeoutEnabled(True)
            Else 'heartbeat polling does not timeout
                Call FQueue.TimeoutEnabled(False)
                Client = GetGUIDObject(msg.OwnerGUID)

                If Not Client Is Nothing Then
                    Call Client.ResponseReceived(msg)
                End If
                If Not FQueue Is Nothing Then
                    Call FQueue.ReceiveComplete()
                End If
            End If
        End If

        _IControlType_SendData = 0

L1:
        On Error Resume Next

        Client = Nothing

        ' RtnCode becomes True only in the error trap. A failed send disconnects with code 49 once
        ' the NACK count has passed the message's RetryMax, and with 50 otherwise.
        If RtnCode Then
            If m_iNoOfNacks > pmsg.RetryMax Then
                Call Disconnect(0, 49, 5)
            Else
                Call Disconnect(0, 50, 5)
            End If
        End If

        pmsg = Nothing

        Exit Function

        '//Error trap
L2:
        lErrNumber = Err.Number
        RtnCode = True
        _IControlType_SendData = Err.Number
        iLine = Erl()

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SendData()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "Line = " & CStr(iLine) & "; Panel GUID = " & gPanelGUID & "; Msg Name = " & sname
            Call .LogError()
            Call .Clear()
        End With

        Resume L1
        Resume
    End Function

    ''' <summary>
    ''' Stops the queue timeout, because a reply has arrived, then validates it through
    ''' ReceiveResponse. A nonzero result counts as a retry and takes one of three branches. Error
    ''' vbObjectError+5019 flags a callback. Error vbObjectError+5006, a non-acknowledge, retries
    ''' until a retry limit is hit and then raises an error chosen from byte 16. Any other error
    ''' resends after a delay unless an abort is pending.
    ''' </summary>
    Private Function ProcessReceive(ByRef msg As clsMessage) As Integer
        On Error GoTo L1

        'No events!!!
        If Not FQueue Is Nothing Then
            Call FQueue.TimeoutEnabled(False)
        End If

        Dim RtnCode As Integer
        Dim IOBuffer() As Byte

        Dim pMsg As clsPanelMsg

        pMsg = GetGUIDObject(msg.ClientGUID)

        ' With no panel message, RtnCode stays 0 and the response is treated as good, so the retry
        ' counters are reset.
        If Not pMsg Is Nothing Then
            RtnCode = ReceiveResponse(msg)
        End If

        Dim data As Object
        Dim temp As String

        Dim realBuffer() As Byte
        Dim i As Short

        data = msg.Data

        If Not IsNothing(data) Then
            'Only process if data has been returned
            ReDim realBuffer(UBound(data))
            ' Copies the bytes into a fresh array so that msg.Data can be replaced by an
            ' independent copy.
            For i = 0 To UBound(data)
                realBuffer(i) = data(i)
            Next i

            'CopyArray - do a deep copy so that the object reference in msg.Data
            'does not point to the previous realBuffer contents.
            msg.Data = VB6.CopyArray(realBuffer)

            DebugPrint("Received: " & DebugConvert(realBuffer))
            AddLogEntry(GetMultiString(330), realBuffer)
        End If

        If RtnCode <> 0 Then
            Dim prvBuffer As clsMessage
            prvBuffer = msg

            m_iRetryCount = m_iRetryCount + 1

            ' vbObjectError+5019 only sets CallBackFlag. Nothing is resent and no error is raised.
            If RtnCode = vbObjectError + 5019 Then
                'userinterrupt ^C
                pMsg.CallBackFlag = True
            ElseIf RtnCode = vbObjectError + 5006 Then
                'Anything that comes back here, like remote reject, is error and should be sent up
                'Rump Comm first.  Then send up error

                m_iNoOfNacks = m_iNoOfNacks + 1

                ' When byte 16 of the decoded response is 47, the error is raised at once, before
                ' any retry is considered.
                If data(16) = 47 Then
                    Err.Raise(vbObjectError + 25053)
                End If

                ' Both the total retry count and the NACK count must be within RetryMax. When byte
                ' 16 is 45 the resend happens without the configured sleep.
                If m_iRetryCount <= pMsg.RetryMax And m_iNoOfNacks <= pMsg.RetryMax Then
                    'if reject then don't wait full time
                    If data(16) <> 45 Then
                        DebugPrint("Retry " & CStr(m_iRetryCount))
                        gPIF.GetParam(55, 0, 5, iMsgTimeOut)
                        System.Threading.Thread.Sleep(iMsgTimeOut * 1000)
                    End If

                    'put last transactionid back into out buffer so CheckTransaction() works right
                    prvBuffer.Data = pMsg.OutputData
                    ' The resend is rebuilt from the last frame sent (pMsg.OutputData), not from
                    ' the response.
                    ReDim IOBuffer(UBound(prvBuffer.Data))
                    IOBuffer = prvBuffer.Data

                    ' Each resend gets a new transaction ID in byte 13, and bytes 18 and 19 are
                    ' recomputed by HashAlgo from byte 2 of the original frame and that new ID.
                    gTransactionID = gTransactionID + 1
                    IOBuffer(13) = gTransactionID

                    key1 = Val(realBuffer(18))
                    key2 = Val(realBuffer(19))

                    IOBuffer(18) = HashAlgo(pMsg.OutputData(2), gTransactionID, 1)
                    IOBuffer(19) = HashAlgo(pMsg.OutputData(2), gTransactionID, 2)

                    Dim wTranXor As Short
                    Dim byteTranXor As Byte
                    Dim dataBody As Byte
                    Dim lenBody As Byte
                    Dim bufBody() As Byte
                    Dim iCheckSum As Integer
                    Dim iHiByte As Byte
                    Dim iLoByte As Byte

                    ' The XOR mask is the new transaction ID plus the value of the last two hex
                    ' digits of gPassCode, masked to 0-255. For example, a passcode ending in "1F"
                    ' gives 31, and with transaction ID 5 the mask is 36.
                    wTranXor = CShort(Val("&H" & Right(gPassCode, 2)))
                    dataBody = CByte((gTransactionID + wTranXor) And 255)
                    ' lenBody is a Byte, so this rebuild handles frames of at most 255 bytes. A
                    ' longer frame overflows and goes to the error trap.
                    lenBody = UBound(prvBuffer.Data) + 1

                    ' For a 30-byte frame, bufBody spans indexes 0-27. The XOR covers bytes 14-27,
                    ' the CRC covers bytes 0-27, and the CRC's high and low bytes go into bytes 28
                    ' and 29.
                    ReDim bufBody(lenBody - 3)
                    For i = 14 To UBound(bufBody)
                        IOBuffer(i) = IOBuffer(i) Xor dataBody
                    Next
                    prvBuffer.Data = IOBuffer

                    For i = 0 To UBound(bufBody)
                        bufBody(i) = prvBuffer.Data(i)
                    Next

                    iCheckSum = Calc_crc16(bufBody)

                    iHiByte = HiByte(iCheckSum)
                    iLoByte = LoByte(iCheckSum)
                    IOBuffer(lenBody - 2) = iHiByte
                    IOBuffer(lenBody - 1) = iLoByte

                    prvBuffer.Data = IOBuffer

                    ' The rebuilt frame goes back through the shared gCommControl and so passes
                    ' through SendData again, including encryption and timeout arming.
                    Call gCommControl.SendData(prvBuffer)
                    msg.Data = prvBuffer.Data
                Else
                    'This is the error that retries won't resolve.

                    temp = GetMultiString(280)
                    ' Reached once either limit passes RetryMax. The log entry names the limit,
                    ' and byte 16 selects the error raised; unknown codes raise
                    ' vbObjectError+5025.
                    temp = ReplaceVariable(temp, "MAX", CStr(pMsg.RetryMax))
                    Call AddLogEntry(temp, Nothing)
                    'dis which ever error means resend if possible
                    'dis is consistent with (actuall generated error and logged error
                    'dis only works on Hangup errors.  If aborting, sends
                    'dis second error but logs first error
                    Select Case data(16)
                    Case 32
                        'dis no challenge
                        Err.Raise(vbObjectError + 25038)
                    Case 33
                        'dis checksum
                        Err.Raise(vbObjectError + 25039)
                    Case 34
                        Err.Raise(vbObjectError + 25040)
                    Case 35
                        'dis idle while receiving
                        Err.Raise(vbObjectError + 250341)
                    Case 36
                        'dis idle while acking
                        Err.Raise(vbObjectError + 5000)
                    Case 37
                        Err.Raise(vbObjectError + 25042)
                    Case 38
                        Err.Raise(vbObjectError + 25043)
                    Case 39
                        Err.Raise(vbObjectError + 25044)
                    Case 40
                        Err.Raise(vbObjectError + 25045)
                        'retryable errors need to be logged
                        'and sent up as disconnect codes
                    Case 41
                        Err.Raise(vbObjectError + 25046)
                    Case 42
                        Err.Raise(vbObjectError + 25047)
                    Case 43
                        Err.Raise(vbObjectError + 25049)
                    Case 44
                        Err.Raise(vbObjectError + 25050)
                    Case 45
                        Err.Raise(vbObjectError + 25051)
                    Case 46
                        Err.Raise(vbObjectError + 25052)
                    Case 47
                        Err.Raise(vbObjectError + 25053)
                    Case Else
                        Err.Raise(vbObjectError + 5025)
                    End Select
                End If

            Else
                ' For errors other than the two handled above, a resend is attempted with the same
                ' frame rebuild as the NACK branch, always after the configured sleep. While an
                ' abort is pending nothing is resent and the function still returns 0.
                If Not m_bAbortPending Then
                    DebugPrint("Retry " & CStr(m_iRetryCount))
                    gPIF.GetParam(55, 0, 5, iMsgTimeOut)
                    System.Threading.Thread.Sleep(iMsgTimeOut * 1000)

                    'put last transactionid back into out buffer so CheckTransaction() works right
                    prvBuffer.Data = pMsg.OutputData
                    ReDim IOBuffer(UBound(prvBuffer.Data))
                    IOBuffer = prvBuffer.Data

                    gTransactionID = gTransactionID + 1
                    IOBuffer(13) = gTransactionID

                    key1 = Val(realBuffer(18))
                    key2 = Val(realBuffer(19))

                    IOBuffer(18) = HashAlgo(pMsg.OutputData(2), gTransactionID, 1)
                    IOBuffer(19) = HashAlgo(pMsg.OutputData(2), gTransactionID, 2)

                    Dim wTranXor As Short
                    Dim byteTranXor As Byte
                    Dim dataBody As Byte
                    Dim lenBody As Byte
                    Dim bufBody() As Byte
                    Dim iCheckSum As Integer
                    Dim iHiByte As Byte
                    Dim iLoByte As Byte

                    wTranXor = CShort(Val("&H" & Right(gPassCode, 2)))
                    dataBody = CByte((gTransactionID + wTranXor) And 255)
                    lenBody = UBound(prvBuffer.Data) + 1

                    ReDim bufBody(lenBody - 3)
                    For i = 14 To UBound(bufBody)
                        IOBuffer(i) = IOBuffer(i) Xor dataBody
                    Next
                    prvBuffer.Data = IOBuffer

                    For i = 0 To UBound(bufBody)
                        bufBody(i) = prvBuffer.Data(i)
                    Next

                    iCheckSum = Calc_crc16(bufBody)

                    iHiByte = HiByte(iCheckSum)
                    iLoByte = LoByte(iCheckSum)
                    IOBuffer(lenBody - 2) = iHiByte
                    IOBuffer(lenBody - 1) = iLoByte

                    prvBuffer.Data = IOBuffer

                    Call gCommControl.SendData(prvBuffer)
                    msg.Data = prvBuffer.Data

                End If
            End If
        Else
            'Reset retry counters.  This resets good transactions and transactions that
            'come back from rumping.
            m_iRetryCount = 0
            ' Both counters are reset only on a zero result, so the limits apply to consecutive
            ' failures.
            m_iNoOfNacks = 0
        End If
        ProcessReceive = 0

L0:
        On Error Resume Next

        pMsg = Nothing
        Exit Function
L1:
        ' Errors raised in the branches above end here, and their number is returned to
        ' DataReceived, which raises it again.
        ProcessReceive = Err.Number

        'The only code to come here is a rumped error code.
        'Must reset buffer otherwise first element in queue will be resent.

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ProcessReceive()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            Call .LogError()
        End With

        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Checks that the frame in NetBuffer starts with 68 and is no longer than MAX_BUFFER_SIZE. It
    ''' then decodes the body into msg.Data and verifies the CRC against the still-encoded bytes.
    ''' Finally it requires an acknowledge; a NAK carrying resModForak is the exception and returns
    ''' 0. A failed check raises a numbered error, which the trap logs and returns.
    ''' </summary>
    Private Function ReceiveResponse(ByRef msg As clsMessage) As Integer
        On Error GoTo L1

        Dim iCheckSum As Integer
        Dim InBuffer() As Byte
        Dim OutBuffer() As Byte
        Dim RespData As Object
        Dim i As Integer
        Dim wanted As Short

        Dim wTranXor As Short
        Dim byteTranXor As Byte

        If NetBuffer(0) <> 68 Then 'D
            Err.Raise(vbObjectError + 5027)
        End If

        'check length of next dimension (L = low byte, H = high byte)
        wanted = MakeLong(NetBuffer(1), NetBuffer(2))
        ' A declared length above the buffer limit is rejected before any array is sized from it.
        If wanted > MAX_BUFFER_SIZE Then
            Err.Raise(vbObjectError + 5043)
            'might want to make a new error.  invalid data response
        End If

        ' For wanted = 28, OutBuffer holds bytes 0-27 and InBuffer holds bytes 0-25. The CRC of
        ' InBuffer must then equal the value made from bytes 26 and 27.
        ReDim OutBuffer(wanted - 1)
        ReDim InBuffer(wanted - 3)
        For i = 0 To wanted - 1
            OutBuffer(i) = NetBuffer(i)
        Next

        For i = 0 To wanted - 3
            InBuffer(i) = OutBuffer(i)
        Next

        RespData = VB6.CopyArray(OutBuffer)

        wTranXor = CShort(Val("&H" & Right(gPassCode, 2)))
        ' The mask comes from the response's own transaction byte (13) plus the passcode tail. It
        ' is removed from bytes 14 up to, but not including, the two checksum bytes.
        byteTranXor = CByte((RespData(13) + wTranXor) And 255)
        For i = 14 To UBound(RespData) - 2
            RespData(i) = RespData(i) Xor byteTranXor
        Next

        ' msg.Data receives the decoded bytes before the CRC check, so ProcessReceive can still
        ' read byte 16 when a later check fails.
        msg.Data = RespData

        iCheckSum = Calc_crc16(InBuffer)

        If iCheckSum <> MakeLong(OutBuffer(wanted - 2), OutBuffer(wanted - 1)) Then
            Err.Raise(vbObjectError + 5024)
        End If

        '58 ack reject
        'don't take new panel message until 58 acknowledged.
        'Don't check sequence numbers. Just process the 47 and then ack.

        If RespData(14) = ECommands.cmdNAK And RespData(16) = resModForak Then
            ' This early exit returns 0 and skips the cleanup at L0, so NetBuffer and NetResponded
            ' keep their current values.
            Exit Function
        End If

        ' A non-acknowledge raises vbObjectError+5006, which sends ProcessReceive into its NACK
        ' retry branch.
        If RespData(14) <> ECommands.cmdAck Then
            ReceiveResponse = 1 'no error
            Err.Raise(vbObjectError + 5006)
        End If

        If msg.Name = "Get Challenge" Then
            ' An acknowledge to "Get Challenge" must be at least 28 bytes long; a shorter one is
            ' handled as a non-acknowledge.
            If wanted < 28 Then
                Err.Raise(vbObjectError + 5006)
            End If
        End If

        ' Byte 15 equal to 255 opens the panel event form, unless the queue is ignoring new events
        ' or the message is "Panel Goodbye".
        If RespData(15) = 255 Then
            If Not FQueue Is Nothing Then
                If FQueue.IgnoreNewEvents = False And msg.Name <> "Panel Goodbye" Then
                    Call DisplayPanelEventForm()
                End If
            End If
        End If

        ReceiveResponse = 0

L0:

        On Error Resume Next

        If ReceiveResponse <> vbObjectError + 5003 And ReceiveResponse <> vbObjectError + 5031 Then RespData = VB6.CopyArray(NetBuffer)

        ' Every path through L0 releases NetBuffer, so each received frame is read at most once.
        NetResponded = False
        NetBuffer = Nothing

        Exit Function

        '//Error trap
L1:

        ReceiveResponse = Err.Number

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReceiveResponse()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            Call .LogError()
        End With

        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Decrypts the incoming message when Twofish applies. It then stores the bytes through
    ''' InBuffer so that ProcessReceive and ReceiveResponse can read them from NetBuffer. Any
    ''' failure is raised again and ends in a disconnect.
    ''' </summary>
    Private Function _IControlType_DataReceived(ByRef msg As clsMessage) As Integer Implements _IControlType.DataReceived

        On Error GoTo L2

        Dim Buffer() As Byte
        Dim temp() As Byte
        Dim outtemp() As Byte
        Dim i As Short
        Dim iLine As Short

        Dim RtnCode As Integer


        Buffer = msg.Data

        Dim bTwoFish As Boolean = gTwoFish
        ' With Twofish selected, a frame is decrypted only when its length minus 18 is a multiple
        ' of 16. For example, a 34-byte frame (upper bound 33) passes, while a 35-byte frame takes
        ' the unencrypted path.
        If gSettings.EncryptionType = NET_RpsTLB.ICommSettings.eEncryptionTypes.ettwo_fish Then
            bTwoFish = gTwoFish And (UBound(Buffer) - 17) Mod 16 = 0
        End If
        If bTwoFish = True Then
            If (UBound(Buffer) - 17) Mod 16 = 0 Then
                DebugPrint("Decrypting: " & DebugConvert(Buffer))
                outtemp = DecryptData(Buffer, m_sEncryptionKey) 'client supplies key
            Else
                ' A frame with the wrong length for decryption is dropped without processing, and
                ' the function returns 0.
                Exit Function
            End If
        Else
            outtemp = VB6.CopyArray(Buffer)
        End If

        DebugPrint("Decoding: " & DebugConvert(outtemp))

        ReDim temp(UBound(outtemp))
        For i = 0 To UBound(outtemp)
            temp(i) = outtemp(i)
        Next

        ' Goes through the InBuffer setter, which copies the bytes into NetBuffer.
        InBuffer = VB6.CopyArray(temp)

        RtnCode = ProcessReceive(msg)

        If RtnCode Then
            Err.Raise(RtnCode)
        End If

        _IControlType_DataReceived = 0

L1:
        On Error Resume Next

        If RtnCode Then
            ' The literal 5 chooses between the same disconnect codes 49 and 50 used in SendData.
            If m_iNoOfNacks > 5 Then
                Call Disconnect(0, 49, 5)
            Else
                Call Disconnect(0, 50, 5)
            End If
        End If

        Exit Function

        '//Error trap
L2:

        lErrNumber = Err.Number
        ' Any error, including one raised again from ProcessReceive, sets RtnCode and forces a
        ' disconnect at L1.
        RtnCode = True
        _IControlType_DataReceived = Err.Number
        iLine = Erl()

        With gErrObj
            Call .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "IControlType_DataReceived()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "Line No=" & CStr(iLine)
            Call .LogError()
            Call .Clear()
        End With

        Resume L1
        Resume
    End Function

    Public ReadOnly Property InitStr() As Object
        Get
            InitStr = "LANRAM"

        End Get
    End Property

    Public ReadOnly Property PingStr() As Object
        Get
            PingStr = "LOCAL_CONN"
        End Get
    End Property

    Public Property InBuffer() As Object
        Get
            On Error GoTo L1
            ' Returns NetBuffer decoded as UTF-16 text rather than as the raw bytes.
            InBuffer = System.Text.Encoding.Unicode.GetString(NetBuffer)

L0:
            On Error Resume Next

            Exit Property
L1:
            Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InBuffer[Get]", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            Call gErrObj.LogError()

            Resume L0
            Resume

        End Get
        Set(ByVal Value As Object)


            On Error GoTo L1

            Dim i As Short

            ' Value must be an indexable array. NetBuffer is resized to its upper bound and filled
            ' element by element.
            ReDim NetBuffer(UBound(Value))

            For i = 0 To UBound(NetBuffer)
                NetBuffer(i) = Value(i)
            Next

L0:
            On Error Resume Next

            Exit Property
L1:
            Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InBuffer[Let]", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            Call gErrObj.LogError()

            Resume L0
            Resume

        End Set
    End Property

    ''' <summary>
    ''' Setting this turns the queue's heartbeat and diagnostic refresh on or off and resets the
    ''' timeout to 15 seconds. It also records when the change happened and mirrors the flag on the
    ''' FComm ring indicator, answer timer and answer button. The form update is skipped when FComm
    ''' is absent or gIgnoreCallBack is set.
    ''' </summary>
    Public WriteOnly Property NetCallBack As Boolean
        Set(ByVal Value As Boolean)

            On Error GoTo L1

            If Not FQueue Is Nothing Then
                Call FQueue.HeartbeatEnabled(Value)
                Call FQueue.DiagRefreshEnabled(Value)
            End If

            m_lTimeoutSeconds = 15

            NetCallBackTime = Now

            NetCallBackIgnore = Value

            If Not FComm Is Nothing And Not gIgnoreCallBack Then
                With FComm
                    .lblNetRing.Visible = Value
                    .tmrNetAnswer.Enabled = Value
                    ' The button caption is string 1353 while a callback is active and string 136
                    ' otherwise. The button is enabled only while active.
                    If Value = True Then
                        .cmdAnswer.Text = GetMultiString(1353)
                    Else
                        .cmdAnswer.Text = GetMultiString(136)
                    End If

                    .cmdAnswer.Enabled = Value
                End With
            End If

L0:
            On Error Resume Next

            Exit Property

            '//Error trap
L1:


            Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "NetCallBack[Let]", "", 0, "", "", gWarningLevel, "")
            gErrObj.AddlText = ""
            Call gErrObj.LogError()

            Resume L0
            Resume

        End Set
    End Property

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

    Private Property _IControlType_Name() As String Implements _IControlType.Name
        Get
            ' An unset or empty name falls back to the localized string 1356.
            If m_sName = "" Then
                _IControlType_Name = GetMultiString(1356)
            Else
                _IControlType_Name = m_sName
            End If
        End Get
        Set(ByVal Value As String)
            m_sName = Value
        End Set
    End Property

    ''' <summary>
    ''' XORs every element in place with Num. Applying the same Num twice restores the input; for
    ''' example, 0x41 XOR 0x24 gives 0x65, and 0x65 XOR 0x24 gives 0x41 again.
    ''' </summary>
    Public Sub Encrypt(ByRef Buffer() As Byte, ByVal Num As Byte)
        On Error GoTo L1

        Dim i As Short

        For i = LBound(Buffer) To UBound(Buffer)
            Buffer(i) = Buffer(i) Xor Num
        Next

L0:
        On Error Resume Next

        Exit Sub

L1:

        With gErrObj
            Call .Add((Err.Number).ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Encrypt()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            Call .LogError()
        End With

        Resume L0
        Resume

    End Sub

    Private Sub Class_Initialize_Renamed()
        On Error GoTo L1

        ' The session log is shared. Only the first instance opens it, using an empty name when a
        ' user is present and the panel GUID plus ".log" in unattended mode.
        If gLog Is Nothing Then
            gLog = New clsSessionLog()
            If gUnattendedMode = False Then
                Call gLog.OpenLog("")
            Else
                Call gLog.OpenLog(gPanelGUID & ".log")
            End If
        End If

        Call Randomize()

        ' FQueue must already exist. Otherwise this line raises, the error is logged, and the
        ' socket is never opened.
        CommControl = FQueue.Socket
        m_bConnected = False
        m_bAbortPending = False
        m_bRemote = True

        ' Rnd returns a value in [0,1), so SeqNum falls between 1 and 255.
        SeqNum = CShort(Int(255 * Rnd() + 1))
        gSessionId = Rand(0, 255)
        ' gTransactionID is global, so constructing an instance restarts the ID sequence for every
        ' user of it.
        gTransactionID = 0
        SeqNumOut = -2
        ' Runs the NetCallBack setter, which also disables the queue's heartbeat and resets the
        ' form controls.
        NetCallBack = False
        NetResponded = False

        m_sEncryptionKey = gSettings.sEncryptionKey

        Call CommControl.Open()

L0:
        On Error Resume Next

        Exit Sub
L1:

        With gErrObj
            Call .Add((Err.Number).ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Class_Initialize()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            Call .LogError()
            Call .Clear()
        End With

        Resume L0
        Resume

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Closes and releases the shared session log, which also affects any other code using gLog.
    ''' Errors are logged and execution resumes after the failing line.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        On Error GoTo L0

        If Not gLog Is Nothing Then
            Call gLog.CloseLog()
        End If

        On Error Resume Next

        gLog = Nothing
        CommControl = Nothing
        Exit Sub
L0:

        With gErrObj
            Call .Add((Err.Number).ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Class_Terminate()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            Call .LogError()
            Call .Clear()
        End With

        Resume Next
        Resume

    End Sub

    ''' <summary>
    ''' Runs Finalize directly and then tells the garbage collector not to finalize this object
    ''' again.
    ''' </summary>
    Public Function CallFinalizeMethod() As Object Implements _IControlType.CallFinalizeMethod
        Finalize()
        System.GC.SuppressFinalize(Me)
    End Function

    ''' <summary>
    ''' Reads one datagram into a 301-byte buffer and copies the received byte count into a new
    ''' array. The datagram is queued only when the sender matches RemoteHost and
    ''' CheckEncryptedLength returns 0. Errors here are discarded without logging.
    ''' </summary>
    Private Sub CommControl_Receive(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles CommControl.ReceiveEvent
        Dim baData(300) As Byte
        Dim s, p As New Object

        Dim iBufPos As Short
        Dim baTmp(300) As Byte

        On Error GoTo L1

        s = ""
        p = ""

        iBufPos = CommControl.Receive(baData, s, p)

        ReDim baTmp(iBufPos - 1)
        For i As Integer = 0 To iBufPos - 1
            baTmp(i) = baData(i)
        Next

        If RemoteHost = CStr(s) Then
            If CheckEncryptedLength(baTmp) = 0 Then
                'Recebido
                FQueue.DataArrival(baTmp)
            End If
        End If

L0:
        On Error Resume Next

        Exit Sub
L1:

        Resume L0
        Resume

    End Sub

    ''' <summary>
    ''' Applies the same Twofish length gate as DataReceived, decrypting where it applies. It then
    ''' compares the length declared in bytes 1 and 2 with the actual byte count, returning 0 on a
    ''' match and -1 otherwise. An error returns its number, which the caller also treats as a
    ''' rejection.
    ''' </summary>
    Private Function CheckEncryptedLength(ByVal baData() As Byte) As Integer
        On Error GoTo L2

        Dim baTmpData() As Byte
        Dim baOut() As Byte
        Dim i As Short
        Dim iLen As Short
        Dim iLine As Short

        Dim varOut As Object

        baTmpData = baData
        Dim bTwoFish As Boolean = gTwoFish
        If gSettings.EncryptionType = NET_RpsTLB.ICommSettings.eEncryptionTypes.ettwo_fish Then
            bTwoFish = gTwoFish And (UBound(baTmpData) - 17) Mod 16 = 0
        End If
        If bTwoFish = True Then
            If (UBound(baTmpData) - 17) Mod 16 = 0 Then
                DebugPrint("Decrypting: " & DebugConvert(baTmpData))
                baOut = DecryptData(baTmpData, m_sEncryptionKey)
            Else
                Exit Function
            End If
        Else
            baOut = baData
        End If

        ' Only bytes 0-2 are copied, but the array keeps the full length, so its upper bound still
        ' reflects the frame's size.
        ReDim baTmpData(UBound(baOut))

        For i = 0 To 2
            baTmpData(i) = baOut(i)
        Next i

        iLen = MakeLong(baTmpData(1), baTmpData(2))

        ' For a 34-byte frame the upper bound is 33, so a declared length of 34 passes and any
        ' other value returns -1.
        If iLen - 1 <> UBound(baTmpData) Then
            CheckEncryptedLength = -1
        Else
            CheckEncryptedLength = 0
        End If

L1:
        On Error Resume Next
        Exit Function

L2:

        lErrNumber = Err.Number
        CheckEncryptedLength = Err.Number
        iLine = Erl()

        With gErrObj
            Call .Add((Err.Number).ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CheckEncryptedLength()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "Line No=" & CStr(iLine)
            Call .LogError()
            Call .Clear()
        End With

        Resume L1
        Resume

    End Function

End Class
