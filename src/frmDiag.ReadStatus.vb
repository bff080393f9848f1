' Reads status arrays filled from panel replies and writes each value into the cells of a named
' diagnostics page, then calls the matching Display routine. Every array is read from index 22
' onward with a fixed stride per cell: ten bytes per point in the main point status, five per
' wired SDI point, and one per cell in the other arrays. ReadPointsStatus picks its source array
' by the reply message text and shares the Elec flag between calls, so an electrical-status reply
' sets Elec for a later point-status reply to merge. Each function returns 0 on success, or the
' error number after logging it through gErrObj.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.ComponentModel
Imports NET_MsgQ

Partial Friend Class frmDiag
    Inherits System.Windows.Forms.Form

    '=========================================================================

    ''''Return value: integer: error Number

    Private Function ReadPointsStatus(ByVal StartPt As Short, ByVal Message As String) As Integer
        '=========================================================================

        'UPGRADE_NOTE: tPointsStatus was upgraded to tPointsStatus_Renamed.
        Dim tPointsStatus_Renamed As tPointsStatus
        Dim sPtText As String
        Dim vLstPtText As Object
        Dim iRetCode As Integer
        Dim oPage As clsDiagPage
        Dim iOffset As Short
        Dim iFirstPt As Short


        ' iOffset indexes the status arrays relative to index 22. iFirstPt keeps the caller's
        ' first point number because StartPt is advanced in the status loop and must be reset for
        ' the text pass below.
        iOffset = 0
        iFirstPt = StartPt

        ' Any runtime error jumps to PROC_ERR, which logs it and returns Err.Number. This includes
        ' a nonnumeric parameter given to CDbl and the Err.Raise after the display call.
        On Error GoTo PROC_ERR

        ' The page's NofCells sets how many cells every loop below fills. Cell numbers run from 1
        ' to NofCells, while StartPt carries the matching panel point number.
        oPage = DPages("Points")
        Dim PointsLoop As Short

        ' Only one message branch runs per call. An unrecognised message fills no status cells but
        ' still runs the text pass and the display below.
        If Message = "Get Point Status" Then
            '-   Get all enabled points status
            '-
            ' NOTE: ZAM for PointIndex 3 may do another Get Point Status with elec data merged. So need to handle both.
            For PointsLoop = 1 To oPage.NofCells
                ' Each point occupies ten bytes starting at index 22, so point k starts at 22 +
                ' 10*(k-1). For point 3, iOffset is 20, so Disabled is byte 42, Missing 43, Normal
                ' 48 and LowSignal 50.
                tPointsStatus_Renamed.Disabled = baPointStatus(22 + iOffset + 0)
                tPointsStatus_Renamed.Missing = baPointStatus(22 + iOffset + 1)
                tPointsStatus_Renamed.Tamper = baPointStatus(22 + iOffset + 2)
                tPointsStatus_Renamed.Bypassed = baPointStatus(22 + iOffset + 3)
                tPointsStatus_Renamed.Trouble = baPointStatus(22 + iOffset + 4)
                tPointsStatus_Renamed.Alarm = baPointStatus(22 + iOffset + 5)
                tPointsStatus_Renamed.Wireless = baPointStatus(22 + iOffset + 7)
                tPointsStatus_Renamed.LowSignal = baPointStatus(22 + iOffset + 8)

                If Elec = 1 Then ' point has elec values
                    ' Elec is left at 1 by an earlier "Get Point Electrical Status" call. The
                    ' electrical array holds one byte per point, so iOffset / 10 turns the
                    ' ten-byte stride into the point index: point 3 gives 20 / 10 = 2, which reads
                    ' baPointEStatus(24).
                    tPointsStatus_Renamed.ElectricalState = baPointEStatus(22 + iOffset / 10)
                    ' A missing point whose electrical state is 0 is forced to Normal = 0 whatever
                    ' byte 6 holds. Every other point takes byte 6 as is.
                    If tPointsStatus_Renamed.Missing = 1 And tPointsStatus_Renamed.ElectricalState = 0 Then
                        ' baPointStatus @6 set in ZAM: tPointsStatus.Normal = NotOk
                        tPointsStatus_Renamed.Normal = 0
                    Else
                        tPointsStatus_Renamed.Normal = baPointStatus(22 + iOffset + 6)
                    End If
                Else
                    tPointsStatus_Renamed.Normal = baPointStatus(22 + iOffset + 6)
                End If
                ' Advances to the next point's ten-byte block before the cell writes; the values
                ' already copied into the structure are unaffected.
                iOffset = iOffset + 10
                ' Each flag is written into its named column for this cell, with the two
                ' multilingual strings given as the labels for the flag value.
                Call AssignStatus(oPage, "Disabled", PointsLoop, tPointsStatus_Renamed.Disabled, GetMultiString(379), GetMultiString(380))
                Call AssignStatus(oPage, "Missing", PointsLoop, tPointsStatus_Renamed.Missing, GetMultiString(379), GetMultiString(380))
                Call AssignStatus(oPage, "Tamper", PointsLoop, tPointsStatus_Renamed.Tamper, GetMultiString(379), GetMultiString(380))
                Call AssignStatus(oPage, "Bypassed", PointsLoop, tPointsStatus_Renamed.Bypassed, GetMultiString(379), GetMultiString(380))
                Call AssignStatus(oPage, "Trouble", PointsLoop, tPointsStatus_Renamed.Trouble, GetMultiString(379), GetMultiString(380))
                Call AssignStatus(oPage, "Alarm", PointsLoop, tPointsStatus_Renamed.Alarm, GetMultiString(379), GetMultiString(380))
                Call AssignStatus(oPage, "Normal", PointsLoop, tPointsStatus_Renamed.Normal, GetMultiString(379), GetMultiString(380))

                ' Lowsignal value won't be fetched in case of disabled points or panel revisions less tha  ZV 1.2  , value is disabled rather than Yes/No because of corresponding cell types
                If CheckRevisionSupports(gPnlRevision) = 0 Then
                    ' LowSignal shows byte 8 only when the revision check returns 0, the point is
                    ' neither disabled nor wireless, and the parameter read below is nonzero.
                    ' Every other case writes value 0 with the '---' text.
                    If tPointsStatus_Renamed.Disabled = 1 Then
                        Call AssignStatus(oPage, "LowSignal", PointsLoop, 0, "---")
                    Else
                        If tPointsStatus_Renamed.Wireless = 1 Then
                            Call AssignStatus(oPage, "LowSignal", PointsLoop, 0, "---")
                        Else
                            ' Parameter 52 is read for panel point StartPt, passed zero-based.
                            ' vLstPtText is an Object, and CDbl raises an error, handled at
                            ' PROC_ERR, if its trimmed text is not numeric.
                            Call gPIF.GetParam(52, StartPt - 1, 1, vLstPtText)
                            If CDbl(Trim(vLstPtText)) <> 0 Then
                                Call AssignStatus(oPage, "LowSignal", PointsLoop, tPointsStatus_Renamed.LowSignal, GetMultiString(379), GetMultiString(380))
                            Else
                                Call AssignStatus(oPage, "LowSignal", PointsLoop, 0, "---")
                            End If
                        End If
                    End If
                Else
                    Call AssignStatus(oPage, "LowSignal", PointsLoop, 0, "---")
                End If

                ' StartPt steps in line with PointsLoop so the parameter read above matches the
                ' cell being filled.
                StartPt = StartPt + 1
            Next

        Else

            If Message = "Get Point Electrical Status" Then
                ' Setting Elec here is what lets a later "Get Point Status" call merge electrical
                ' state into Normal. These functions only ever set it to 1.
                Elec = 1
                iOffset = 0
                For PointsLoop = 1 To oPage.NofCells
                    ' This array holds one byte per point, so iOffset steps by 1 here. Multiplying
                    ' iOffset by 10 rescales it to the ten-byte point block, and the base 23
                    ' selects byte 1, Missing. For point 3, iOffset is 2: electrical byte 24 and
                    ' Missing byte 43, the same byte the point-status branch reads.
                    tPointsStatus_Renamed.ElectricalState = baPointEStatus(22 + iOffset)
                    tPointsStatus_Renamed.Missing = baPointStatus(23 + iOffset * 10)
                    If tPointsStatus_Renamed.Missing = 1 And tPointsStatus_Renamed.ElectricalState = 0 Then
                        tPointsStatus_Renamed.Normal = 0
                        ' Normal is written here only in the forced-zero case; other points keep
                        ' whatever Normal cell an earlier point-status pass left.
                        Call AssignStatus(oPage, "Normal", PointsLoop, tPointsStatus_Renamed.Normal, GetMultiString(379), GetMultiString(380))
                    End If
                    iOffset = iOffset + 1
                    Call AssignStatus(oPage, "ElectricalState", PointsLoop, tPointsStatus_Renamed.ElectricalState, GetMultiString(400), GetMultiString(392), GetMultiString(404), GetMultiString(403), GetMultiString(402), "---")
                Next PointsLoop
            Else
                If Message = "Get WSN Point Battery Status" Then
                    '-   Get wsn points Battery status
                    '-
                    iOffset = 0
                    For PointsLoop = 1 To oPage.NofCells

                        ' The battery, trouble and external-power replies each use a
                        ' one-byte-per-point array from index 22, so point k reads index 21 + k.
                        tPointsStatus_Renamed.Battery = baPointBStatus(22 + iOffset)
                        iOffset = iOffset + 1
                        Call AssignStatus(oPage, "Battery", PointsLoop, tPointsStatus_Renamed.Battery, GetMultiString(405), GetMultiString(392), "---")

                    Next PointsLoop
                Else
                    If Message = "Get WSN Point Trouble Status" Then
                        '-   Get wsn points Trouble status
                        '-
                        iOffset = 0
                        For PointsLoop = 1 To oPage.NofCells
                            tPointsStatus_Renamed.WsnPointStat = baPointTStatus(22 + iOffset)

                            iOffset = iOffset + 1

                            Call AssignStatus(oPage, "WsnPointStat", PointsLoop, tPointsStatus_Renamed.WsnPointStat, GetMultiString(1811), GetMultiString(1812), "---")

                        Next PointsLoop
                    Else
                        If Message = "Get WSN Point Ext Power Status" Then
                            '-   Get wsn points Ext Power status
                            '-
                            iOffset = 0
                            For PointsLoop = 1 To oPage.NofCells
                                tPointsStatus_Renamed.ExtPwr = baPointEPStatus(22 + iOffset)
                                iOffset = iOffset + 1
                                Call AssignStatus(oPage, "ExtPwr", PointsLoop, tPointsStatus_Renamed.ExtPwr, GetMultiString(1813), GetMultiString(1814), "---")
                            Next PointsLoop
                        End If
                    End If
                End If


            End If
        End If

        ' distribute
        StartPt = iFirstPt
        For PointsLoop = 1 To oPage.NofCells
            ' Parameter 40 gives each point's text, read with the zero-based point number. StartPt
            ' restarts from iFirstPt so the texts line up with the cells filled above.
            Call gPIF.GetParam(40, StartPt - 1, 1, sPtText)

            ' An empty text leaves PtText unchanged, so that cell repeats the previous point's
            ' text.
            If sPtText <> "" Then
                tPointsStatus_Renamed.PtText = sPtText
            End If


            Call AssignStatus(oPage, "PtText", PointsLoop, 0, Trim(tPointsStatus_Renamed.PtText))
            StartPt = StartPt + 1
        Next PointsLoop

        ' Display runs only after all cells are filled. A nonzero return is raised as
        ' ERR_DISPLAYZONESTATUS and logged through PROC_ERR, so the function returns that error
        ' number instead of 0.
        iRetCode = DisplayPointsStatus()

        If iRetCode Then
            Err.Raise(ERR_DISPLAYZONESTATUS, , , , )
        End If

        ReadPointsStatus = 0

PROC_EXIT:
        ' Errors during cleanup are ignored so the exit path cannot re-enter the handler.
        On Error Resume Next
        oPage = Nothing
        Exit Function

PROC_ERR:
        ' The error number becomes the return value. The error is logged with the module and
        ' function name at gWarningLevel before control resumes at PROC_EXIT.
        ReadPointsStatus = Err.Number
        Call gErrObj.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadPointsStatus()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        Resume PROC_EXIT
        Resume
    End Function

    '=========================================================================

    ''''Return value: integer: error Number

    Private Function ReadOutputsStatus() As Integer
        '=========================================================================

        'UPGRADE_NOTE: tOutputsStatus was upgraded to tOutputsStatus_Renamed.
        Dim tOutputsStatus_Renamed As tOutputsStatus
        Dim sOutDesc As String
        Dim oPage As clsDiagPage
        Dim iRetCode As Integer
        Dim iOffset As Short
        Dim OutLoop As Short

        On Error GoTo PROC_ERR
        ' Outputs use one byte per output in each array from index 22, so output k reads index 21
        ' + k in all five arrays.
        oPage = DPages("Outputs")
        iOffset = 0
        '-   Get all output devices status
        '-
        For OutLoop = 1 To oPage.NofCells
            ' distribute point's Text
            Call gPIF.GetParam(41, OutLoop - 1, 1, sOutDesc)

            ' Parameter 41 is read per output with a zero-based index. An empty result keeps the
            ' previous output's description in the structure.
            If sOutDesc <> "" Then
                tOutputsStatus_Renamed.Description = sOutDesc
            End If
            tOutputsStatus_Renamed.Battery = baOutputsBstate(22 + iOffset)
            tOutputsStatus_Renamed.ExtPwr = baOutputsEPstate(22 + iOffset)
            tOutputsStatus_Renamed.State = baOutputsstate(22 + iOffset)
            tOutputsStatus_Renamed.Status = baOutputsstatus(22 + iOffset)
            ' When the revision check is nonzero, LowSignal is fixed at 2 rather than read from
            ' the array.
            If CheckRevisionSupports(gPnlRevision) = 0 Then
                tOutputsStatus_Renamed.LowSignal = baOutputsLowSignalstatus(22 + iOffset)
            Else
                tOutputsStatus_Renamed.LowSignal = 2
            End If

            iOffset = iOffset + 1


            ' Outputs 1 to 4 always show '---' for all three external-power labels, whatever the
            ' array holds. From output 5 on, the two multilingual labels are used.
            If OutLoop > 4 Then
                Call AssignStatus(oPage, "ExtPwr", OutLoop, tOutputsStatus_Renamed.ExtPwr, GetMultiString(1813), GetMultiString(1814), "---")
            Else
                Call AssignStatus(oPage, "ExtPwr", OutLoop, tOutputsStatus_Renamed.ExtPwr, "---", "---", "---")
            End If

            Call AssignStatus(oPage, "Description", OutLoop, 0, Trim(tOutputsStatus_Renamed.Description))

            Call AssignStatus(oPage, "Status", OutLoop, tOutputsStatus_Renamed.Status, GetMultiString(401), GetMultiString(408), GetMultiString(407), "---")
            Call AssignStatus(oPage, "Battery", OutLoop, tOutputsStatus_Renamed.Battery, GetMultiString(392), GetMultiString(405), "---")
            Call AssignStatus(oPage, "State", OutLoop, tOutputsStatus_Renamed.State, GetMultiString(392), GetMultiString(399), GetMultiString(400), "---", GetMultiString(378))
            Call AssignStatus(oPage, "LowSignal", OutLoop, tOutputsStatus_Renamed.LowSignal, GetMultiString(379), GetMultiString(380), "---")
        Next

        ' A nonzero display result is raised as ERR_DISPLAYOUTPUTSTATUS, logged in PROC_ERR and
        ' returned as the error number.
        iRetCode = DisplayOutputsStatus()

        If iRetCode Then
            Err.Raise(ERR_DISPLAYOUTPUTSTATUS, , , , )
        End If


        ReadOutputsStatus = 0

PROC_EXIT:
        On Error Resume Next
        oPage = Nothing
        Exit Function

PROC_ERR:
        ReadOutputsStatus = Err.Number
        Call gErrObj.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadOutputsStatus()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        Resume PROC_EXIT
        Resume
    End Function

    '=========================================================================

    ''''Return value: integer: error Number

    Private Function ReadSDIStatus() As Integer
        '=========================================================================

        'UPGRADE_NOTE: tSDIStatus was upgraded to tSDIStatus_Renamed.
        Dim tSDIStatus_Renamed As tSDIStatus
        Dim sloopName As String
        Dim oPage As clsDiagPage
        Dim iRetCode As Integer
        Dim iOffset As Short
        Dim Outloop As Short

        On Error GoTo PROC_ERR
        ' Three pages are filled in turn. oPage is reassigned for each one, and iOffset restarts
        ' at 0 where a page indexes by cell.
        iOffset = 0


        ' Each control-centre cell reads one byte from each of two arrays at index 22 + iOffset.
        oPage = DPages("Controlcentre")


        For Outloop = 1 To oPage.NofCells

            '-   Get SDI points status
            '-
            tSDIStatus_Renamed.Cocentre = baSDICCStatus(22 + iOffset)
            tSDIStatus_Renamed.CocentresuStatus = baDetailedSDISStatus(22 + iOffset)

            ' distribute point's Text
            Call gPIF.GetParam(50, 0, Outloop + 1, sloopName)
            ' The text comes from parameter 50 with Outloop + 1 as the third argument, where the
            ' other parameter reads in this file pass 1. An empty result keeps the previous cell's
            ' text.
            If sloopName <> "" Then
                tSDIStatus_Renamed.Cocentrerevno = sloopName
            End If
            iOffset = iOffset + 1
            Call AssignStatus(oPage, "Cocentre", Outloop, tSDIStatus_Renamed.Cocentre, GetMultiString(205), GetMultiString(400), GetMultiString(463), "---")
            Call AssignStatus(oPage, "CocentresuStatus", Outloop, tSDIStatus_Renamed.CocentresuStatus, GetMultiString(205), GetMultiString(400), "---")

            Call AssignStatus(oPage, "Cocentrerevno", Outloop, 0, Trim(tSDIStatus_Renamed.Cocentrerevno))
        Next Outloop

        iOffset = 0

        ' Wired points use five bytes each, in the order enabled, normal, missing, overcurrent and
        ' tamper. Point 2 reads indices 27 to 31.
        oPage = DPages("Wired point")
        iOffset = 0

        For Outloop = 1 To oPage.NofCells
            tSDIStatus_Renamed.enabledw = baDetailedSDIWPStatus(22 + iOffset)
            tSDIStatus_Renamed.normalw = baDetailedSDIWPStatus(22 + iOffset + 1)
            tSDIStatus_Renamed.missingw = baDetailedSDIWPStatus(22 + iOffset + 2)

            tSDIStatus_Renamed.overcurrentw = baDetailedSDIWPStatus(22 + iOffset + 3)
            tSDIStatus_Renamed.moduletam = baDetailedSDIWPStatus(22 + iOffset + 4)


            iOffset = iOffset + 5

            ' A wired point whose enabled byte is 0 shows '---' in all four status columns instead
            ' of its stored bytes.
            If tSDIStatus_Renamed.enabledw = 0 Then
                Call AssignStatus(oPage, "normalw", Outloop, 0, "---")
                Call AssignStatus(oPage, "missingw", Outloop, 0, "---")
                Call AssignStatus(oPage, "overcurrentw", Outloop, 0, "---")
                Call AssignStatus(oPage, "moduletam", Outloop, 0, "---")

            Else
                Call AssignStatus(oPage, "normalw", Outloop, tSDIStatus_Renamed.normalw, GetMultiString(379), GetMultiString(380), "---")
                Call AssignStatus(oPage, "missingw", Outloop, tSDIStatus_Renamed.missingw, GetMultiString(379), GetMultiString(380), "---")
                Call AssignStatus(oPage, "overcurrentw", Outloop, tSDIStatus_Renamed.overcurrentw, GetMultiString(379), GetMultiString(380), "---")
                Call AssignStatus(oPage, "moduletam", Outloop, tSDIStatus_Renamed.moduletam, GetMultiString(379), GetMultiString(380), "---")
            End If

        Next Outloop

        '--------------------------------------
        ' SDI wireless hub status
        oPage = DPages("Wirlesshub")
        ' Every hub cell reads the same fixed indices 22 to 28, so with more than one cell each
        ' row shows identical values.
        For Outloop = 1 To oPage.NofCells

            tSDIStatus_Renamed.Hubenabled = baSDIWSStatus(22)

            tSDIStatus_Renamed.Ok = baSDIWSStatus(23)
            tSDIStatus_Renamed.Missing = baSDIWSStatus(24)
            tSDIStatus_Renamed.Jamdetected = baSDIWSStatus(25)
            tSDIStatus_Renamed.device = baSDIWSStatus(26)
            tSDIStatus_Renamed.base = baSDIWSStatus(27)
            tSDIStatus_Renamed.networkm = baSDIWSStatus(28)

            Call AssignStatus(oPage, "Hubenabled", Outloop, tSDIStatus_Renamed.Hubenabled, GetMultiString(379), GetMultiString(380))

            Call AssignStatus(oPage, "OK", Outloop, tSDIStatus_Renamed.Ok, GetMultiString(379), GetMultiString(380), "---")
            Call AssignStatus(oPage, "Missing", Outloop, tSDIStatus_Renamed.Missing, GetMultiString(379), GetMultiString(380), "---")
            Call AssignStatus(oPage, "Jamdetected", Outloop, tSDIStatus_Renamed.Jamdetected, GetMultiString(379), GetMultiString(380), "---")
            Call AssignStatus(oPage, "device", Outloop, tSDIStatus_Renamed.device, GetMultiString(379), GetMultiString(380), "---")
            Call AssignStatus(oPage, "base", Outloop, tSDIStatus_Renamed.base, GetMultiString(379), GetMultiString(380), "---")
            Call AssignStatus(oPage, "networkm", Outloop, tSDIStatus_Renamed.networkm, GetMultiString(379), GetMultiString(380), "---")


        Next Outloop


        ' A nonzero display result is raised as ERR_DISPLAYBUSSTATUS, logged in PROC_ERR and
        ' returned as the error number.
        iRetCode = DisplaySDIStatus()

        If iRetCode Then
            Err.Raise(ERR_DISPLAYBUSSTATUS, , , , )
        End If

        ReadSDIStatus = 0

PROC_EXIT:
        On Error Resume Next
        oPage = Nothing
        Exit Function
PROC_ERR:
        ' The error number becomes the return value. The error is logged under this function's
        ' name before control resumes at PROC_EXIT, which releases oPage.
        ReadSDIStatus = Err.Number
        Call gErrObj.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadSDIStatus()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        Resume PROC_EXIT
        Resume
    End Function

End Class
