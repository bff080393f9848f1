' Runs a request and reply exchange with a panel over the MSComm serial port held by the global
' gCommControl. SendCmd writes a message's output bytes and calls ReceiveResponse, which reads a
' framed reply one byte at a time and checks its start byte, length and CRC. ReceiveResponse
' reports problems as eModemErrors numbers, and SendCmd turns those into retries, resends from the
' message's OutputBuffer, or raised errors. The shared iMsgTimeOut is read from PIF parameter 55
' by SendCmd, WaitForSync and Sendsync, and ReceiveResponse uses it, so one of those three must
' run first. Every function logs failures through gErrObj, and all except IsValidCommand return 0
' or an error number.
Option Strict Off
Option Explicit On

Imports MSCommLib
Imports Microsoft.VisualBasic.Compatibility

Module modModem

    ''/****************************************************************************************************
    ''
    ''  Module:         modModem.bas
    ''
    ''  Description:
    ''
    ''      GetCharacter uses the msg timeout instead of 1 millisecond
    ''      so we work with slow modems.
    ''
    ''****************************************************************************************************/

    Private Const mcMODULE_NAME As String = "modModem"

    ''' <summary>
    ''' Passed as the third argument of each GetParam(55, ...) read and of both Disconnect calls in
    ''' SendCmd.
    ''' </summary>
    Private Const CHAR_TIMEOUT As Short = 5


    ''' <summary>
    ''' Shared per-character wait, also used as the retry sleep in seconds. It stays 0 until
    ''' SendCmd, WaitForSync or Sendsync has read parameter 55.
    ''' </summary>
    Private iMsgTimeOut As Short
    ''' <summary>
    ''' Upper bound on the frame length in ReceiveResponse, and the value shown in the device
    ''' malfunction log entry.
    ''' </summary>
    Private Const MAX_BUFFER_SIZE As Integer = 65535

    ''' <summary>Errors of the modem link, raised with Err.Raise and returned by ReceiveResponse.</summary>
    Public Enum eModemErrors
        emeResendRequested = vbObjectError + 7001
        emeProtocolError = vbObjectError + 7002
        emeDevicePasscodeError = vbObjectError + 7003
        emeMsgTimeout = vbObjectError + 7004
        emeDeviceMalfunction = vbObjectError + 7005
        emeInvalidStartByte = vbObjectError + 7006
        emeChecksumError = vbObjectError + 7007
        emeTimeOutWaitingForSync = vbObjectError + 7008
        emeNegResponse = vbObjectError + 7009
        ''' <summary>
        ''' SendCmd raises emeRainwaterRestricted through emeFragmntPatnAlgPsts, and also
        ''' emeDevicePasscodeError, from status byte 16 values 32 through 47 of the last reply.
        ''' </summary>
        emeRainwaterRestricted = vbObjectError + 7010
        emeInvalidOlsonTimeZone = vbObjectError + 7011
        emeInvalidTimeZone = vbObjectError + 7012
        emeTimeOutOfRange = vbObjectError + 7013
        emeExtensionDisabled = vbObjectError + 7014
        emeZoneActivated = vbObjectError + 7015
        emeFileInfoSendFailed = vbObjectError + 7016
        emeAccountIdSendFailed = vbObjectError + 7017
        emeNoDevicesSendFailed = vbObjectError + 7018
        emeInvalidDeviceName = vbObjectError + 7019
        emeThresholdValueOutOfRange = vbObjectError + 7020
        emeGroupNotFound = vbObjectError + 7021
        emeLocationNotFound = vbObjectError + 7022
        emeDeviceMsgSendFailed = vbObjectError + 7023
        emeFragmntPatnAlgPsts = vbObjectError + 7024
    End Enum

    ''' <summary>A ReceiveResponse result that asks for the message again.</summary>
    Public Enum eATCommands
        eatResendMsg = 1
    End Enum

    ''' <summary>
    ''' WaitForSync and Sendsync return PIF_OK on success, which is the same 0 the other functions
    ''' return.
    ''' </summary>
    Public Enum eFuncErrors
        PIF_OK = 0
    End Enum

    ''' <summary>
    ''' Sends the message and loops until one of these happens: a good reply, retries run out, an
    ''' abort, or the message expects no reply. msg.ClientGUID must resolve to a clsPanelMsg that
    ''' holds OutputData, OutputBuffer, the retry counters and TimeOut. On success the object found
    ''' by msg.OwnerGUID gets ResponseReceived(msg) and FQueue gets ReceiveComplete. Any error skips
    ''' both, is logged, forces a Disconnect, and its number is returned.
    ''' </summary>
    Public Function SendCmd(ByRef msg As clsMessage) As Integer

        ' Only ErrorHandler sets this, and CleanUp uses it to decide whether to disconnect.
        Dim bDataReady As Boolean

        ' iRetryCount counts protocol-error replies within this call only, while myMsg.RetryCount
        ' persists on the message across calls.
        Dim iRetryCount, j As Short

        Dim SBuff As Object
        Dim RBuff As Object
        Dim lRC As Integer
        Dim sLogMsg As String
        Dim o As Object

        Dim mySin() As Byte

        On Error GoTo ErrorHandler

        Dim modem As clsModem = gCommControl
        Dim myMsg As clsPanelMsg = GetGUIDObject(msg.ClientGUID)


        ' Parameter 55 is read into the module-wide iMsgTimeOut. ReceiveResponse uses it for each
        ' byte, and the retry paths below use it as a sleep in seconds.
        Dim pif As NET_RpsTLB.IPifDef = gPIF

        ''**********************************
        ''The time to wait for a response
        pif.GetParam(55, 0, CHAR_TIMEOUT, iMsgTimeOut)
        ''**********************************

        modem = gCommControl

        Dim mySout() As Byte

        mySout = myMsg.OutputData

        Dim iSoutLen As Short

        ' UBound gives the last index, not the count, so a 10-byte message gives 9. It is taken
        ' once here, and resends from OutputBuffer reuse this value.
        iSoutLen = UBound(mySout)


        ' Binary mode makes the port deliver raw bytes rather than text, which the framed reply
        ' needs.
        modem.CommControl.InputMode = InputModeConstants.comInputModeBinary

        Do
            RBuff = Nothing

            ' Setting InBufferCount to 0 discards any bytes still waiting, so the next read starts
            ' on a fresh reply.
            modem.CommControl.InBufferCount = 0

            ' A threshold of 0 turns off MSComm receive events, so replies come in only through
            ' the explicit reads below.
            modem.CommControl.RThreshold = 0


            ' Goes on only when the link is connected, is local, or the message is the passcode
            ' check, and also no abort is pending unless this is the goodbye message. Otherwise
            ' control jumps to ResponseDone and returns success.
            If (gCommControl.Connected Or Not gCommControl.Remote Or myMsg.Name = "Passcode Verification") And _
                (Not gCommControl.AbortPending Or (myMsg.Name = "Panel Goodbye")) Then


                ' On a local link a reply is read before sending. Only an eatResendMsg result from
                ' that read is acted on, by raising an error.
                If Not gCommControl.Remote Then

                    lRC = ReceiveResponse(RBuff)
                    If lRC = eATCommands.eatResendMsg Then
                        Err.Raise(eModemErrors.emeResendRequested)
                    End If

                End If

                ' A last index above 1120 (1121 bytes or more) is written one byte at a time, each
                ' byte as its own one-element array, and the input buffer is cleared before each
                ' byte. Shorter messages go out in one write.
                If iSoutLen > 1120 Then
                    ReDim mySin(0)
                    For j = 0 To iSoutLen


                        mySin(0) = mySout(j)


                        SBuff = VB6.CopyArray(mySin)
                        modem.CommControl.InBufferCount = 0
                        modem.CommControl.Output = SBuff
                    Next j
                Else
                    modem.CommControl.InBufferCount = 0
                    modem.CommControl.Output = VB6.CopyArray(mySout)
                End If

                DebugPrint("Send: " & DebugConvert(mySout, -1, -1, False))

                ' Resource string 328 labels SDI messages in the log, and 329 labels all others.
                If myMsg.MsgType = eMsgType.mtSDI Then
                    AddLogEntry(GetMultiString(328), mySout)
                Else
                    AddLogEntry(GetMultiString(329), mySout)
                End If

                ''Only wait for a response if the
                ''message has something to wait for (timeout > 0)
                If myMsg.TimeOut <> 0 And Not gCommControl.AbortPending Then

                    ' RBuff stays Nothing when the frame is incomplete, fails its start byte or
                    ' length check, or fails its checksum. On a protocol error it holds the frame,
                    ' because ReceiveResponse assigns Response before raising.
                    lRC = ReceiveResponse(RBuff)

                    If Not IsNothing(RBuff) Then
                        ' A byte 15 of 255 brings up the panel event form, unless FQueue is
                        ' absent, FQueue is ignoring new events, or this is the goodbye message.
                        If RBuff(15) = 255 Then
                            If FQueue IsNot Nothing Then
                                If FQueue.IgnoreNewEvents = False And Not myMsg.Name = "Panel Goodbye" Then
                                    DisplayPanelEventForm()
                                End If
                            End If
                        End If
                        ' The reply is copied into a fresh Byte array and stored as msg.Data. This
                        ' happens even when the reply carries an error status.
                        ReDim mySin(UBound(RBuff))
                        For j = 0 To UBound(RBuff)
                            mySin(j) = RBuff(j)
                        Next j

                        msg.Data = VB6.CopyArray(mySin)

                        DebugPrint("Receive: " & DebugConvert(mySin, -1, -1, False))
                        AddLogEntry(GetMultiString(330), mySin)
                    End If

                    ''If we resend this then there is an error in the status code
                    If lRC = eModemErrors.emeProtocolError Then
                        iRetryCount += 1S
                        myMsg.RetryCount = myMsg.RetryCount + 1S

                        ' RBuff is set here, because a protocol error is raised only after
                        ' ReceiveResponse fills Response. Status 47 ends retrying at once.
                        If RBuff(16) = 47S Then 'DEVICE PASSCODE ERROR
                            ''Stop now
                            Err.Raise(eModemErrors.emeDevicePasscodeError)
                        End If


                        ' Both counters must stay within RetryMax. For example, with RetryMax 3
                        ' and both counters starting at 0, the third protocol error still allows a
                        ' fourth send. The fourth error exits with RetryCount 4, so the status
                        ' byte is raised after the loop.
                        If myMsg.RetryCount <= myMsg.RetryMax And iRetryCount <= myMsg.RetryMax Then

                            If Not gCommControl.AbortPending Then
                                DebugPrint("Retry " & CStr(myMsg.RetryCount))
                                ' Waits iMsgTimeOut seconds, then reloads OutputData from
                                ' OutputBuffer so the resend uses the stored copy.
                                System.Threading.Thread.Sleep(iMsgTimeOut * 1000)
                                myMsg.OutputData = myMsg.OutputBuffer
                                mySout = myMsg.OutputData
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If

                        ''Timeout error
                    ElseIf lRC = eModemErrors.emeMsgTimeout Then
                        ' A timeout resends at once without sleeping, and only myMsg.RetryCount
                        ' counts it.
                        myMsg.RetryCount = myMsg.RetryCount + 1S

                        If myMsg.RetryCount <= myMsg.RetryMax Then
                            DebugPrint("Retry " & CStr(myMsg.RetryCount))

                            myMsg.OutputData = myMsg.OutputBuffer
                            mySout = myMsg.OutputData

                        Else
                            Exit Do
                        End If

                        ''No error
                    ElseIf lRC = 0 Then
                        Exit Do

                        ''Any other error
                    Else

                        myMsg.RetryCount += 1S
                        ' A device malfunction, meaning a bad frame length, ends retrying at once.
                        ' The log entry names the retry limit if it was exceeded, and the
                        ' malfunction otherwise.
                        If myMsg.RetryCount > myMsg.RetryMax Or lRC = eModemErrors.emeDeviceMalfunction Then

                            If myMsg.RetryCount > myMsg.RetryMax Then
                                sLogMsg = GetMultiString(331)
                                sLogMsg = ReplaceVariable(sLogMsg, "MAX", CStr(myMsg.RetryMax))
                                AddLogEntry(sLogMsg, Nothing)
                            ElseIf lRC = eModemErrors.emeDeviceMalfunction Then
                                sLogMsg = GetMultiString(332)
                                sLogMsg = ReplaceVariable(sLogMsg, "MAX", CStr(MAX_BUFFER_SIZE))
                                AddLogEntry(sLogMsg, Nothing)
                            End If

                            Exit Do
                        Else

                            ' Each further retry logs resource 333 with the current count, reloads
                            ' the output, and sleeps iMsgTimeOut seconds before resending.
                            If Not gCommControl.AbortPending Then
                                sLogMsg = GetMultiString(333)
                                sLogMsg = ReplaceVariable(sLogMsg, "COUNT", CStr(myMsg.RetryCount))
                                AddLogEntry(sLogMsg, Nothing)


                                DebugPrint("Retry " & CStr(myMsg.RetryCount))

                                myMsg.OutputData = myMsg.OutputBuffer
                                mySout = myMsg.OutputData

                                System.Threading.Thread.Sleep(iMsgTimeOut * 1000)
                            Else
                                Exit Do
                            End If
                        End If
                    End If

                Else
                    ' A message with TimeOut 0 expects no reply. It goes straight to ResponseDone
                    ' and skips the retry-limit check below.
                    GoTo ResponseDone
                End If
            Else
                'Exit immediately
                GoTo ResponseDone
            End If

        Loop

        ''check to see if the retry count was ever above the max
        If myMsg.RetryCount > myMsg.RetryMax Then

            ''Raise error
            If Not IsNothing(RBuff) Then

                ' Byte 16 of the last reply is the panel's status code. Values 32 through 47 each
                ' raise their own eModemErrors value, and anything else raises emeNegResponse.
                Select Case RBuff(16)

                    Case 32S
                        Err.Raise(eModemErrors.emeRainwaterRestricted)

                    Case 33S
                        Err.Raise(eModemErrors.emeInvalidOlsonTimeZone)

                    Case 34S
                        Err.Raise(eModemErrors.emeInvalidTimeZone)

                    Case 35S
                        Err.Raise(eModemErrors.emeTimeOutOfRange)

                    Case 36S
                        Err.Raise(eModemErrors.emeExtensionDisabled)

                    Case 37S
                        Err.Raise(eModemErrors.emeZoneActivated)

                    Case 38S
                        Err.Raise(eModemErrors.emeFileInfoSendFailed)

                    Case 39S
                        Err.Raise(eModemErrors.emeAccountIdSendFailed)

                    Case 40S
                        Err.Raise(eModemErrors.emeNoDevicesSendFailed)

                    Case 41S
                        Err.Raise(eModemErrors.emeInvalidDeviceName)

                    Case 42S
                        Err.Raise(eModemErrors.emeThresholdValueOutOfRange)

                    Case 43S
                        Err.Raise(eModemErrors.emeGroupNotFound)

                    Case 44S
                        Err.Raise(eModemErrors.emeLocationNotFound)

                    Case 45S
                        Err.Raise(eModemErrors.emeDeviceMsgSendFailed)

                    Case 46S
                        Err.Raise(eModemErrors.emeFragmntPatnAlgPsts)

                    Case 47S
                        Err.Raise(eModemErrors.emeDevicePasscodeError)

                    Case Else
                        Err.Raise(eModemErrors.emeNegResponse)

                End Select

            Else
                ' Reached when the last attempt produced no frame, such as after a timeout or a
                ' checksum failure.
                Err.Raise(eModemErrors.emeNegResponse)
            End If
        End If

ResponseDone:
        ' The owner is held in an Object, so ResponseReceived is bound at run time, which Option
        ' Strict Off permits.
        o = GetGUIDObject(msg.OwnerGUID)



        If o IsNot Nothing Then

            o.ResponseReceived(msg)

        End If

        If FQueue IsNot Nothing Then

            FQueue.ReceiveComplete()

        End If

        SendCmd = 0

CleanUp:
        On Error Resume Next

        modem = Nothing
        o = Nothing

        ' Only the error path sets bDataReady, so a disconnect follows only a failure. The link is
        ' marked connected first, then closed with code 49 when this call's protocol errors
        ' exceeded RetryMax, and with code 50 otherwise.
        If bDataReady = True Then

            gCommControl.Connected = True

            If iRetryCount > myMsg.RetryMax Then
                ' Disconnect received all nak response
                Disconnect(0, 49S, CHAR_TIMEOUT)

            Else
                Disconnect(0, 50S, CHAR_TIMEOUT)
            End If

        End If
        Resume

        myMsg = Nothing
        Exit Function

ErrorHandler:
        lErrNumber = Err.Number

        bDataReady = True
        ' The return value becomes the error number, which is either an eModemErrors value or a
        ' runtime error number.
        SendCmd = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SendCmd()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CleanUp
        Resume

    End Function

    ''' **************************************************************************************************************
    ''' *
    ''' *            ReceiveResponse
    ''' *
    ''' *              Description:   This routine is executed everytime a response from the Panel is expected.
    ''' *
    ''' **************************************************************************************************************
    Public Function ReceiveResponse(ByRef Response As Object) As Integer

        ' Reads one complete reply frame into Response. It returns 0 for a good frame, and also
        ' for an error status whose byte 16 equals resModForak. Otherwise it returns the number of
        ' the raised error.
        Dim byChar As Byte

        ' raBuff has four slots, but only the first three are read. The fourth stays 0 and is
        ' overwritten when byte 3 arrives.
        Dim raBuff(3) As Byte

        Dim btStart As Byte


        Dim lRC As Integer

        Dim iLength As Short

        Dim raInBuff() As Byte

        Dim raRBuff() As Byte

        Dim i As Integer

        Dim lChksm As Integer

        Dim modem As clsModem

        On Error GoTo ErrorHandler

        modem = gCommControl


        For i = 0 To 2
            ' Each byte waits up to iMsgTimeOut, and any nonzero result from GetCharacter is
            ' reported as a message timeout.
            lRC = modem.GetCharacter(byChar, iMsgTimeOut)
            If lRC Then Err.Raise(eModemErrors.emeMsgTimeout)
            raBuff(i) = byChar
        Next i

        '**************************************************************************
        ' Get start data from input buffer

        btStart = raBuff(0)

        ' Every frame must begin with byte 68, and nothing else is accepted as a start.
        If btStart <> 68 Then
            Err.Raise(eModemErrors.emeInvalidStartByte)
        End If

        '**************************************************************************
        ' Get the length of the received message

        iLength = CShort(MakeLong(raBuff(1), raBuff(2)))


        ' The length counts the whole frame, including the header and the two trailing checksum
        ' bytes. Below 17 the frame could not reach index 16, where the status is read. A length
        ' above 32767 fails in CShort and returns that runtime error instead.
        If iLength < 17 Or iLength > MAX_BUFFER_SIZE Then
            Err.Raise(eModemErrors.emeDeviceMalfunction)
        End If

        ' Example: length 20 gives raInBuff indexes 0 to 19 and raRBuff indexes 0 to 17. Bytes 3
        ' to 19 are read below, the CRC covers bytes 0 to 17, and bytes 18 and 19 hold the
        ' expected value.
        ReDim raInBuff(iLength - 1)
        ReDim raRBuff(iLength - 3)
        ''Set the first 3 bytes
        For i = LBound(raBuff) To UBound(raBuff)
            raInBuff(i) = raBuff(i)
        Next i

        For i = 3 To iLength - 1

            lRC = modem.GetCharacter(byChar, iMsgTimeOut)
            If lRC Then Err.Raise(eModemErrors.emeMsgTimeout)

            raInBuff(i) = byChar
        Next i

        For i = 0 To iLength - 3
            raRBuff(i) = raInBuff(i)
        Next i


        lChksm = Calc_crc16(raRBuff)

        ''Check the checksum
        If lChksm <> MakeLong(raInBuff(iLength - 2), raInBuff(iLength - 1)) Then
            Err.Raise(eModemErrors.emeChecksumError)
        End If

        ' Response is set before the status check, so SendCmd can still read the status bytes when
        ' a protocol error is returned.
        Response = VB6.CopyArray(raInBuff)


        ' Byte 14 equal to 78 marks an error status. When byte 16 is resModForak, the function
        ' leaves with its default return of 0, so SendCmd treats the reply as success.
        If raInBuff(14) = 78 And raInBuff(16) = resModForak Then
            Exit Function

        ElseIf raInBuff(14) = 78 Then
            Err.Raise(eModemErrors.emeProtocolError)
        End If

        ReceiveResponse = 0

CleanUp:
        On Error Resume Next

        modem = Nothing
        Exit Function

ErrorHandler:
        ' Callers compare this value with eModemErrors members to choose a retry path.
        ReceiveResponse = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReceiveResponse()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CleanUp
        Resume

    End Function
    ''*****************************************************************************************************
    ''*****************************************************************************************************
    ''*
    ''*              Name:               IsValidCommand
    ''*
    ''*              Description:        Determine if the byte Command Byte is valid or not.
    ''*
    ''*                                  Command 2  - Close File
    ''*                                  Command 3  - Open File
    ''*                                  Command 10 - Read Record
    ''
    ''*
    ''*******************************************************************************************************
    ''*******************************************************************************************************
    ''* Definitions
    ''*******************************************************************************************************
    ''*******************************************************************************************************
    Public Function IsValidCommand(ByRef baCommand As Byte) As Boolean

        On Error GoTo ErrorHandler

        ' Any other value gives False, and so does the error path.
        IsValidCommand = (baCommand = 2S) Or (baCommand = 3S) Or (baCommand = 10S)

CleanUp:
        On Error Resume Next
        Exit Function

ErrorHandler:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "IsValidCommand()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CleanUp
        Resume

    End Function
    ''/****************************************************************************************************
    ''
    ''  Function:       CalculateMsgChecksum
    ''
    ''  Description:    This routine performs the message block checksum.
    ''
    ''****************************************************************************************************/
    Public Function CalculateMsgChecksum(ByRef baRBuff As Object, ByRef lIndex As Integer, _
                                         ByRef cCalcCheckSum As Byte) As Integer

        ' Sums the elements of baRBuff from lIndex up to the one before the last, and returns a
        ' one-byte check value through cCalcCheckSum. ReceiveResponse does not use it and checks
        ' frames with Calc_crc16 instead. The function returns 0 or the error number.
        Dim i, iSum, iLength As Integer
        Dim lCheckSum As Integer
        Dim cOp1 As Integer

        On Error GoTo ErrorHandler

        ''Find the index of the last message element
        iLength = UBound(baRBuff)

        ' The last element is left out of the sum. If lIndex is past it, the sum is 0 and the
        ' result is 127.
        For i = lIndex To iLength - 1
            iSum = iSum + baRBuff(i)

        Next i

        cOp1 = iSum And 255
        lCheckSum = 127 - (cOp1 Mod 256)

        ' And 255 keeps the low byte, so a negative difference wraps around. A sum of 200 gives
        ' 127 - 200 = -73, which is stored as 183. A sum of 300 keeps 44, giving 83.
        cCalcCheckSum = lCheckSum And 255

        CalculateMsgChecksum = 0

CleanUp:
        On Error Resume Next
        Exit Function

ErrorHandler:
        CalculateMsgChecksum = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalculateMsgChecksum()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CleanUp
        Resume

    End Function
    ''*****************************************************************************************************
    ''*****************************************************************************************************
    ''*
    ''*  Name:               WaitForSync
    ''*
    ''*  Description:        This function will perform the WaitForSync function
    ''*
    ''*******************************************************************************************************
    ''*******************************************************************************************************
    ''* Definitions
    ''*******************************************************************************************************
    ''*******************************************************************************************************

    Public Function WaitForSync() As Integer

        ' Counts consecutive "w" characters. For example, the input w, w, x, w, w, w moves the
        ' count through 1, 2, 0, 1, 2, 3, and the wait then ends.
        Dim iSyncCount As Short

        Dim byChar As Byte

        On Error GoTo ErrorHandler

        Dim pif As NET_RpsTLB.IPifDef = gPIF

        Dim modem As clsModem

        Dim lRetVal As Integer

        ''**********************************
        ''The time to wait for a response
        pif.GetParam(55, 0, CHAR_TIMEOUT, iMsgTimeOut)

        modem = gCommControl

        Do

            lRetVal = modem.GetCharacter(byChar, iMsgTimeOut)
            ' Each character waits at most iMsgTimeOut. There is no overall limit, so a steady
            ' stream of other characters keeps the loop running.
            If lRetVal Then Err.Raise(eModemErrors.emeTimeOutWaitingForSync)

            If byChar = Asc("w") Then
                iSyncCount += 1S
            Else
                iSyncCount = 0S
            End If
        Loop Until iSyncCount = 3

        WaitForSync = eFuncErrors.PIF_OK

CleanUp:
        On Error Resume Next

        modem = Nothing
        Exit Function

ErrorHandler:
        WaitForSync = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "WaitForSync()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CleanUp
        Resume

    End Function
    ''*****************************************************************************************************
    ''*****************************************************************************************************
    ''*
    ''*  Name:               Sendsync
    ''*
    ''*  Description:        This function will perform the Sync function
    ''*
    ''*
    ''*******************************************************************************************************
    ''*******************************************************************************************************
    ''* Definitions
    ''*******************************************************************************************************
    ''*******************************************************************************************************

    Public Function Sendsync() As Integer

        On Error GoTo ErrorHandler

        Dim pif As NET_RpsTLB.IPifDef = gPIF

        Dim modem As clsModem

        Dim lRetVal As Integer

        ''**********************************
        ''The time to wait for a response
        pif.GetParam(55, 0, CHAR_TIMEOUT, iMsgTimeOut)
        ''**********************************


        modem = gCommControl

        ' SetCharacter gets the freshly read timeout, and any nonzero result is reported as
        ' emeTimeOutWaitingForSync.
        lRetVal = modem.SetCharacter(iMsgTimeOut)

        If lRetVal Then Err.Raise(eModemErrors.emeTimeOutWaitingForSync)

        Sendsync = eFuncErrors.PIF_OK

CleanUp:
        On Error Resume Next
        Exit Function

ErrorHandler:
        Sendsync = Err.Number

        With gErrObj
            ' Failures here are logged under the routine name GetCharacter(), not Sendsync.
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetCharacter()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume CleanUp
        Resume

    End Function

End Module
