' Wraps each panel command in a function that fills a one-based byte parameter array, copies it
' into a new clsPanelMsg along with a name, description, priority and parent, and hands it to
' SendCmd with a command code from modFunctions.ECommands. Most builders leave bytes 1 to 7 as
' zeros and put any payload at byte 8 and up. SMEndSession and GetEZWirelessData put their
' arguments in bytes 1 and 2 instead, and SMNullCommand sends the caller's bytes as they are. When
' no runtime error occurs and SendCmd returns 0, each function returns 0. A nonzero SendCmd result
' becomes ERR_CONNECTION_TERMINATED, and that error, like any other runtime error, is recorded
' through the shared gErrObj, shown, logged and returned as the function's value. The message
' object is released through the CleanUp label on both paths.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' The module keeps no data of its own apart from the name constant; the only shared state it
''' touches is the globals gErrObj, gWarningLevel and gHeartBeatInterval.
''' </summary>
Module modExecFunctions
    ''' <summary>
    ''' Passed to gErrObj.Add in every error handler so that logged entries name this module.
    ''' </summary>
    Const mcMODULE_NAME As String = "modExecFunctions"


    ''' <summary>
    ''' The date and time go in bytes 8 to 14 in this order: month, day, two year bytes, hour,
    ''' minute, second. The ByRef arguments are only read.
    ''' </summary>
    Public Function SMChangeDateTime(ByRef pnlMonth As Byte, ByRef pnlDay As Byte, ByRef pnlYear As Integer, ByRef pnlHour As Byte, ByRef pnlMinute As Byte, ByRef pnlSec As Byte, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        ' Param(14) declares indices 0 to 14. Index 0 is never assigned and stays 0, so the copied
        ' block is 15 bytes long and the payload ends at index 14.
        Dim Param(14) As Byte
        Dim ndx As Short
        Dim rv As Integer

        ' The handler is armed before anything that can fail. Errors from creating the message,
        ' from SendCmd, or from the Err.Raise below therefore reach ErrorRtn and are not passed to
        ' the caller.
        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg

        ' A new Byte array already holds zeros, so this loop only makes the zeroed header bytes 1
        ' to 7 explicit.
        For ndx = 1 To 7
            Param(ndx) = 0
        Next
        Param(8) = pnlMonth
        Param(9) = pnlDay
        ' The Integer year is split into two bytes: HiByte's result goes to byte 10 and LoByte's
        ' result goes to byte 11.
        Param(10) = HiByte(pnlYear)
        Param(11) = LoByte(pnlYear)
        Param(12) = pnlHour
        Param(13) = pnlMinute
        Param(14) = pnlSec

        With pmsg
            ' VB6.CopyArray gives the message its own copy of Param, so changes to the local array
            ' after this line do not affect what is sent.
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Change Panel Date"
            ' Numbers are joined without padding and the seconds are left out. For example, 3, 7,
            ' 2024, 14, 5 produces "…to 3/7/2024 14:5".
            .Description = "EXEC - Change Panel Date and Time to " & pnlMonth & "/" & pnlDay & "/" & pnlYear & " " & pnlHour & ":" & pnlMinute
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With

        rv = pmsg.SendCmd(modFunctions.ECommands.cmdPutDateTime, 40)

        ' Only a zero return counts as success; the value of a nonzero return is not kept.
        If rv <> 0 Then
            ' The handler is active, so raising here jumps to ErrorRtn. The caller then receives
            ' the number of ERR_CONNECTION_TERMINATED, not SendCmd's own return value.
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        ' This is the success result; execution falls straight into CleanUp.
        SMChangeDateTime = 0

CleanUp:
        ' Errors during cleanup are ignored so that releasing the message cannot jump back into
        ' ErrorRtn.
        On Error Resume Next

        ' Reached both by falling through on success and through Resume CleanUp after an error, so
        ' the reference is always released.
        pmsg = Nothing

        ' Stops execution before it runs into the handler code below.
        Exit Function
ErrorRtn:
        ' The function result becomes the error number, so callers can treat any nonzero result as
        ' failure.
        SMChangeDateTime = Err.Number

        With gErrObj
            ' Records the error number with today's date, the time of day, the module name, the
            ' routine name and gWarningLevel. The remaining arguments are empty strings or zeros.
            ' The error is then displayed and logged.
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMChangeDateTime()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        ' Resume clears the pending error and continues at CleanUp, so the message is released and
        ' the error number set above is returned.
        Resume CleanUp

    End Function

    ''' <summary>
    ''' Reads sCode as pairs of hexadecimal digits and writes one byte per pair, starting at byte 8.
    ''' </summary>
    Public Function SMPasscode(ByRef sCode As String, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        ' Upper bound 10 leaves room for bytes 8, 9 and 10 only. A code of up to six hex digits
        ' fits. A seventh digit moves pos to 11, the assignment raises an index error, and
        ' ErrorRtn reports it.
        Dim Param(10) As Byte
        Dim ndx As Short
        Dim pos As Short
        Dim sExtract As String
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg

        For ndx = 1 To 7
            Param(ndx) = 0
        Next

        ' pos counts output bytes separately, because ndx steps through the string two characters
        ' at a time.
        pos = 8
        For ndx = 1 To Len(sCode) Step 2
            ' For "1A2B3C", ndx takes 1, 3 and 5 and extracts "1A", "2B" and "3C", giving bytes
            ' 8=26, 9=43 and 10=60. With an odd length the last piece is one digit, so "ABC" gives
            ' 171 and then 12. An empty code skips the loop, leaving every byte zero.
            sExtract = Mid(sCode, ndx, 2)
            ' Two hex digits are at most FF, which is 255, so every value parsed here fits in a
            ' Byte.
            Param(pos) = Val("&H" & sExtract)
            pos = pos + 1
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Passcode Verification"
            .Description = "EXEC - Verifying Passcode"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdSendPasscode, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMPasscode = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMPasscode = Err.Number

        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMPasscode()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function


    ''' <summary>
    ''' Sends an all-zero request for the panel's date and time. The function reports only whether
    ''' sending raised an error, not the panel's reply.
    ''' </summary>
    Public Function SMReqPanelDateTime(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg

        ' The zeroed range runs to byte 8 because no payload follows the header.
        For ndx = 1 To 8
            Param(ndx) = 0
        Next
        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Request Panel Date"
            .Description = "EXEC - Request Panel Date and Time"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdGETPANEL_DATETIME, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMReqPanelDateTime = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMReqPanelDateTime = Err.Number

        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMReqPanelDateTime()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function


    ''' <summary>
    ''' Sends the same all-zero parameter block as the other plain requests, under cmdGetVerInfo.
    ''' </summary>
    Public Function SMGetVerInfo(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Get Version Information"
            .Description = "Panel Firmware Information"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdGetVerInfo, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMGetVerInfo = 0
CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMGetVerInfo = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMGetVerInfo()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Sends an all-zero parameter block under cmdDSTStatus and returns only the send status.
    ''' </summary>
    Public Function GetDSTStatus(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "DST Status"
            .Description = "Get daylightsavings status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdDSTStatus, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        GetDSTStatus = 0
CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        GetDSTStatus = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetDSTStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Sends an all-zero parameter block under cmdAuth.
    ''' </summary>
    Public Function SMAuthenticated(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "RPS Authenticated"
            .Description = "RPS Authenticated"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdAuth, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMAuthenticated = 0
CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMAuthenticated = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMAuthenticated()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Sends an all-zero parameter block under the generic cmdEXECUTE code with 40 as the second
    ''' argument. GetDSTStatus uses cmdDSTStatus instead.
    ''' </summary>
    Public Function SMGetDSTstat(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Daylight Savings Time"
            .Description = "Get Daylight Savings Time"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdEXECUTE, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMGetDSTstat = 0
CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMGetDSTstat = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMAuthenticated()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Priority defaults to 10 here, above the usual 5. The message's Auto_Renamed is set to True
    ''' whatever value the caller passes.
    ''' </summary>
    Public Function SMReqPanelStatus(ByRef ParentObj As Object, Optional ByRef Priority As Short = 10, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next
        With pmsg
            ' Uses the same name and command code as SMHeartBeat, so both messages appear as "Keep
            ' Alive" with cmdREQ_PANELSTAT.
            .Name = "Keep Alive"
            .MsgParams = VB6.CopyArray(Param)
            .Description = "Request Panel Status"
            .Priority = Priority
            .Auto_Renamed = True
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdREQ_PANELSTAT, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMReqPanelStatus = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMReqPanelStatus = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMReqPanelStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function

    ''' <summary>
    ''' Sends cmdREQ_PANELSTAT named "Keep Alive". Priority defaults to 10 and Auto_Renamed defaults
    ''' to True, and both are passed on unchanged.
    ''' </summary>
    Public Function SMHeartBeat(ByRef ParentObj As Object, Optional ByRef Priority As Short = 10, Optional ByRef Auto_Renamed As Boolean = True) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next
        With pmsg
            .Name = "Keep Alive"
            ' Dividing gHeartBeatInterval by 1000 gives the figure shown in seconds. For example,
            ' 15000 gives "every 15 seconds", and 2500 shows as a fractional 2.5.
            .Description = "EXEC - Heartbeat sent every " & gHeartBeatInterval / 1000 & " seconds"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdREQ_PANELSTAT, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMHeartBeat = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMHeartBeat = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMHeartBeat()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Sends an all-zero parameter block under cmdPMFU.
    ''' </summary>
    Public Function SMGetPanelMinUTC(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "GetPanelMinUTC"
            .Description = "Get Panel Minutes from UTC"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdPMFU, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMGetPanelMinUTC = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMGetPanelMinUTC = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMGetPanelMinUTC()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Sends an all-zero parameter block under cmdCRC.
    ''' </summary>
    Public Function SMGetChksmsTmp(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "GetChecksumsTimeStamps"
            .Description = "Get Checksums and Timestamps"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdCRC, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMGetChksmsTmp = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMGetChksmsTmp = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMGetChksmsTmp()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' pMFU is an Object converted with CInt. A non-numeric or out-of-range value raises an error
    ''' that ErrorRtn reports before anything is sent. Fractions round to the nearest even number,
    ''' so 90.5 becomes 90.
    ''' </summary>
    Public Function SMPutPanelMinUTC(ByRef pMFU As Object, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        ' The block is the header, bytes 1 to 7, plus two payload bytes, 8 and 9.
        Dim Param(9) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 7
            Param(ndx) = 0
        Next
        ' As with the year in SMChangeDateTime, HiByte's result goes first, in byte 8, and
        ' LoByte's result goes in byte 9.
        Param(8) = HiByte(CInt(pMFU))
        Param(9) = LoByte(CInt(pMFU))

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "PutPanelMinUTC"
            .Description = "Put Panel Minutes from UTC"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdPutPanelMinUTC, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMPutPanelMinUTC = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMPutPanelMinUTC = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMPutPanelMinUTC()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function

    ''' <summary>
    ''' Sends an all-zero parameter block under cmdFactorydefault as soon as it is called; this
    ''' function has no confirmation step.
    ''' </summary>
    Public Function SMFactorydefault(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Set Factory default"
            .Description = "Set Factory default"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdFactorydefault, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMFactorydefault = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMFactorydefault = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMFactorydefault()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function

    ''' <summary>
    ''' Sends an all-zero parameter block under cmdGetInternalDiagnostics.
    ''' </summary>
    Public Function SMGetInternalDiagnostics(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Get Internal Diagnostics"
            .Description = "Get Internal Diagnostics"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdGetInternalDiagnostics, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMGetInternalDiagnostics = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMGetInternalDiagnostics = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMGetInternalDiagnostics()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Reads Timestamp as eight hexadecimal digits and writes four bytes, 8 to 11.
    ''' </summary>
    Public Function SMGetEventlog(ByRef Timestamp As Object, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(11) As Byte
        ' ndx is an Object, so the loops and the array indexing are late-bound under Option Strict
        ' Off; the values still run 1 to 7 and then 8 to 11.
        Dim ndx As Object
        Dim pst As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 7
            Param(ndx) = 0
        Next
        ' pst marks where the next two characters start in Timestamp: 1, 3, 5 and then 7.
        pst = 1
        For ndx = 8 To 11
            ' The string "&h" plus two digits is converted to a Byte implicitly. For example,
            ' "0A1B2C3D" gives 10, 27, 44 and 61 in bytes 8 to 11. A pair that is not valid hex
            ' fails the conversion and ends in ErrorRtn.
            Param(ndx) = "&h" & Mid(Timestamp, pst, 2)
            pst = pst + 2
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Get Eventlog"
            .Description = "Get Event log"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdGetEventlog, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMGetEventlog = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMGetEventlog = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMGetEventlog()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Sends an all-zero parameter block under cmdTestReport.
    ''' </summary>
    Public Function SMTestreport(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Send Test Report"
            .Description = "Send Test Report"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdTestReport, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMTestreport = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMTestreport = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMTestreport()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Force goes in byte 1 and Reason in byte 2, and bytes 3 to 8 are zero. Unlike the other
    ''' builders, this layout has no zeroed header gap before the arguments.
    ''' </summary>
    Public Function SMEndSession(ByRef Force As Short, ByRef Reason As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg

        ' Short to Byte conversion is overflow-checked, so a Force or Reason outside 0 to 255
        ' raises an error that ErrorRtn reports before any message is sent.
        Param(1) = Force
        Param(2) = Reason
        For ndx = 3 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Panel Goodbye"
            .Description = "EXEC - Disconnect from the Panel"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdEndSession, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMEndSession = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMEndSession = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMEndSession()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function

    ''' <summary>
    ''' Fills bytes 8 to 221 with an ascending counting pattern and sends it under
    ''' cmdTestCommPathIntegrity.
    ''' </summary>
    Public Function SMTestComm(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        ' Upper bound 221 gives 214 payload bytes, indices 8 to 221, after the zeroed header.
        Dim Param(221) As Byte
        Dim ndx As Object
        Dim ByteValue As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 7
            Param(ndx) = 0
        Next

        ' ByteValue counts from 0 and ends at 214 after the loop, so it never leaves Short range.
        ByteValue = 0
        For ndx = 8 To 221
            ' Hex followed by Val("&H…") returns the original number, so byte ndx gets ndx minus
            ' 8. Byte 8 gets 0, byte 20 gets 12 through "C", and byte 221 gets 213, which fits a
            ' Byte.
            Param(ndx) = Val("&H" & Hex(ByteValue))
            ByteValue = ByteValue + 1
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Test Comm Path Integrity"
            .Description = "Test Comm Path Integrity"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdTestCommPathIntegrity, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMTestComm = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMTestComm = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMTestComm()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Puts the block number in byte 1 and sends under cmdRIB with priority fixed at 5.
    ''' Auto_Renamed is not assigned, so the message keeps the value clsPanelMsg starts with.
    ''' </summary>
    Public Function GetEZWirelessData(ByRef cBlock As Short, ByRef ParentObj As Object) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg

        ' cBlock is converted from Short to Byte with an overflow check, so a block number outside
        ' 0 to 255 ends in ErrorRtn.
        Param(1) = cBlock
        For ndx = 2 To 8
            Param(ndx) = 0
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Get Wireless Data"
            ' The block number is appended with no space, so block 3 gives "Wireless Data3".
            .Description = "Wireless Data" & CStr(cBlock)
            .Priority = 5
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdRIB, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        GetEZWirelessData = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        GetEZWirelessData = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetConfigurationData()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function

    ''' <summary>
    ''' Sends the caller's bytes unchanged as the whole parameter block, with no zeroed header. It
    ''' uses cmdEXECUTE and passes efNULL where the other builders pass 40.
    ''' </summary>
    Public Function SMNullCommand(ByRef vData As Object, ByRef ParentObj As Object, Optional ByRef Priority As Short = 10, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Data() As Byte
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        ' vData must hold a Byte array. Any other content fails this conversion and is reported by
        ' ErrorRtn before a message is sent.
        Data = vData


        With pmsg
            .MsgParams = VB6.CopyArray(Data)
            .Name = "Null Command"
            ' The description includes a text form of vData produced by DebugConvert.
            .Description = "EXEC - Null Command: Send " & DebugConvert(vData, -1, -1, False)
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With

        rv = pmsg.SendCmd(modFunctions.ECommands.cmdEXECUTE, modFunctions.EExecFunct.efNULL)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMNullCommand = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMNullCommand = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMNullCommand()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function


    ''' <summary>
    ''' Uses the same command pair as SMNullCommand but assigns no MsgParams, so the message carries
    ''' whatever parameter block clsPanelMsg starts with.
    ''' </summary>
    Public Function SMWaitCommand(ByRef ParentObj As Object, Optional ByRef Priority As Short = 10, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg

        With pmsg
            .Name = "Wait Command"
            .Description = "EXEC - Wait Command"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdEXECUTE, modFunctions.EExecFunct.efNULL)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMWaitCommand = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMWaitCommand = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMWaitCommand()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function
    ''' <summary>
    ''' Sends an all-zero parameter block under cmdGetChallenge with a default priority of 10.
    ''' </summary>
    Public Function SMGetChallenge(ByRef ParentObj As Object, Optional ByRef Priority As Short = 10, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(8) As Byte
        Dim ndx As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 8
            Param(ndx) = 0
        Next
        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Get Challenge"
            .Description = "Get Challenge (Network Session Specific)"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdGetChallenge, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMGetChallenge = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMGetChallenge = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMGetChallenge()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function

    ''' <summary>
    ''' Reads ChallengeResponse as eight hexadecimal digits into bytes 8 to 11, the same way
    ''' SMGetEventlog reads its timestamp. Priority defaults to 9.
    ''' </summary>
    Public Function SMEstablishConnection(ByRef ChallengeResponse As Object, ByRef ParentObj As Object, Optional ByRef Priority As Short = 9, Optional ByRef Auto_Renamed As Boolean = False) As Integer

        Dim pmsg As clsPanelMsg
        Dim Param(11) As Byte
        Dim ndx As Object
        Dim pst As Short
        Dim rv As Integer

        On Error GoTo ErrorRtn

        pmsg = New clsPanelMsg
        For ndx = 1 To 7
            Param(ndx) = 0
        Next
        pst = 1
        For ndx = 8 To 11
            ' Each pass converts "&h" plus two characters, starting at pst, to a Byte. For
            ' example, "01020A0B" gives 1, 2, 10 and 11. A pair that is not valid hex ends in
            ' ErrorRtn.
            Param(ndx) = "&h" & Mid(ChallengeResponse, pst, 2)
            pst = pst + 2
        Next

        With pmsg
            .MsgParams = VB6.CopyArray(Param)
            .Name = "Establish Connection"
            .Description = "Establish Network Connection"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = False
            .parent = ParentObj
        End With
        rv = pmsg.SendCmd(modFunctions.ECommands.cmdEstablishConnection, 40)

        If rv <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        SMEstablishConnection = 0

CleanUp:
        On Error Resume Next

        pmsg = Nothing

        Exit Function
ErrorRtn:
        SMEstablishConnection = Err.Number
        With gErrObj
            .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMEstablishConnection()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume CleanUp

    End Function

End Module
