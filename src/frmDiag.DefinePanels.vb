' Builds the diagnostic pages for the panel, areas, points and outputs, one function per page, and
' returns 0 on success or the error number on failure. Each function registers a page through
' DPages.Add and then adds a fixed list of parameters to that page's DiagParams. Each parameter
' then gets one cell per count in the page's NofCells. All four functions share the same
' structure: an error trap, logging through gErrObj with mcMODULE_NAME, and a cleanup block that
' releases the local references.
Option Strict Off
Option Explicit On

Imports NET_RpsTLB

Partial Friend Class frmDiag
    Inherits System.Windows.Forms.Form

    '**********************************************************************************
    '                MODULE LEVEL CONSTANTS (private)
    '**********************************************************************************

    '**********************************************************************************
    '                MODULE LEVEL VARIABLES
    '**********************************************************************************

    Function DefinePanelPanel() As Integer
        ' Defines the "Panel" page with nine parameters. Any runtime error jumps to PROC_ERR,
        ' which logs it and returns Err.Number instead of raising it to the caller.
        On Error GoTo PROC_ERR

        ' These New instances are replaced by the objects that the Add calls return before they
        ' are used, so the variables only ever end up holding the last page, parameter and cell
        ' added.
        Dim PPage As New clsDiagPage
        Dim PParam As New clsDiagParam
        Dim PCell As New clsDiagCell

        ' Because i is a Short, a NofCells above 32767 would overflow the loop counter and send
        ' control to PROC_ERR.
        Dim i As Short

        ' Every cell loop below reads the returned page's NofCells, so the number of cells per
        ' parameter follows the page and is not hard-coded in the loops.
        PPage = DPages.Add("Panel", "Panel", 9, 1, False)

        With PPage.DiagParams
            'AC Power
            PParam = .Add("ACPower", "AC Power", "")
            ' Cell keys are the loop index as a string, so a NofCells of 3 gives keys "1", "2" and
            ' "3". If NofCells is 0 or less the loop body never runs, and the parameter is still
            ' added with no cells.
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Battery
            PParam = .Add("Battery", "Battery", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'CommStatus1
            PParam = .Add("CommStatus1", "Comm Status 1", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'CommStatus2
            PParam = .Add("CommStatus2", "Comm Status 2", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'PhoneLine
            PParam = .Add("PhoneLine", "Phone Line", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Bell Status
            PParam = .Add("BellStatus", "Bell Status", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Output 1
            PParam = .Add("OutputOneCurr", "Output 1 Current Status", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Outputs 2-4
            PParam = .Add("OutputOneTwoThreeCurr", "Output 234 Current Status", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Auxilliary Power
            PParam = .Add("AuxPowCurr", "AuxPowerCurrent", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
        End With

        ' Success is reported as 0, while the error path returns Err.Number, so callers can test
        ' the result against 0.
        DefinePanelPanel = 0
PROC_EXIT:
        ' Errors raised while releasing references are ignored, so the exit path cannot jump back
        ' into PROC_ERR.
        On Error Resume Next
        'clean up
        PPage = Nothing
        PParam = Nothing
        PCell = Nothing

        ' end cleanup
        Exit Function

PROC_ERR:
        ' Nothing added to DPages before the failure is removed here, so a partly built page may
        ' remain registered.
        DefinePanelPanel = Err.Number
        With gErrObj
            ' The log entry records the error number, today's date, the time of day, the module
            ' name and this function's name.
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, True, mcMODULE_NAME, "DefinePanelPanel()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        ' Resume PROC_EXIT clears the error state and runs the cleanup, so the function returns
        ' the error number normally.
        Resume PROC_EXIT
        Resume

    End Function

    ''' <summary>
    ''' Defines the "Area" page with eleven parameters, using the same cell loop and error handling
    ''' as DefinePanelPanel.
    ''' </summary>
    Function DefineAreaPanel() As Integer
        On Error GoTo PROC_ERR

        Dim PPage As New clsDiagPage
        Dim PParam As New clsDiagParam
        Dim PCell As New clsDiagCell
        Dim i As Short

        ' The Area page passes 11 and 1 to DPages.Add, and its cell count again comes from the
        ' returned page's NofCells.
        PPage = DPages.Add("Area", "Area", 11, 1, False)

        With PPage.DiagParams
            'Armed State
            PParam = .Add("ArmedState", "Armed State", "frmArmedStates")
            ' ArmedState passes "frmArmedStates" as its third argument, while most parameters on
            ' this page pass an empty string. SilenceAlarms, ChimeMode and ResetSensors also name
            ' a form there.
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Fire Bell
            PParam = .Add("FireBell", "Fire Bell", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Unacknowledged Alarm
            PParam = .Add("UnAckAlarm", "UnAcknowledged Alarm", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Burg Bell
            PParam = .Add("BurgBell", "Burg Bell", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Silence Alarms
            PParam = .Add("SilenceAlarms", GetMultiString(498), "frmYesNoStates")
            ' The parameter just above takes its caption from GetMultiString rather than a
            ' literal, as ChimeMode and ResetSensors do. The cell loop is unchanged.
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Trouble
            PParam = .Add("PointTrouble", "Point Trouble", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Bypassed
            PParam = .Add("PointBypassed", "Point Bypassed", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Tamper
            PParam = .Add("PointTamper", "Point Tamper", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Low Bat
            PParam = .Add("PointLowBattery", "Point Low Bat", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Chime Mode
            PParam = .Add("ChimeMode", GetMultiString(1056), "frmOnOffStates")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i

            'Reset Sensors
            PParam = .Add("ResetSensors", GetMultiString(508), "frmYesNoStates")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i

        End With

        ' Reached only if every parameter and cell was added without error.
        DefineAreaPanel = 0
PROC_EXIT:
        On Error Resume Next
        'clean up
        PPage = Nothing
        PParam = Nothing
        PCell = Nothing

        ' end cleanup
        Exit Function

PROC_ERR:
        ' Returns the error number; the logging that follows names this function.
        DefineAreaPanel = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, True, mcMODULE_NAME, "DefineAreaPanel()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume

    End Function


    ''' <summary>
    ''' Defines the "Points" page with twelve parameters, using the same cell loop and error
    ''' handling as the other page builders.
    ''' </summary>
    Function DefinePointsPanel() As Integer
        On Error GoTo PROC_ERR

        Dim PPage As New clsDiagPage
        Dim PParam As New clsDiagParam
        Dim PCell As New clsDiagCell

        Dim i As Short

        ' This page passes 12 and 8 to DPages.Add. Like the others, its cell loops depend on the
        ' NofCells value the returned page reports.
        PPage = DPages.Add("Points", "Points", 12, 8, False)

        With PPage.DiagParams
            'Point Text
            PParam = .Add("PtText", "Point Text", "")
            ' Each point parameter gets its own cells keyed "1" upward, so a given key appears
            ' once under every parameter of the page.
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Disabled
            PParam = .Add("Disabled", "Point Disabled", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Missing
            PParam = .Add("Missing", "Point Missing", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Tamper
            PParam = .Add("Tamper", "Point Tamper", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Trouble
            PParam = .Add("Trouble", "Point Trouble", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Alarm
            PParam = .Add("Alarm", "Point Alarm", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Point Normal
            PParam = .Add("Normal", "Point Normal", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Electrical State
            PParam = .Add("ElectricalState", "Electrical State", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Battery
            PParam = .Add("Battery", "Battery", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Extended Point Status
            PParam = .Add("WsnPointStat", "Extended Point Status", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'External Power
            PParam = .Add("ExtPwr", "External Power", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Low Signal
            PParam = .Add("LowSignal", "LowSignal", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
        End With

        ' Reached only after all twelve parameters have their cells.
        DefinePointsPanel = 0
PROC_EXIT:
        On Error Resume Next
        'clean up
        PPage = Nothing
        PParam = Nothing
        PCell = Nothing

        ' end cleanup
        Exit Function

PROC_ERR:
        DefinePointsPanel = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, True, mcMODULE_NAME, "DefinePointsPanel()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume

    End Function

    ''' <summary>
    ''' Defines the "Outputs" page with six parameters, using the same cell loop and error handling
    ''' as the other page builders.
    ''' </summary>
    Function DefineOutputsPanel() As Integer
        On Error GoTo PROC_ERR

        Dim PPage As New clsDiagPage
        Dim PParam As New clsDiagParam
        Dim PCell As New clsDiagCell

        Dim i As Short

        ' Only this page passes a runtime value, m_iNofOutputs, and True. The other three pages
        ' pass literal numbers and False. The loops below still read PPage.NofCells, not
        ' m_iNofOutputs directly.
        PPage = DPages.Add("Outputs", "Outputs", 6, m_iNofOutputs, True)

        With PPage.DiagParams
            'Description
            PParam = .Add("Description", "Description", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Status
            PParam = .Add("Status", "Status", "frmOutputStates")
            ' Status is the only parameter on this page that names a form, "frmOutputStates", as
            ' its third argument.
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i

            'State
            PParam = .Add("State", "State", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'Battery
            PParam = .Add("Battery", "Battery", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'ExtPwr
            PParam = .Add("ExtPwr", "ExtPwr", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
            'LowSignal
            PParam = .Add("LowSignal", "LowSignal", "")
            For i = 1 To PPage.NofCells
                PCell = PParam.DiagCells.Add(CStr(i))
            Next i
        End With

        ' Reached only when every output parameter and its cells were added without error.
        DefineOutputsPanel = 0
PROC_EXIT:
        On Error Resume Next
        'clean up
        PPage = Nothing
        PParam = Nothing
        PCell = Nothing

        ' end cleanup
        Exit Function

PROC_ERR:
        ' Returns the error number so the caller can tell this failure from success; the logging
        ' that follows names this function.
        DefineOutputsPanel = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, True, mcMODULE_NAME, "DefineOutputsPanel()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume

    End Function


End Class
