' Fills diagnostic grids from the pages held in DPages, and sends pending user changes on those
' pages out through the EZ command functions. The Display functions walk each page's cells, set
' the grid's current Row and Col to the target cell, and call AdjustColor with the page, a
' parameter key and the cell index. The Send functions walk a page's parameters and act only on
' dirty parameters and dirty cells, sending one command per cell and then marking that cell clean
' and blank. Every function holds -1 until it finishes, returns 0 on success, or returns the
' raised error number after logging it through gErrObj.
Partial Friend Class frmDiag
    Inherits Form

    ''' <summary>
    ''' In the Outputs grid each cell is a row, so cell index n is Row n. Each parameter key has a
    ''' fixed column, from Description in column 1 to LowSignal in column 6.
    ''' </summary>
    Private Function DisplayOutputsStatus() As Integer

        Const cFunctionName As String = "DisplayOutputsStatus()"
        Dim OPage As clsDiagPage

        On Error GoTo PROC_ERR

        ' -1 is the result when DPages is Nothing, because that path jumps straight to PROC_EXIT:
        ' nothing is logged, and the caller sees -1 rather than an error number.
        DisplayOutputsStatus = -1

        If DPages Is Nothing Then GoTo PROC_EXIT

        OPage = DPages.Item("Outputs")

        Dim oCount As Short
        ' When NofCells is 0 the loop does not run and the function still returns 0. Example:
        ' NofCells 3 visits grid rows 1, 2 and 3.
        For oCount = 1 To OPage.NofCells
            vsOutputsStat.Row = oCount

            ' Each AdjustColor call runs at the Row and Col assigned just before it, so every Col
            ' line must stay paired with its key.
            vsOutputsStat.Col = 1
            AdjustColor(OPage, "Description", oCount, vsOutputsStat)

            vsOutputsStat.Col = 2
            AdjustColor(OPage, "Status", oCount, vsOutputsStat)

            vsOutputsStat.Col = 3
            AdjustColor(OPage, "State", oCount, vsOutputsStat)

            vsOutputsStat.Col = 4
            AdjustColor(OPage, "Battery", oCount, vsOutputsStat)

            vsOutputsStat.Col = 5
            AdjustColor(OPage, "ExtPwr", oCount, vsOutputsStat)

            vsOutputsStat.Col = 6
            AdjustColor(OPage, "LowSignal", oCount, vsOutputsStat)
        Next

        DisplayOutputsStatus = 0

PROC_EXIT:

        ' Cleanup runs under Resume Next so that releasing the page cannot send control back into
        ' PROC_ERR.
        On Error Resume Next

        OPage = Nothing

        Exit Function

PROC_ERR:

        ' The error number goes back to the caller and is recorded with this module name, this
        ' function name and the current warning level. Control then leaves through PROC_EXIT,
        ' which clears the error state.
        DisplayOutputsStatus = Err.Number
        With gErrObj
            .Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, cFunctionName, "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume

    End Function

    ''' <summary>
    ''' Fills three grids in turn. Controlcentre uses rows for cells and columns 1 to 3 for keys.
    ''' The Wired point and Wirlesshub grids are laid out the other way: cell index n picks column
    ''' n, and each key has a fixed row.
    ''' </summary>
    Private Function DisplaySDIStatus() As Integer

        Const cFunctionName As String = "DisplaySDIStatus"
        Dim DPage As clsDiagPage
        Dim oCount As Short, cCount As Short

        On Error GoTo PROC_ERR

        DisplaySDIStatus = -1

        If DPages Is Nothing Then GoTo PROC_EXIT

        DPage = DPages.Item("Controlcentre")

        For oCount = 1 To DPage.NofCells
            vsControlcentre.Row = oCount

            vsControlcentre.Col = 1
            AdjustColor(DPage, "Cocentre", oCount, vsControlcentre)

            vsControlcentre.Col = 2
            AdjustColor(DPage, "CocentresuStatus", oCount, vsControlcentre)

            vsControlcentre.Col = 3
            AdjustColor(DPage, "Cocentrerevno", oCount, vsControlcentre)

        Next

        ' DPage is reused for each page. An error on any page, such as a missing key in DPages,
        ' stops the remaining grids from being filled and returns the error number.
        DPage = DPages.Item("Wired point")

        For cCount = 1 To DPage.NofCells

            ' Example: cell 2 of the Wired point page fills column 2, rows 1 to 4, from normalw
            ' through moduletam.
            vsWpe.Col = cCount

            vsWpe.Row = 1
            AdjustColor(DPage, "normalw", cCount, vsWpe)

            vsWpe.Row = 2
            AdjustColor(DPage, "missingw", cCount, vsWpe)

            vsWpe.Row = 3
            AdjustColor(DPage, "overcurrentw", cCount, vsWpe)

            vsWpe.Row = 4
            AdjustColor(DPage, "moduletam", cCount, vsWpe)

        Next

        DPage = DPages.Item("Wirlesshub")

        ' For each cell column, seven keys map to rows 1 to 7, from Hubenabled down to networkm.
        For cCount = 1 To DPage.NofCells
            vsWireless.Col = cCount
            vsWireless.Row = 1
            AdjustColor(DPage, "Hubenabled", cCount, vsWireless)

            vsWireless.Row = 2
            AdjustColor(DPage, "OK", cCount, vsWireless)

            vsWireless.Row = 3
            AdjustColor(DPage, "Missing", cCount, vsWireless)

            vsWireless.Row = 4
            AdjustColor(DPage, "Jamdetected", cCount, vsWireless)

            vsWireless.Row = 5
            AdjustColor(DPage, "device", cCount, vsWireless)

            vsWireless.Row = 6
            AdjustColor(DPage, "base", cCount, vsWireless)

            vsWireless.Row = 7
            AdjustColor(DPage, "networkm", cCount, vsWireless)
        Next

        DisplaySDIStatus = 0

PROC_EXIT:

        On Error Resume Next

        DPage = Nothing

        Exit Function

PROC_ERR:

        DisplaySDIStatus = Err.Number
        With gErrObj
            .Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, cFunctionName, "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume


    End Function

    ''' <summary>
    ''' Fills two flag grids, each with cells across the columns and 19 flag keys down the rows.
    ''' Internalflags1 goes to vsFlagstat1 and Internalflags2 goes to vsFlagstat2.
    ''' </summary>
    Private Function DisplayFlagStatus() As Integer

        Const cFunctionName As String = "DisplayFlagStatus()"
        Dim FPage As clsDiagPage
        Dim PCount As Short

        On Error GoTo PROC_ERR

        DisplayFlagStatus = -1

        If DPages Is Nothing Then GoTo PROC_EXIT

        FPage = DPages.Item("Internalflags1")

        ' Example: NofCells 2 sets column 1 and then column 2, each time touching rows 1 to 19 in
        ' key order.
        For PCount = 1 To FPage.NofCells

            vsFlagstat1.Col = PCount

            vsFlagstat1.Row = 1
            AdjustColor(FPage, "obdebugmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 2
            AdjustColor(FPage, "rpsdebugmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 3
            AdjustColor(FPage, "kprcfgmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 4
            AdjustColor(FPage, "hublogerror", PCount, vsFlagstat1)

            vsFlagstat1.Row = 5
            AdjustColor(FPage, "dtmfmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 6
            AdjustColor(FPage, "eeprom", PCount, vsFlagstat1)

            vsFlagstat1.Row = 7
            AdjustColor(FPage, "qcancelmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 8
            AdjustColor(FPage, "hubmissmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 9
            AdjustColor(FPage, "obsessreqmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 10
            AdjustColor(FPage, "wsnpollmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 11
            AdjustColor(FPage, "ptexpmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 12
            AdjustColor(FPage, "rstcnfgmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 13
            AdjustColor(FPage, "respdrvrmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 14
            AdjustColor(FPage, "hubtrblmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 15
            AdjustColor(FPage, "ptmngrmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 16
            AdjustColor(FPage, "armtaskmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 17
            AdjustColor(FPage, "tstbtnmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 18
            AdjustColor(FPage, "ffmsgs", PCount, vsFlagstat1)

            vsFlagstat1.Row = 19
            AdjustColor(FPage, "kfaddmsgs", PCount, vsFlagstat1)

        Next

        ' The second page reuses FPage and PCount, and its row order starts again at 1 with
        ' pttstdmsgs.
        FPage = DPages.Item("Internalflags2")

        For PCount = 1 To FPage.NofCells

            vsFlagstat2.Col = PCount

            vsFlagstat2.Row = 1
            AdjustColor(FPage, "pttstdmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 2
            AdjustColor(FPage, "initmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 3
            AdjustColor(FPage, "hubreplmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 4
            AdjustColor(FPage, "pifchngmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 5
            AdjustColor(FPage, "statemngrmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 6
            AdjustColor(FPage, "opledmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 7
            AdjustColor(FPage, "redgrnledmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 8
            AdjustColor(FPage, "timemsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 9
            AdjustColor(FPage, "eventmsgs", PCount, vsFlagstat2)

            vsFlagstat2.Row = 10
            AdjustColor(FPage, "debugstatus", PCount, vsFlagstat2)

            vsFlagstat2.Row = 11
            AdjustColor(FPage, "shwhbtrbls", PCount, vsFlagstat2)

            vsFlagstat2.Row = 12
            AdjustColor(FPage, "strdtmfdgt", PCount, vsFlagstat2)

            vsFlagstat2.Row = 13
            AdjustColor(FPage, "alwyson", PCount, vsFlagstat2)

            vsFlagstat2.Row = 14
            AdjustColor(FPage, "assrttxt", PCount, vsFlagstat2)

            vsFlagstat2.Row = 15
            AdjustColor(FPage, "phnrps", PCount, vsFlagstat2)

            vsFlagstat2.Row = 16
            AdjustColor(FPage, "netcom", PCount, vsFlagstat2)

            vsFlagstat2.Row = 17
            AdjustColor(FPage, "future8", PCount, vsFlagstat2)

            vsFlagstat2.Row = 18
            AdjustColor(FPage, "future9", PCount, vsFlagstat2)

            vsFlagstat2.Row = 19
            AdjustColor(FPage, "future10", PCount, vsFlagstat2)

        Next

        DisplayFlagStatus = 0

PROC_EXIT:

        On Error Resume Next

        FPage = Nothing

        Exit Function

PROC_ERR:

        DisplayFlagStatus = Err.Number
        With gErrObj
            .Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, cFunctionName, "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume


    End Function

    ''' <summary>
    ''' Sends pending Area changes. Only parameters flagged Dirty are examined, and within them only
    ''' dirty cells trigger a command. Keys other than the four handled here are passed over
    ''' unchanged.
    ''' </summary>
    Private Function SendAreaStatus() As Integer

        Const cFunctionName As String = "SendAreaStatus"

        Dim APage As New clsDiagPage, APar As New clsDiagParam, ACell As clsDiagCell
        Dim aCount As Short, lRetVal As Integer, lParamIndex As Integer

        Dim args(3) As Object

        On Error GoTo PROC_ERR

        SendAreaStatus = -1

        ' DPages is read here without a Nothing check. If it or the Area page is missing, PROC_ERR
        ' catches the failure and its number is returned.
        APage = DPages.Item("Area")

        For lParamIndex = 1 To APage.DiagParams.Count
            APar = APage.DiagParams.Item(lParamIndex)
            ' The parameter's own Dirty flag is only read here and never reset, so it stays set
            ' after its cells are sent.
            If APar.Dirty = False Then Continue For

            Select Case APar.Key

                Case "ArmedState"

                    For aCount = 1 To APar.DiagCells.Count
                        ACell = APar.DiagCells.Item(aCount)
                        With ACell
                            If .Dirty = True Then
                                ' The cell's Value is passed as the requested arming state. The 5
                                ' and False arguments are passed unchanged to every EZ call in
                                ' this file.
                                lRetVal = SetEZArmingState(.Value, Me, 5, False)
                                ' A nonzero return stops the whole send. This cell stays dirty and
                                ' keeps its value, and later cells and parameters are not sent.
                                If lRetVal <> 0 Then Err.Raise(ERR_SENDARMSTATE)
                                ' Clearing the cell after a successful send stops it from being
                                ' sent again on the next call, and "---" becomes what the cell
                                ' displays.
                                .Dirty = False
                                .Value = ""
                                .DisplayValue = "---"
                            End If
                        End With
                        ACell = Nothing
                    Next

                Case "ChimeMode"

                    For aCount = 1 To APar.DiagCells.Count
                        ACell = APar.DiagCells.Item(aCount)
                        With ACell
                            If .Dirty = True Then
                                lRetVal = SetEZChimeMode(.Value, Me, 5, False)
                                If lRetVal <> 0 Then Err.Raise(ERR_SENDWATCHMODEON)
                                .Dirty = False
                                .Value = ""
                                .DisplayValue = "---"
                            End If
                        End With
                        ACell = Nothing
                    Next

                Case "SilenceAlarms"

                    For aCount = 1 To APar.DiagCells.Count
                        ACell = APar.DiagCells.Item(aCount)
                        With ACell
                            If .Dirty = True Then
                                ' Silence and reset commands take no cell value. A dirty cell
                                ' alone triggers one call, so each dirty cell causes one command.
                                lRetVal = EZSilenceAlarms(Me, 5, False)
                                If lRetVal <> 0 Then Err.Raise(ERR_SENDSILENCEBELL)
                                .Dirty = False
                                .Value = ""
                                .DisplayValue = "---"
                            End If
                        End With
                        ACell = Nothing
                    Next

                Case "ResetSensors"

                    For aCount = 1 To APar.DiagCells.Count
                        ACell = APar.DiagCells.Item(aCount)
                        With ACell
                            If .Dirty = True Then
                                lRetVal = EZResetSensor(Me, 5, False)
                                If lRetVal <> 0 Then Err.Raise(ERR_SENDRESETSENSOR)
                                .Dirty = False
                                .Value = ""
                                .DisplayValue = "---"
                            End If
                        End With
                        ACell = Nothing
                    Next


            End Select

        Next lParamIndex

        SendAreaStatus = 0

PROC_EXIT:

        On Error Resume Next

        ACell = Nothing
        APar = Nothing
        APage = Nothing

        Exit Function

PROC_ERR:

        SendAreaStatus = Err.Number
        With gErrObj
            .Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, cFunctionName, "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume

    End Function

    ''' <summary>
    ''' Sends pending Outputs Status changes with one SetEZOutput call per dirty cell. The cell's
    ''' position in DiagCells is used as the output number. Example: a dirty third cell sends its
    ''' Value for output 3.
    ''' </summary>
    Private Function SendOutputsStatus() As Integer

        Const cFunctionName As String = "SendOutputsStatus"

        Dim OPage As New clsDiagPage, OPar As New clsDiagParam
        Dim OCell As clsDiagCell
        Dim oCount As Short, lRetVal As Integer, lParamIndex As Integer

        On Error GoTo PROC_ERR

        SendOutputsStatus = -1

        OPage = DPages.Item("Outputs")

        For lParamIndex = 1 To OPage.DiagParams.Count
            OPar = OPage.DiagParams.Item(lParamIndex)
            If OPar.Dirty = False Then Continue For

            Select Case OPar.Key

                Case "Status"

                    For oCount = 1 To OPar.DiagCells.Count
                        OCell = OPar.DiagCells.Item(oCount)
                        With OCell
                            If .Dirty = True Then
                                lRetVal = SetEZOutput(.Value, oCount, Me, 5, False)
                                ' On failure, cells already sent stay cleared, while this cell and
                                ' later cells keep their dirty values for a later attempt.
                                If lRetVal <> 0 Then Err.Raise(ERR_SENDCHANGEOUTPUT)
                                .Dirty = False
                                .Value = ""
                                .DisplayValue = "---"
                            End If
                        End With
                        OCell = Nothing
                    Next

            End Select

        Next lParamIndex

        SendOutputsStatus = 0

PROC_EXIT:

        On Error Resume Next

        OCell = Nothing
        OPar = Nothing
        OPage = Nothing

        Exit Function

PROC_ERR:

        SendOutputsStatus = Err.Number
        With gErrObj
            .Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, cFunctionName, "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume

    End Function

    ''' <summary>
    ''' Sends bypass changes for the Points page. Each cell maps to a point number, counting up from
    ''' the header text in row 0, column 1 of vsPointsStat.
    ''' </summary>
    Private Function SendPointStatus() As Integer

        Const cFunctionName As String = "SendPointStatus"

        Dim PPage As New clsDiagPage, PPar As New clsDiagParam
        Dim PCell As clsDiagCell
        Dim pCount As Short, piCount As Short, lRetVal As Integer, lParamIndex As Integer

        On Error GoTo PROC_ERR

        SendPointStatus = -1

        PPage = DPages.Item("Points")

        For lParamIndex = 1 To PPage.DiagParams.Count
            PPar = PPage.DiagParams.Item(lParamIndex)
            If PPar.Dirty = False Then Continue For

            Select Case PPar.Key

                Case "Bypassed"

                    ' Val reads the leading number of the header text, and text that does not
                    ' start with a number gives 0. Example: header "17" maps cell 1 to point 17
                    ' and cell 3 to point 19.
                    pCount = Val(CStr(vsPointsStat.TextMatrix(0, 1)))

                    For piCount = 1 To PPar.DiagCells.Count
                        PCell = PPar.DiagCells.Item(piCount)
                        With PCell
                            If .Dirty = True Then
                                ' Value 0 sends an unbypass and 1 sends a bypass. Any other value
                                ' sends nothing, yet the cell is still cleared below.
                                Select Case .Value
                                    Case 0
                                        lRetVal = EZUnBypassPoint(pCount, Me, 5, False)
                                        If lRetVal <> 0 Then Err.Raise(ERR_SENDBYPASSPTS)
                                    Case 1
                                        lRetVal = EZBypassPoint(pCount, Me, 5, False)
                                        If lRetVal <> 0 Then Err.Raise(ERR_SENDUNBYPASSPTS)
                                End Select
                                .Dirty = False
                                .Value = ""
                                .DisplayValue = "---"
                            End If
                        End With
                        PCell = Nothing
                        ' The point number advances for every cell, dirty or not, so cell position
                        ' and point number stay in step.
                        pCount = pCount + 1
                    Next

            End Select

        Next lParamIndex

        SendPointStatus = 0

PROC_EXIT:

        On Error Resume Next

        PCell = Nothing
        PPar = Nothing
        PPage = Nothing

        Exit Function

PROC_ERR:

        SendPointStatus = Err.Number
        With gErrObj
            .Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, cFunctionName, "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With
        Resume PROC_EXIT
        Resume

    End Function

End Class
