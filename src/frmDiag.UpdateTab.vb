Option Strict Off
Option Explicit On

Imports NET_ErrorObject

Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form
	
    ' *******************************************************************************************
    ' Name:         UpdateDiagnosticTab
    '
    ' Purpose:      Update the current diagnostic tab
    '
    ' Inputs:       tabID - identifier of which tab is being updated
    '               bAuto - If False, we're updating 1 point on the current tab
    '
    ' Returns:      0                      - Success
    '               all other error codes  - Error
    '
    ' Revision:     02/07/12 Changed PointStat to Double
    '                        Removed TempTxt call
    '               02/16/12 Added GetOutputLowSignalStrengthStatus
    '               03/28/12 Added Weather band
    '               05/16/12 Removed GetAreaVoiceStatus
    '               05/21/12 Moved GetEZOutputState to Output tab from the SDI
    '                        Moved GetEZOutputBattState to Output tab from the SDI
    '               08/24/12 Revised check if (structVer = 2 and Firmware Ver <= 3.1.2) - add Area_Status_GR
    '                        Else if (structVer = 3 and Firmware Ver >= 4.0.0) - add Area_Status_EZ
    '               03/13/13 Removed the GetEZReportSummaryStatus (diagnostic tab)
    '                        Removed GetEZPointsInPartStatus  (diagnostic tab)
    '               04/02/13 Added for IntFlags tab GetEZFlagStat
    '                        & Reformatted to be more consistent
    '               05/14/13 Removed the GetEZReportSummaryStatus (diagnostic tab)
    '               05/15/13 Added GetEZAreaStat when tab selected
    '               05/23/13 Moved GetEZAreaStat to when Panel tab is selected
    '               07/19/13 Added GetEZPointElectricalStatus (Point tab entry for WLS5XX)
    '               09/23/13 Moved automatic refresh option back to the Panel tab only; previously
    '                        the option was turned off for the Point tab and greyed out; customer has
    '                        requestd that it only be grayed out for specific screens
    Private Function UpdateDiagnosticTab(ByVal tabID As eTabNames, _
                                 Optional ByRef bAuto As Boolean = False) As Integer

        ' The first request that fails stops every later request on the tab. Its raised number
        ' becomes the return value, e.g. vbObjectError + 512 + 5188 = -2147221504 + 5700 =
        ' -2147215804.
        On Error GoTo ErrorHandler

        ' Hidden on every refresh. Nothing in this function shows it again.
        cmdSendChanges.Visible = False


        Select Case tabID
               Case eTabNames.tabPanel

                    ' Auto refresh is re-enabled and checked only when another tab had disabled
                    ' it. If it is already enabled, the user's checked state is left alone.
                    If Not chkAutoRefresh.Enabled Then
                        chkAutoRefresh.Enabled = True
                        chkAutoRefresh.CheckState = CheckState.Checked
                    End If

                    If SMReqPanelStatusdiag(Me, 10, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 5188, , )
                    End If

                    If GetEZAreaStat(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 5190, , )
                    End If

                    If GetEZFireAndBurgBellStates(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 24506, , )
                    End If

                    If GetEZUnAckPointAlarms(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 24507, , )
                    End If

                    If GetEZPointTroubles(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 24508, , )
                    End If

                    If GetEZPointBypassed(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 24509, , )
                    End If

                    If GetEZPointTampered(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 24510, , )
                    End If

                    If GetEZChimeModeStatus(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 24511, , )
                    End If

                    If GetEZWSNPointsLowBatt(Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 24512, , )
                    End If

               Case eTabNames.tabPoints
            
                    ' Auto refresh is disabled only when it is checked. An unchecked box stays
                    ' enabled, so the user can still turn it on from this tab.
                    If chkAutoRefresh.CheckState = CheckState.Checked Then
                        chkAutoRefresh.Enabled = False
                        chkAutoRefresh.CheckState = CheckState.Unchecked
                    End If

                    ' Every point request on this tab takes the point number from header cell (0,
                    ' 1). Val gives 0 for empty or non-numeric text, so point 0 is then requested.
                    If GetEZPointStat(Val(vsPointsStat.TextMatrix(0, 1)), Me, 5, bAuto) <> 0 Then
                        Err.Raise(vbObjectError + 512 + 5189, , )
                    End If
					If GetEZPointElectricalStatus(Val(vsPointsStat.TextMatrix(0, 1)), Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24513, , )
					End If

					If GetEZWSNPointBattStatus(Val(vsPointsStat.TextMatrix(0, 1)), Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24514, , )
					End If

					If GetEZWSNPointTrblStatus(Val(vsPointsStat.TextMatrix(0, 1)), Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24515, , )
					End If

					If GetEZWSNPointExtPowStatus(Val(vsPointsStat.TextMatrix(0, 1)), Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24516, , )
					End If

				Case eTabNames.tabOutputs

					If chkAutoRefresh.CheckState = CheckState.Checked Then
						chkAutoRefresh.Enabled = False
						chkAutoRefresh.CheckState = CheckState.Unchecked
					End If

					If GetEZOutputBattState(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24517, , )
					End If

					If GetEZOutputExtPwrStat(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24518, , )
					End If

					If GetEZOutputState(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24519, , )
					End If

					' Only a return of 0 sends the low signal strength request. An old or
					' unparsable gPnlRevision skips it without failing this tab, though an
					' unparsable one is still logged by CheckRevisionSupports.
					If CheckRevisionSupports(gPnlRevision) = 0 Then

						If GetOutputLowSignalStrengthStatus(Me, 5, bAuto) <> 0 Then
							Err.Raise(vbObjectError + 512 + 5191, , )
						End If
					End If

					If GetEZOutputStatus(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 5191, , )
					End If

				Case eTabNames.tabSDI

					If chkAutoRefresh.CheckState = CheckState.Checked Then
						chkAutoRefresh.Enabled = False
						chkAutoRefresh.CheckState = CheckState.Unchecked
					End If

					' The return value is ignored, so a failed version read does not stop the SDI
					' requests that follow.
					SMGetVerInfo(Me, 5, bAuto)

					If GetEZCtrlCenterStat(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24520, , )
					End If

					If GetEZWiredPtExpStat(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24521, , )
					End If

					If SMWSNHub(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24522, , )
					End If

					If SMControlCentre(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 24523, , )
					End If

				Case eTabNames.tabIntflags

					If chkAutoRefresh.CheckState = CheckState.Checked Then
						chkAutoRefresh.Enabled = False
						chkAutoRefresh.CheckState = CheckState.Unchecked
					End If

					If GetEZFlagStat(Me, 7, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 5206, , )
					End If

					If ReadMicroprocessorIDCode(Me, 6, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 5207, , )
					End If

					If SMGetInternalDiagnostics(Me, 5, bAuto) <> 0 Then
						Err.Raise(vbObjectError + 512 + 5208, , )
					End If

			End Select

        ' Reached only when every request for the selected tab returned 0, or when tabID matched
        ' no case.
        UpdateDiagnosticTab = 0

ExitHandler:
        On Error Resume Next

        Exit Function

ErrorHandler: 

        ' Returns the raised code so the caller can tell which request failed. The error is logged
        ' here and not raised again.
        UpdateDiagnosticTab = Err.Number

        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "UpdateDiagnosticTab()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With

        Resume ExitHandler
        Resume

    End Function

    ' *******************************************************************************************
    ' Name:         CheckRevisionSupports
    '
    ' Purpose:      Determines whether the panel revision can indeed support the requested
    '               action. We were informed by customer that SDI2 was released much late
    '               in the game, and some of U100 firmwares were not aware of the feature.
    '
    ' Inputs:       szRevision      - revision, in string, e.g. 3.2.5
    '
    ' Returns:      0       - Revision can support
    '               non-0   - Does not or an error happened

    Private Function CheckRevisionSupports(ByVal szRevision As String) As Integer

        ' Local variables
        Dim iRc As Integer
        Dim iCurRevision As System.Version

        On Error GoTo ErrorHandler

        ' Starts at -1 so any revision below 3.1.2 reports not supported without going through the
        ' error handler.
        iRc = -1

        ' System.Version needs two to four numeric parts, so an empty or single-number revision
        ' such as "3" throws here. The handler then returns a non-zero code, which callers read as
        ' not supported.
        iCurRevision = New System.Version(szRevision)

        ' Panel revision we deem will surely support that
        Dim iCheckRevision As New System.Version("3.1.2")

        ' Version compares each part as a number, so "3.1.10" counts as newer than "3.1.2", where
        ' a plain string comparison would rank it lower.
        If iCurRevision >= iCheckRevision Then

            iRc = 0

        End If

        CheckRevisionSupports = iRc

ExitHandler:
        On Error Resume Next

        Exit Function

ErrorHandler: 

        CheckRevisionSupports = Err.Number

        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CheckRevisionSupports", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With

        Resume ExitHandler
        Resume

    End Function

    ' *******************************************************************************************
    ' Name:         ReadPanelStatus
    '
    ' Purpose:      Read the Panel Status
    '
    ' Inputs:       Response - Panel response
    '
    ' Returns:      0                      - Success
    '               all other error codes  - Error
    '
    Private Function ReadPanelStatus(ByVal Response As Object) As Integer

        'Revision          02/27/06  Added Tx Pwr Rx Pwr if the structure version  is 2.
        '                  03/16/06  Increased the span for the Cell Labels  
        '                  03/17/06  Used vblf instead of a longer label
        '                  04/04/06  Used multistrings for version label
        '                  04/05/06  Moved out the DCOM version to CommApplsMain;
        '                            Changed the label for the version number label.
        '                  04/24/06  Changed the version label to be hard coded; handled by SDI2
        '                             in Release 2.0
        '                  07/10/06  Moved the get comm status to frmDIAG
        '                  07/11/06  Revised to use the newly defined tPanelStatus & enumerated type
        '                            Added Checks for ETrunk for status halves
        '                  08/15/06  Modified Comm status for 12 bit
        '                  09/15/06  AC Power error modified to be AC Fail (old U400)
        '                  09/22/06  Removed tx and rx table
        '                  10/04/06  Revised the output values - use Panel_Output_Enum
        '                  10/19/06  Renamed the enum and revised the return for panel response
        '                  12/07/06  Changed comm status1 from ATB to MR
        '                  03/31/11  Added Aux Power current output  (WAB-1399)
        '                  06/04/12  Fixed the CommStatusII display
        '                  07/06/12  Added Check for CommStatusII2G fault detected sdr/mrb-2483
        '                  09/17/12  Updated displaypanelstatus when received expected response
        '                  03/28/13  Modified the Checking for Structure version 0
        '                  		once the SAD/MRB-1849 was completed (08/12) - use ReadSMPanelStatusdiag
        '                  04/16/13 Revised ReadSMPanelStatus for Phone Line bad status
        '                  		(ES/ENG-1639) for ESM0001000 - when no phone line attached to the
        '                  		phone line connector            
        '                  08/27/14 Removed CommStatusI2G to match spreadsheet (WAB-3241)
        '                  09/09/14 Revised the spelling of the Fail strings (ES/ENG-5432)
        '                  10/01/14 Added AreasAbleToArm to Panel Status (WAB-3332)
        '                  11/13/14 I removed the AreasAbleToArm for Armed State under Area status
        '                           and under panel status for DCM (JIRA WAB-3487)
        '                    01/04/16 Modified for Panel Status indicating the AC Failure and the 
        '                       Battery Failure (Sync with U300 - SAD/MRB-2607)
        '                    04/12/16 Changed the "Normal" string to "Ground" for Battery Ground Fault (WAB-5301)
        '                    12/23/19 Renamed the DCM string (since SDI2, there is only one type of module) (US16557)

        ' local variables
        Dim cell As clsDiagPage
        Dim iCellCount As Short
        Dim i As Short
        Dim iRc As Integer
        Dim tPanelStatusVar As tPanelStatus

        On Error GoTo ErrorHandler


        ' The page is looked up by the name "Panel", which must match the name the page was added
        ' under in DPages.
        cell = DPages("Panel")

        ' WAB-1924 displays revision on status tab
        lblPanelVersion.Text = ReplaceVariable(GetMultiString(202), "VERSION", gPnlRevision)

        ' get the parsed status out
        tPanelStatusVar.ACPower = Response(24)
        ' Together with ACPower at offset 24, the panel fields come from fixed offsets 24 through
        ' 32. A shorter reply throws before any cell is assigned, and ReadPanelStatus then returns
        ' the error code.
        tPanelStatusVar.Battery = Response(25)
        tPanelStatusVar.CommStatus1 = Response(26)
        tPanelStatusVar.CommStatus2 = Response(27)
        tPanelStatusVar.PhoneLine = Response(28)
        tPanelStatusVar.BellStatus = Response(29)
        tPanelStatusVar.OutputOneCurr = Response(30)
        tPanelStatusVar.OutputOneTwoThreeCurr = Response(31)
        tPanelStatusVar.AuxPowCurr = Response(32)


        iCellCount = cell.NofCells

        ' Each field is offered to every cell from 1 to NofCells. With NofCells at 0 no cell is
        ' assigned, but DisplayPanelStatus still runs.
        For i = 1 To iCellCount

            Call AssignStatus(cell, "ACPower", i, tPanelStatusVar.ACPower, GetMultiString(376), GetMultiString(109))
            Call AssignStatus(cell, "Battery", i, tPanelStatusVar.Battery, "", GetMultiString(109), GetMultiString(405), GetMultiString(400))

            Call AssignStatus(cell, "CommStatus1", i, tPanelStatusVar.CommStatus1, GetMultiString(376), GetMultiString(109))
            Call AssignStatus(cell, "CommStatus2", i, tPanelStatusVar.CommStatus2, GetMultiString(376), GetMultiString(109))

            Call AssignStatus(cell, "PhoneLine", i, tPanelStatusVar.PhoneLine, GetMultiString(376), GetMultiString(109))
            Call AssignStatus(cell, "BellStatus", i, tPanelStatusVar.BellStatus, GetMultiString(380), GetMultiString(379))

            Call AssignStatus(cell, "OutputOneCurr", i, tPanelStatusVar.OutputOneCurr, GetMultiString(1808), GetMultiString(109))
            Call AssignStatus(cell, "OutputOneTwoThreeCurr", i, tPanelStatusVar.OutputOneTwoThreeCurr, GetMultiString(1808), GetMultiString(109))
            Call AssignStatus(cell, "AuxPowCurr", i, tPanelStatusVar.AuxPowCurr, GetMultiString(1808), GetMultiString(109))

					Next


        ' A display failure is raised as its own code, so ReadPanelStatus returns non-zero even
        ' though the fields were already assigned.
        iRc = DisplayPanelStatus()

        If iRc <> 0 Then

            Err.Raise(vbObjectError + 512 + 4888, , )

        End If

        ReadPanelStatus = 0

ExitHandler:
        On Error Resume Next

        ' Runs on both the success and the error path, so the page reference is always released.
        cell = Nothing

        Exit Function

ErrorHandler: 

        ReadPanelStatus = Err.Number

        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadPanelStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With

        Resume ExitHandler
        Resume

    End Function

    ' *******************************************************************************************
    ' Name:         ReadAreaStatus
    '
    ' Purpose:      Read the Area Status
    '
    ' Inputs:       Response - Panel response
    '
    ' Returns:      0                      - Success
    '               all other error codes  - Error
    '
    ' Revision:     05/17/06  Updated DisplayAreaStatus
    '               05/22/06  Used area value in global variable
    '               07/11/06  Removed Area Count from the area info
    '               07/17/06  Modified for new frmDiag.ctl naming
    '               04/11/07  Added option params to AssignStatus
    '               07/08/11  Added armed state for DCM
    '               03/07/11  Changed area statuses remaining bytes to reflect the correct byte 
    '                           offset. No one noticed
    '               11/13/14 I removed the AreasAbleToArm for Armed State under Area status
    '                           and under panel status for DCM (JIRA WAB-3487)
    Private Function ReadAreaStatus(ByVal Response As Object, ByVal Message As String) As Integer

        ' Local variables
        Dim cell As clsDiagPage
        Dim iRc As Integer
        Dim i As Short
        Dim tAreaStatusVar As tAreaStatus

        On Error GoTo ErrorHandler


        cell = DPages("Area")

        ' Area status is written only to cell 1, unlike the panel status, which is offered to
        ' every cell.
        i = 1

        ' Message must match one of these strings exactly, including case. A message that matches
        ' none assigns nothing, but the area display is still refreshed.
        Select Case Message


            Case "Get Area Status"
                ' Every single-value area reply carries its value at offset 22. The fire and burg
                ' bell reply also uses offset 23.
                tAreaStatusVar.ArmedState = Response(22)
                Call AssignStatus(cell, "ArmedState", i, tAreaStatusVar.ArmedState, GetMultiString(354), GetMultiString(1791), GetMultiString(1793), GetMultiString(1795))

                ' gArmedstate keeps only armed or not: any non-zero armed state is stored as 1,
                ' e.g. states 2 and 3 both become 1.
                If tAreaStatusVar.ArmedState = 0 Then
                    gArmedstate = 0
                Else
                    gArmedstate = 1
                End If

            Case "Get Chime Mode Status"
                tAreaStatusVar.ChimeMode = Response(22)
                Call AssignStatus(cell, "ChimeMode", i, tAreaStatusVar.ChimeMode, GetMultiString(283), GetMultiString(282))

            Case "Get Fire And Burg Bell States"
                tAreaStatusVar.FireBell = Response(22)
                tAreaStatusVar.BurgBell = Response(23)
                Call AssignStatus(cell, "FireBell", i, tAreaStatusVar.FireBell, GetMultiString(283), GetMultiString(282))
                Call AssignStatus(cell, "BurgBell", i, tAreaStatusVar.BurgBell, GetMultiString(283), GetMultiString(282))

            Case "Get Point Bypassed"
                tAreaStatusVar.PointBypassed = Response(22)
                Call AssignStatus(cell, "PointBypassed", i, tAreaStatusVar.PointBypassed, GetMultiString(380), GetMultiString(379))

            Case "Get Point Tampered"
                tAreaStatusVar.PointTamper = Response(22)
                Call AssignStatus(cell, "PointTamper", i, tAreaStatusVar.PointTamper, GetMultiString(380), GetMultiString(379))

            Case "Get Point Troubles"
                tAreaStatusVar.PointTrouble = Response(22)
                Call AssignStatus(cell, "PointTrouble", i, tAreaStatusVar.PointTrouble, GetMultiString(380), GetMultiString(379))

            Case "Get UnAck Point Alarms"
                tAreaStatusVar.UnAckAlarm = Response(22)
                Call AssignStatus(cell, "UnAckAlarm", i, tAreaStatusVar.UnAckAlarm, GetMultiString(380), GetMultiString(379))

            Case "Get WSN Points Low battery"
                tAreaStatusVar.PointLowBattery = Response(22)
                Call AssignStatus(cell, "PointLowBattery", i, tAreaStatusVar.PointLowBattery, GetMultiString(380), GetMultiString(379))

            Case "Silence Alarms"
                ' Silence Alarms and Reset Sensors read nothing from the reply. Their cell is set
                ' to 0 with the "---" text.
                Call AssignStatus(cell, "SilenceAlarms", i, 0, "---")

            Case "Reset Sensors"
                Call AssignStatus(cell, "ResetSensors", i, 0, "---")

				End Select


		' Runs for every message, including one that matched no case, so the display reflects
		' whatever the area page already holds.
		iRc = DisplayAreaStatus()

        If iRc <> 0 Then

            ' A display failure makes ReadAreaStatus return non-zero even when the reply itself
            ' was read.
            Err.Raise(vbObjectError + 512 + 4890, , )

        End If

        ReadAreaStatus = 0

ExitHandler:
        On Error Resume Next

        cell = Nothing

        Exit Function

ErrorHandler: 

        ReadAreaStatus = Err.Number

        With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadAreaStatus()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
        End With

        Resume ExitHandler
        Resume

    End Function

End Class
