' Builds one diagnostic command message per call and hands it to clsPanelMsg.SendCmd, with the
' command code chosen from ECommands and a fixed second argument of 40. Every function follows the
' same steps. It creates a clsPanelMsg and fills a nine-slot byte array, where slots 1 and 2 may
' carry caller values and the rest stay zero. It then sets the label, priority, auto flag, Abort =
' True and the caller's parent object, and sends. Any non-zero SendCmd result is turned into a
' raised ERR_CONNECTION_TERMINATED, so that failure and every runtime error share the PROC_ERR
' path. That path returns Err.Number and reports through the global gErrObj at gWarningLevel.
' Calls share no state apart from those globals, and they need no particular order.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module modEZDiagFunctions
    '
    '=========================================================================
    '   Module Name:    modEZDiagFunctions
    '   Module Descr:   Miscellaneous support routines
    '
    '   Created:        05/09/2012
    '=========================================================================
    Const mcMODULE_NAME As String = "modEZDiagFunctions"

    ' Send a ResetSensors command
    Function EZResetSensor(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        ' Receives SendCmd's status code, where any non-zero value counts as a failed send; on
        ' success the function's own return value, not this variable, is what reaches the caller.
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        ' MsgParams(8) declares indices 0 through 8, which is nine bytes. The loop below writes
        ' only 1 through 8, so slot 0 keeps its default of zero in every function of this module.
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        ' The handler is armed before anything else runs, so a failure in object creation, a
        ' property setter or SendCmd becomes this function's return value instead of an exception
        ' in the caller.
        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        ' A new .NET byte array already holds zeros, so this loop leaves the values unchanged; it
        ' states plainly that parameter bytes 1 to 8 carry nothing for this command.
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            ' VB6.CopyArray hands the message its own array instead of the local MsgParams, so the
            ' message's parameters do not depend on this local array afterwards.
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Panel Reset"
            .Description = "Reset Sensors"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            ' Abort is set to True in every function of the module; what it controls is decided
            ' inside clsPanelMsg.
            .Abort = True
            ' The caller's object is attached as the message's parent, and ParentObj is passed
            ' ByRef but never reassigned here.
            .parent = ParentObj
        End With

        ' The ECommands member is the only thing, besides the labels and parameter bytes, that
        ' tells one function's message from another's. The 40 is the same in every call in this
        ' module.
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagResetSensors, 40)
        ' With Option Strict Off the Integer status is tested as a Boolean, so 1, -1 or any other
        ' non-zero value takes this branch; only 0 counts as success.
        If iRetVal Then
            ' Raising here, instead of returning iRetVal directly, routes a send failure through
            ' the same reporting path as an unexpected exception. The caller then gets
            ' ERR_CONNECTION_TERMINATED rather than SendCmd's own code.
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        ' Success returns 0, and execution then falls straight into PROC_EXIT, so the cleanup
        ' below runs on both paths.
        EZResetSensor = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        ' Clears the local reference on both the success and the error path; it is the last step
        ' before the function returns.
        MsgObj = Nothing

        ' Without this Exit, the success path would run on into PROC_ERR and report a phantom
        ' error.
        Exit Function

PROC_ERR:
        ' Err.Number is stored as the result before the reporting calls, so the caller gets the
        ' number that triggered the handler even if reporting fails quietly under the Resume Next
        ' at PROC_EXIT. For example, a send failure returns ERR_CONNECTION_TERMINATED.
        EZResetSensor = Err.Number

        With gErrObj
            ' The record carries the error number as text, the current date and time, the module
            ' constant and a literal procedure name. That literal is not derived from the
            ' function, so it must be edited by hand if the function is renamed.
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "EZResetSensor()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            ' The error is first presented through the global error object and then written to its
            ' log, in that order, before control leaves the handler.
            .MsgBox_Renamed()
            .LogError()
        End With

        ' Resume clears the active error and continues at PROC_EXIT, so MsgObj is still released
        ' and the function returns the stored error number without rethrowing.
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Sends cmdEZDiagSilenceAlarms with all parameter bytes zero, labelled "Silence Alarms". It
    ''' returns 0 on success or an error number, by the same steps as EZResetSensor.
    ''' </summary>
    Function EZSilenceAlarms(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Silence Alarms"
            .Description = "Silence Alarms"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' Priority and Auto_Renamed come from the caller, defaulting to 5 and False when omitted,
        ' and are only copied onto the message before this send.
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagSilenceAlarms, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        EZSilenceAlarms = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        ' Any failure, including the raised connection error, lands here; the caller can tell
        ' success from failure only by testing for a non-zero return.
        EZSilenceAlarms = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "EZSilenceAlarms()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Sends cmdGetWSNHubStatus with no parameter values, labelled as a WSN hub status request. The
    ''' function returns only whether the send succeeded, not the hub's status.
    ''' </summary>
    Function SMWSNHub(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get WSN Hub Status"
            .Description = "Get WSN Hub Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' Success here means only that SendCmd returned 0; this function reads no reply and
        ' returns no hub data.
        iRetVal = MsgObj.SendCmd(ECommands.cmdGetWSNHubStatus, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        SMWSNHub = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        SMWSNHub = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMWSNHub()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function

    ' Send a SMReqPanelStatus command
    Function SMReqPanelStatusdiag(ByRef ParentObj As Object, Optional ByRef Priority As Short = 10, Optional ByRef Auto_Renamed As Boolean = True) As Integer
        ' Unlike most functions here, this one defaults to Priority 10 and Auto_Renamed True when
        ' the caller omits them, so a bare call differs from the other requests in these two
        ' fields.
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Request panel status"
            .Description = "Request panel status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' Sends cmdREQ_PANELSTAT, with parameter bytes 1 to 8 all zero.
        iRetVal = MsgObj.SendCmd(ECommands.cmdREQ_PANELSTAT, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) 'failed add to queue
        End If

        SMReqPanelStatusdiag = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        SMReqPanelStatusdiag = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMReqPanelStatusdiag()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function

    ' Send a SMControlCentre command
    Function SMControlCentre(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        ' Sends cmdControlCentre with no parameter values, under the speaker-supervision label set
        ' below.
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Control Center Speaker Supervision Status"
            .Description = "Get Control Center Speaker Supervision Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' The label text describes speaker supervision, while GetEZCtrlCenterStat further down
        ' sends the separate cmdEZDiagCtrlCenterStat code; the two functions send different
        ' commands.
        iRetVal = MsgObj.SendCmd(ECommands.cmdControlCentre, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        SMControlCentre = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        ' On failure the caller receives the error number and the error has already been shown and
        ' logged, so callers need not report it again.
        SMControlCentre = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SMControlCentre()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Sends cmdEZDiagFireAndBurgState with all parameter bytes zero. The result is 0 once SendCmd
    ''' accepts the message, or an error number after the shared reporting steps.
    ''' </summary>
    Function GetEZFireAndBurgBellStates(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Fire And Burg Bell States"
            .Description = "Get Fire And Burg Bell States"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagFireAndBurgState, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZFireAndBurgBellStates = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        ' The return value is set before gErrObj is touched, so the stored number is the one that
        ' triggered the handler.
        GetEZFireAndBurgBellStates = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZFireAndBurgBellStates()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Sends cmdEZDiagUnAckPts with zeroed parameters. Its labels and defaults are the only other
    ''' details that differ from its neighbours.
    ''' </summary>
    Function GetEZUnAckPointAlarms(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get UnAck Point Alarms"
            .Description = "Get UnAck Point Alarms"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagUnAckPts, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZUnAckPointAlarms = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZUnAckPointAlarms = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZUnAckPointAlarms()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Sends cmdEZDiagPtTrbls with zeroed parameters. No point number is passed, so the request
    ''' carries no point selection in its bytes.
    ''' </summary>
    Function GetEZPointTroubles(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Point Troubles"
            .Description = "Get Point Troubles"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagPtTrbls, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZPointTroubles = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZPointTroubles = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZPointTroubles()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Sends cmdEZDiagPtBypassed with zeroed parameters, under the label "Get Point Bypassed"; it
    ''' requests without changing anything, unlike EZBypassPoint further down.
    ''' </summary>
    Function GetEZPointBypassed(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Point Bypassed"
            .Description = "Get Point Bypassed"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagPtBypassed, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZPointBypassed = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZPointBypassed = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZPointBypassed()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagPtTampered with zeroed parameters and the default priority 5.
    ''' </summary>
    Function GetEZPointTampered(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Point Tampered"
            .Description = "Get Point Tampered"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagPtTampered, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZPointTampered = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZPointTampered = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZPointTampered()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagWSNPtLowBatt with zeroed parameters; per-point battery detail is requested
    ''' separately by GetEZWSNPointBattStatus, which carries a point number.
    ''' </summary>
    Function GetEZWSNPointsLowBatt(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get WSN Points Low battery"
            .Description = "Get WSN Points Low battery"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagWSNPtLowBatt, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZWSNPointsLowBatt = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing

        Exit Function
PROC_ERR:
        GetEZWSNPointsLowBatt = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZWSNPointsLowBatt()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagChimeModeStat with zeroed parameters. It only reads, while SetEZChimeMode
    ''' sends a separate command to change the mode.
    ''' </summary>
    Function GetEZChimeModeStatus(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Chime Mode Status"
            .Description = "Get Chime Mode Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagChimeModeStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZChimeModeStatus = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZChimeModeStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZChimeModeStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagPtElecStat for one point, whose number travels in parameter byte 1 while
    ''' bytes 2 to 8 stay zero.
    ''' </summary>
    Function GetEZPointElectricalStatus(ByRef PointNum As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        ' PointNum is a Short stored into a Byte, which Option Strict Off converts implicitly. A
        ' value from 0 to 255 fits, but 300 or -1 raises an overflow that goes to PROC_ERR, so
        ' nothing is sent and the error number is returned.
        MsgParams(1) = PointNum
        ' The loop starts at 2 so that the point number just placed in byte 1 is not overwritten.
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Point Electrical Status"
            ' The point number is appended to the description, so PointNum 12 gives "Point
            ' Electrical Status # 12".
            .Description = "Point Electrical Status # " & PointNum
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagPtElecStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZPointElectricalStatus = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZPointElectricalStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZPointElectricalStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagWSNPtBattStat for the point given in PointNum, placed in parameter byte 1,
    ''' with the same 0 to 255 limit from the Byte conversion.
    ''' </summary>
    Function GetEZWSNPointBattStatus(ByRef PointNum As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        MsgParams(1) = PointNum
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get WSN Point Battery Status"
            ' With PointNum 7 the description becomes "WSN Point Battery Status # 7".
            .Description = "WSN Point Battery Status # " & PointNum
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagWSNPtBattStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZWSNPointBattStatus = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing

        Exit Function
PROC_ERR:
        GetEZWSNPointBattStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZWSNPointBattStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagWSNPtTrblStat for one point, carried in parameter byte 1. A point number
    ''' above 255 fails in the conversion before any message is sent.
    ''' </summary>
    Function GetEZWSNPointTrblStatus(ByRef PointNum As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        MsgParams(1) = PointNum
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get WSN Point Trouble Status"
            .Description = "WSN Point Trouble Status # " & PointNum
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagWSNPtTrblStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZWSNPointTrblStatus = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZWSNPointTrblStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZWSNPointTrblStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagReadMicroprocessorIDCode with zeroed parameters; its default Priority is 6
    ''' instead of the 5 most functions here use.
    ''' </summary>
    Function ReadMicroprocessorIDCode(ByRef ParentObj As Object, Optional ByRef Priority As Short = 6, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Read Microprocessor ID Code"
            .Description = "Read Microprocessor ID Code"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagReadMicroprocessorIDCode, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        ReadMicroprocessorIDCode = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        ReadMicroprocessorIDCode = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadMicroprocessorIDCode()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagWSNPtExtPowStat for the point in PointNum, which goes in parameter byte 1
    ''' with the rest zero.
    ''' </summary>
    Function GetEZWSNPointExtPowStatus(ByRef PointNum As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        MsgParams(1) = PointNum
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get WSN Point Ext Power Status"
            ' The description gets the point number appended after "# ", so point 3 reads "Get WSN
            ' Point Ext Power Status # 3".
            .Description = "Get WSN Point Ext Power Status # " & PointNum
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagWSNPtExtPowStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZWSNPointExtPowStatus = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZWSNPointExtPowStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZWSNPointExtPowStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagEZBypassPoint for the point in byte 1. This call asks for a change rather
    ''' than a status, and the function still reports only whether the send succeeded.
    ''' </summary>
    Function EZBypassPoint(ByRef PointNum As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        ' As in the other per-point functions, a PointNum outside 0 to 255 fails here, before the
        ' message is labelled or sent.
        MsgParams(1) = PointNum
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Bypass Point"
            .Description = "Bypass Point # " & PointNum
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagEZBypassPoint, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        EZBypassPoint = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        EZBypassPoint = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "EZBypassPoint()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagEZUnBypassPoint for the point in byte 1; it is built exactly like
    ''' EZBypassPoint apart from the command and labels.
    ''' </summary>
    Function EZUnBypassPoint(ByRef PointNum As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        MsgParams(1) = PointNum
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "UnBypass Point"
            .Description = "UnBypass Point # " & PointNum
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagEZUnBypassPoint, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        EZUnBypassPoint = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        EZUnBypassPoint = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "EZUnBypassPoint()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagOutputStatus with zeroed parameters and no output number, so it selects no
    ''' single output.
    ''' </summary>
    Function GetEZOutputStatus(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Output Status"
            .Description = "Get Output Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagOutputStatus, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZOutputStatus = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZOutputStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZOutputStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagOutputState with zeroed parameters; it is a separate command code from
    ''' cmdEZDiagOutputStatus above.
    ''' </summary>
    Function GetEZOutputState(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Output State"
            .Description = "Get Output State"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagOutputState, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZOutputState = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZOutputState = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZOutputState()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagOutputBattState with all parameter bytes zero and default priority 5.
    ''' </summary>
    Function GetEZOutputBattState(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Output Battery State"
            .Description = "Get Output Battery State"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagOutputBattState, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZOutputBattState = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZOutputBattState = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZOutputBattState()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagOutputExtPowStat with zeroed parameters, labelled as an external power
    ''' request.
    ''' </summary>
    Function GetEZOutputExtPwrStat(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Output Ext Pwr Status"
            .Description = "Get Output Ext Pwr Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagOutputExtPowStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZOutputExtPwrStat = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZOutputExtPwrStat = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZOutputExtPwrStat()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagCtrlCenterStat with zeroed parameters; this code differs from the
    ''' cmdControlCentre sent by SMControlCentre.
    ''' </summary>
    Function GetEZCtrlCenterStat(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Control Center status"
            .Description = "Get Control Center status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagCtrlCenterStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZCtrlCenterStat = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZCtrlCenterStat = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZCtrlCenterStat()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagWiredPtExpStat with zeroed parameters under the wired point expander label.
    ''' </summary>
    Function GetEZWiredPtExpStat(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Wired Point Exp Status"
            .Description = "Get Wired Point Exp Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagWiredPtExpStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZWiredPtExpStat = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZWiredPtExpStat = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZWiredPtExpStat()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZAreaStat with zeroed parameters; no area number is passed in the bytes.
    ''' </summary>
    Function GetEZAreaStat(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Area Status"
            .Description = "Get Area Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZAreaStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZAreaStat = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZAreaStat = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZAreaStat()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZPointStat with PointNum in parameter byte 1. Its description is fixed text and
    ''' does not include the point number, unlike the other per-point requests.
    ''' </summary>
    Function GetEZPointStat(ByRef PointNum As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        ' PointNum must fit in a Byte, and a larger or negative value takes the error path before
        ' anything is sent.
        MsgParams(1) = PointNum
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Point Status"
            .Description = "Get Point Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZPointStat, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetEZPointStat = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetEZPointStat = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZPointStat()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
    ' Send a SetEZDiagSetChimeMode command
    Function SetEZChimeMode(ByRef ChimeMode As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        ' Declared as Object, so the lookup further down is late-bound and its bounds are checked
        ' only at run time.
        Dim sMode_Renamed As Object
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        ' The description lookup maps 0 to an empty string, 1 to "On" and 2 to "Off". ChimeMode
        ' itself is not range-checked against these three entries.
        sMode_Renamed = New Object() {"", "On", "Off"}

        ' ChimeMode goes into parameter byte 1 after the implicit Short to Byte conversion, so a
        ' value above 255 or below 0 overflows here and nothing is sent.
        MsgParams(1) = ChimeMode
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Set Chime mode"
            ' Indexing by ChimeMode fails for any value other than 0, 1 or 2, and the function
            ' then returns an error without sending even though byte 1 was already set. ChimeMode
            ' 1 gives the description "Change Chime ModeOn", since no space is inserted.
            .Description = "Change Chime Mode" & sMode_Renamed(ChimeMode)
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' Sends cmdEZDiagSetChimeMode. The chime mode value travels only in byte 1, and the text
        ' above is for labelling.
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagSetChimeMode, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        SetEZChimeMode = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        SetEZChimeMode = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SetEZChimeMode()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function
    ' Send a SetEZDiagSetFlags(mode, flagNum) command
    Function SetEZInternalFlags(ByRef Flagmode As Short, ByRef Flag As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        ' Holds the two-entry label array used for the description, indexed directly by Flagmode.
        Dim sMode_Renamed As Object
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        ' The message is created before validation, so an early exit below still passes through
        ' PROC_EXIT, where the reference is cleared.
        MsgObj = New clsPanelMsg

        ' A Flag outside the modDiagFlags range from eAbsenceOfWSNHubTrouble to eFireAlarmSilence
        ' skips the send. The function then returns the default 0, reports no error and shows
        ' nothing.
        If Flag < modDiagFlags.eAbsenceOfWSNHubTrouble Or Flag > modDiagFlags.eFireAlarmSilence Then GoTo PROC_EXIT

        ' Only Flagmode 0 or 1 goes on, which also keeps the two-entry label lookup in bounds. Any
        ' other value returns 0 without sending, like a bad Flag.
        If Flagmode < 0 Or Flagmode > 1 Then GoTo PROC_EXIT

        sMode_Renamed = New Object() {"Off", "On"}

        ' Byte 1 carries the mode and byte 2 the flag number, with bytes 3 to 8 zeroed by the loop
        ' that starts at 3.
        MsgParams(1) = Flagmode
        MsgParams(2) = Flag
        For iPnt = 3 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Set Flag mode"
            ' Flagmode 0 indexes "Off" and 1 indexes "On", so a mode of 1 yields "Change Flag
            ' ModeOn".
            .Description = "Change Flag Mode" & sMode_Renamed(Flagmode)
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' The command code sent is ECommands.cmdAck, with the mode and flag in parameter bytes 1
        ' and 2; a non-zero result raises the same connection error as elsewhere.
        iRetVal = MsgObj.SendCmd(ECommands.cmdAck, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        ' This 0 is reached only after a send, but the early validation exits also return 0, so a
        ' zero result alone does not prove that a message went out.
        SetEZInternalFlags = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        SetEZInternalFlags = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SetEZInternalFlags()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function

    ' Send a GetEZFlagStat command
    Function GetEZFlagStat(ByRef ParentObj As Object, Optional ByRef Priority As Short = 7, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        ' Defaults to Priority 7 when the caller omits it, which differs from the 5 used by most
        ' functions here.
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Flag Status"
            .Description = "Get Flag Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' Sends cmdGetFlags with all parameter bytes zero, so no particular flag is named in the
        ' request.
        iRetVal = MsgObj.SendCmd(ECommands.cmdGetFlags, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        GetEZFlagStat = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        GetEZFlagStat = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetEZFlagStat()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function
    ' Send a SetArmingState(state) command
    Function SetEZArmingState(ByRef Armstate As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        ' Holds the five state names used only for the description text.
        Dim sState_Renamed As Object
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        ' Arming states outside the modDiagFlags range from eDisarm to eWalkTest return 0 without
        ' sending and without reporting.
        If Armstate < modDiagFlags.eDisarm Or Armstate > modDiagFlags.eWalkTest Then GoTo PROC_EXIT

        ' The five names are indexed directly by Armstate, so the description matches the state
        ' only when that range runs 0 to 4. Armstate 4 would read "walk test".
        sState_Renamed = New Object() {"disarm", "unoccupied protection", "occupied protection", "custom protection", "walk test"}

        ' The state goes in parameter byte 1, and bytes 2 to 8 are zero.
        MsgParams(1) = Armstate
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Set Arming State"
            ' The state name is appended with no separator, so Armstate 0 gives "Set Arming
            ' Statedisarm" as the description.
            .Description = "Set Arming State" & sState_Renamed(Armstate)
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' Sends cmdEZDiagArmingState. A failed send returns ERR_CONNECTION_TERMINATED after it has
        ' been shown and logged.
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagArmingState, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        SetEZArmingState = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        SetEZArmingState = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SetEZArmingState()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function

    ' Send a Reset Event Alert State command
    Function ResetEventAlert(ByRef bModifier As Byte, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        ' Sends cmdEZResetEventAlert with the caller's modifier byte in parameter byte 1.
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        MsgObj = New clsPanelMsg

        ' bModifier is already a Byte, so no conversion can overflow here and any value from 0 to
        ' 255 goes through unchecked.
        MsgParams(1) = bModifier
        For iPnt = 2 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Reset Event Alert"
            ' The description is fixed and does not include the modifier value.
            .Description = "Reset Event Alert"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        iRetVal = MsgObj.SendCmd(ECommands.cmdEZResetEventAlert, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        ResetEventAlert = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        ResetEventAlert = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResetEventAlert()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function

    ' Send a Set Output State command
    Function SetEZOutput(ByRef OuputState As Short, ByRef Ouput As Short, ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim sState_Renamed As Object
        Dim iRetVal As Integer

        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte

        Dim iPnt As Short

        On Error GoTo PROC_ERR

        ' Created before the range checks, so a rejected call still ends with the reference
        ' cleared at PROC_EXIT.
        MsgObj = New clsPanelMsg

        ' Outputs outside the modDiagFlags range from eOut_1 to eOut_8 return 0 without sending or
        ' reporting.
        If Ouput < modDiagFlags.eOut_1 Or Ouput > modDiagFlags.eOut_8 Then GoTo PROC_EXIT
        ' The state must lie between modState.eON and modState.eOFF, and anything else also
        ' returns 0 silently.
        If OuputState < modState.eON Or OuputState > modState.eOFF Then GoTo PROC_EXIT

        ' Index 0 is an empty label, 1 is "On" and 2 is "Off"; the lookup stays in bounds only if
        ' the accepted modState range falls within 0 to 2.
        sState_Renamed = New Object() {"", "On", "Off"}

        ' Byte 1 holds the requested state and byte 2 the output number, for example state 1 and
        ' output 3 give bytes 1 and 3; bytes 3 to 8 are zero.
        MsgParams(1) = OuputState
        MsgParams(2) = Ouput
        For iPnt = 3 To 8
            MsgParams(iPnt) = 0
        Next

        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Set Output"
            ' OuputState 2 produces "Set OutputOff", and the output number itself is not shown in
            ' the description.
            .Description = "Set Output" & sState_Renamed(OuputState)
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With

        ' Sends cmdEZSetOutput. Only the two parameter bytes set above tell the message which
        ' output to change and how.
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZSetOutput, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If

        SetEZOutput = 0

PROC_EXIT:
        On Error Resume Next ' existing is more important

        MsgObj = Nothing

        Exit Function

PROC_ERR:
        SetEZOutput = Err.Number

        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SetEZOutput()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With

        Resume PROC_EXIT
    End Function
    ''' <summary>
    ''' Sends cmdEZDiagOutputLowSignalStrengthStatus with zeroed parameters. It returns 0 after a
    ''' successful send, or the error number once the error has been shown and logged.
    ''' </summary>
    Function GetOutputLowSignalStrengthStatus(ByRef ParentObj As Object, Optional ByRef Priority As Short = 5, Optional ByRef Auto_Renamed As Boolean = False) As Integer
        Dim iRetVal As Integer
        Dim MsgObj As clsPanelMsg
        Dim MsgParams(8) As Byte
        Dim iPnt As Short
        On Error GoTo PROC_ERR
        MsgObj = New clsPanelMsg
        For iPnt = 1 To 8
            MsgParams(iPnt) = 0
        Next
        With MsgObj
            .MsgParams = VB6.CopyArray(MsgParams)
            .Name = "Get Output Low Signal Strength Status"
            .Description = "Get Output Low Signal Strength Status"
            .Priority = Priority
            .Auto_Renamed = Auto_Renamed
            .Abort = True
            .parent = ParentObj
        End With
        ' Like the rest of the module, this passes 40 as SendCmd's second argument and treats any
        ' non-zero result as a failed send.
        iRetVal = MsgObj.SendCmd(ECommands.cmdEZDiagOutputLowSignalStrengthStatus, 40)
        If iRetVal Then
            Err.Raise(ERR_CONNECTION_TERMINATED) ' failed add to queue
        End If
        GetOutputLowSignalStrengthStatus = 0
PROC_EXIT:
        On Error Resume Next ' existing is more important
        MsgObj = Nothing
        Exit Function
PROC_ERR:
        GetOutputLowSignalStrengthStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetOutputLowSignalStrengthStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .MsgBox_Renamed()
            .LogError()
        End With
        Resume PROC_EXIT
    End Function
End Module
