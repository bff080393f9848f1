' Declares the tab enum and the status record layouts for the diagnostics form, sets its captions,
' and handles edits to the two internal-flag grids. A double-click maps the grid's row and column
' to a parameter and cell of the "Internalflags1" or "Internalflags2" page in DPages, opens the
' on/off dialog and records any change as pending. Pending state is shared through the page,
' parameter and cell Dirty flags, the visibility of cmdSendChanges and the auto-refresh setting
' saved in m_iCheck. Every edit ends by redrawing through DisplayFlagStatus.
Option Strict Off
Option Explicit On


Imports ErrorObject
Imports MSComctlLib
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The values are not in declaration order: tabSDI is 1, between tabPanel at 0 and tabPoints at
	''' 2, so the five members cover 0 to 4 with no gaps.
	''' </summary>
	Private Enum eTabNames
		tabPanel = 0
		tabPoints = 2
		tabOutputs = 3
		tabIntflags = 4
		tabSDI = 1
	End Enum
	
	Private Structure tAreaStatus
		Dim ArmedState As Byte
		Dim BurgBell As Byte
		Dim FireBell As Byte
		Dim UnAckAlarm As Byte
		Dim SilenceAlarms As Byte
		Dim PointLowBattery As Byte
		Dim PointTrouble As Byte
		Dim PointTamper As Byte
		Dim PointBypassed As Byte
		Dim ChimeMode As Byte
		Dim ResetSensors As Byte
	End Structure
	
	Private Structure tFlagStatus
		Dim obdebugmsgs As Byte
		Dim rpsdebugmsgs As Byte
		Dim kprcfgmsgs As Byte
		Dim hublogerror As Byte
		Dim dtmfmsgs As Byte
		Dim eeprom As Byte
		Dim qcancelmsgs As Byte
		Dim hubmissmsgs As Byte
		Dim obsessreqmsgs As Byte
		Dim wsnpollmsgs As Byte
		Dim ptexpmsgs As Byte
		Dim rstcnfgmsgs As Byte
		Dim respdrvrmsgs As Byte
		Dim hubtrblmsgs As Byte
		Dim ptmngrmsgs As Byte
		Dim armtaskmsgs As Byte
		Dim tstbtnmsgs As Byte
		Dim ffmsgs As Byte
		Dim kfaddmsgs As Byte
		Dim pttstdmsgs As Byte
		Dim initmsgs As Byte
		Dim hubreplmsgs As Byte
		Dim pifchngmsgs As Byte
		Dim statemngrmsgs As Byte
		Dim opledmsgs As Byte
		Dim redgrnledmsgs As Byte
		Dim timemsgs As Byte
		Dim eventmsgs As Byte
		Dim debugstatus As Byte
		Dim shwhbtrbls As Byte
		Dim strdtmfdgt As Byte
		Dim alwyson As Byte
		Dim assrttxt As Byte
		Dim phnrps As Byte
		Dim netcom As Byte
		Dim future8 As Byte
		Dim future9 As Byte
		Dim future10 As Byte
	End Structure
	
	Private Structure tOutputsStatus
		Dim Description As String
		Dim Status As Byte
		Dim State As Byte
		Dim Battery As Byte
		Dim ExtPwr As Byte
		Dim LowSignal As Byte
	End Structure
	
	Private Structure tPanelStatus
		Dim ACPower As Byte
		Dim Battery As Byte
		Dim CommStatus1 As Byte
		Dim CommStatus2 As Byte
		Dim PhoneLine As Byte
		Dim BellStatus As Byte
		Dim OutputOneCurr As Byte
		Dim OutputOneTwoThreeCurr As Byte
		Dim AuxPowCurr As Byte
	End Structure
	
	Private Structure tPointsStatus
		Dim PtText As String
		Dim Disabled As Byte
		Dim Missing As Byte
		Dim Tamper As Byte
		Dim Bypassed As Byte
		Dim Trouble As Byte
		Dim Alarm As Byte
		Dim Normal As Byte
		Dim ElectricalState As Byte
		Dim Battery As Byte
		Dim WsnPointStat As Byte
		Dim ExtPwr As Byte
		Dim LowSignal As Byte
		Dim Wireless As Byte
	End Structure
	
	Private Structure tSDIStatus
		Dim Cocentre As Byte
		Dim WPEStatus As Byte
		Dim Hubenabled As Byte
		Dim Ok As String
		Dim Missing As Byte
		Dim Jamdetected As Byte
		Dim device As Byte
		Dim base As Byte
		Dim networkm As Byte
		Dim Reset_Renamed As Byte
		Dim enabledw As Byte
		Dim normalw As Byte
		Dim missingw As Byte
		Dim overcurrentw As Byte
		Dim moduletam As Byte
		Dim CocentresuStatus As Byte
		Dim Cocentrerevno As String
	End Structure
	
	''' <summary>
	''' Each caption is fetched by number from GetMultiString. Because of On Error Resume Next, a
	''' failed lookup or a missing control skips only that one caption, and On Error GoTo 0 switches
	''' error handling back off before the sub returns.
	''' </summary>
	Private Sub VBLM_SetProperties()
		On Error Resume Next
		Me.Text = GetMultiString(172)
		chkAutoRefresh.Text = GetMultiString(173)
		cmdGetCurrent.Text = GetMultiString(174)
		cmdSendChanges.Text = GetMultiString(175)
		cmdGotoIndex.Text = GetMultiString(176)
		Me.cmdDone.Text = GetMultiString(177)
		Me.cmdFactorydefault.Text = GetMultiString(1834)
		SSTab1.TabPages.Item(0).Text = GetMultiString(178)
		SSTab1.TabPages.Item(1).Text = GetMultiString(365)
		SSTab1.TabPages.Item(2).Text = GetMultiString(1800)
		SSTab1.TabPages.Item(3).Text = GetMultiString(364)
		Me.cmdDateTime.Text = GetMultiString(373)
		On Error GoTo 0
	End Sub
	
	''' <summary>
	''' Mouse movement over each grid passes that grid to ShowCellToolTip, so every grid shares one
	''' tooltip routine.
	''' </summary>
	Private Sub vsPointsStat_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsPointsStat.MouseMoveEvent
		ShowCellToolTip(VsPointsStat)
	End Sub
	
	Private Sub vsWpe_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsWpe.MouseMoveEvent
		ShowCellToolTip(vsWpe)
	End Sub
	
	''' <summary>
	''' Edits one cell of the first internal-flag grid. The grid's current row and column are used
	''' directly as 1-based positions into the page's parameters and into that parameter's cells. A
	''' row or column of 0 therefore has no matching item, and the click ends in the error log.
	''' </summary>
	Private Sub vsFlagstat1_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsFlagstat1.DblClick
		Dim lParam As clsDiagParam = New clsDiagParam
		Dim oCell As clsDiagCell = New clsDiagCell
		Dim oParam As clsDiagParam = New clsDiagParam
		Dim oPage As clsDiagPage = New clsDiagPage
		Dim f As Form
		Dim i As Short
		Dim hr As Integer
		
		On Error GoTo PROC_ERR
		
		oPage = DPages.Item("Internalflags1")
		oParam = oPage.DiagParams.Item(vsFlagstat1.row)
		oCell = oParam.DiagCells.Item(vsFlagstat1.Col)
		' The old value and text are kept so the dialog's result can be compared with them
		' afterwards.
		Dim vValue As Object = oCell.Value
		Dim sDisplay As String = oCell.DisplayValue
		
		Dim vReturnValue As Object = vValue
		Dim sReturnDisplay As String = sDisplay
		
		' Only a parameter whose DialogName is frmOnOffStates opens a dialog, titled with the
		' parameter's Name. Any other name just beeps and leaves the return text equal to the old
		' text, so the cell is not changed.
		Select Case oParam.DialogName
			Case "frmOnOffStates"
				f = New frmOnOffStates
				Call frmOnOffStates.DefInstance.Display(vReturnValue, sReturnDisplay, True, oParam.Name)
			Case Else
				Beep()
		End Select
		
		
		' The cell is updated only when the text changed and a value came back. For example, old
		' text "Off" and returned "On" with a value stores both; a returned "Off" leads straight
		' to the redraw.
		If sDisplay <> sReturnDisplay Then
			If IsNothing(vReturnValue) = False Then
				' ReplaceVariable is given the CRLF token and a real line break, and its result is
				' what the cell stores and shows.
				sReturnDisplay = ReplaceVariable(sReturnDisplay, "CRLF", vbCrLf)
				oCell.Value = vReturnValue
				oCell.DisplayValue = sReturnDisplay
				' "---" is the only display text that counts as no pending change; any other text
				' marks the cell dirty.
				oCell.Dirty = sReturnDisplay <> "---"
				
				' Once this cell is clean, the page is rescanned. A parameter counts only if its
				' own Dirty flag is set and at least one of its cells is dirty, and the first such
				' cell jumps to GotDirty. For example, if row 1 still holds a dirty cell and row 2
				' is set back to "---", the scan finds row 1 and the Send button stays visible.
				If oCell.Dirty = False Then
					For	Each lParam In oPage.DiagParams
						If lParam.Dirty Then
							For i = 1 To lParam.DiagCells.Count
								If lParam.DiagCells.Item(i).Dirty Then
									GoTo GotDirty
								End If
							Next 
						End If
					Next 
					' Nothing else is pending, so the page and this parameter are cleared, the
					' Send button is hidden and auto-refresh goes back to the state saved in
					' m_iCheck.
					oPage.Dirty = False
					oParam.Dirty = False
					cmdSendChanges.Visible = False
					chkAutoRefresh.CheckState = m_iCheck
				Else
GotDirty: 
					' Auto-refresh is switched off while changes are pending, and its prior state
					' goes to m_iCheck when the first change becomes pending.
					oPage.Dirty = True
					' This point is reached both from the Else branch and by the jump out of the
					' scan, so a parameter whose own cell was just set to "---" is still marked
					' Dirty here.
					oParam.Dirty = True
					If Not cmdSendChanges.Visible Then m_iCheck = chkAutoRefresh.CheckState
					cmdSendChanges.Visible = True
					chkAutoRefresh.CheckState = 0
				End If
			End If
		End If
		
		' The grid is redrawn after every double-click, changed or not. A nonzero result from
		' DisplayFlagStatus is raised as ERR_DISPLAYFLAGSTATUS so that it reaches the error log
		' below.
		hr = DisplayFlagStatus()
		
		
		If hr Then Err.Raise(ERR_DISPLAYFLAGSTATUS)
		
PROC_EXIT: 
		On Error Resume Next
		'UPGRADE_NOTE: Object oCell may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oCell = Nothing
		'UPGRADE_NOTE: Object oParam may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oParam = Nothing
		'UPGRADE_NOTE: Object oPage may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oPage = Nothing
		'UPGRADE_NOTE: Object lParam may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lParam = Nothing
		'UPGRADE_NOTE: Object f may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		f = Nothing
		Exit Sub
		
PROC_ERR: 
		' The error is logged under this handler's name and cleared, and the handler finishes
		' through the cleanup block, so no failure reaches the caller.
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "vsFlagstat1_DblClick", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
	End Sub
	
	Private Sub vsFlagstat1_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsFlagstat1.MouseMoveEvent
		ShowCellToolTip(vsFlagstat1)
	End Sub
	
	''' <summary>
	''' Follows the same edit flow as the first flag grid, applied to the "Internalflags2" page. The
	''' only other difference is the dialog title, which is the fixed text "Flag Status" rather than
	''' the parameter's Name.
	''' </summary>
	Private Sub vsFlagstat2_DblClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsFlagstat2.DblClick
		Dim lParam As clsDiagParam = New clsDiagParam
		Dim oCell As clsDiagCell = New clsDiagCell
		Dim oParam As clsDiagParam = New clsDiagParam
		Dim oPage As clsDiagPage = New clsDiagPage
		Dim f As Form
		Dim i As Short
		Dim hr As Integer
		
		
		On Error GoTo PROC_ERR
		
		oPage = DPages.Item("Internalflags2")
		oParam = oPage.DiagParams.Item(vsFlagstat2.row)
		oCell = oParam.DiagCells.Item(vsFlagstat2.Col)
		Dim vValue As Object = oCell.Value
		Dim sDisplay As String = oCell.DisplayValue
		
		Dim vReturnValue As Object = vValue
		Dim sReturnDisplay As String = sDisplay
		
		Select Case oParam.DialogName
			Case "frmOnOffStates"
				f = New frmOnOffStates
				Call frmOnOffStates.DefInstance.Display(vReturnValue, sReturnDisplay, True, "Flag Status")
			Case Else
				Beep()
		End Select
		
		If sDisplay <> sReturnDisplay Then
			If IsNothing(vReturnValue) = False Then
				sReturnDisplay = ReplaceVariable(sReturnDisplay, "CRLF", vbCrLf)
				oCell.Value = vReturnValue
				oCell.DisplayValue = sReturnDisplay
				oCell.Dirty = sReturnDisplay <> "---"
				
				' This rescan reads only the "Internalflags2" page, so dirty cells left on the
				' first flag page do not keep the Send button visible.
				If oCell.Dirty = False Then
					For	Each lParam In oPage.DiagParams
						If lParam.Dirty Then
							For i = 1 To lParam.DiagCells.Count
								If lParam.DiagCells.Item(i).Dirty Then
									GoTo GotDirty
								End If
							Next 
						End If
					Next 
					oPage.Dirty = False
					oParam.Dirty = False
					cmdSendChanges.Visible = False
					chkAutoRefresh.CheckState = m_iCheck
				Else
GotDirty: 
					oPage.Dirty = True
					oParam.Dirty = True
					If Not cmdSendChanges.Visible Then m_iCheck = chkAutoRefresh.CheckState
					cmdSendChanges.Visible = True
					chkAutoRefresh.CheckState = 0
				End If
			End If
		End If
		
		hr = DisplayFlagStatus()
		
		
		If hr Then
			Err.Raise(ERR_DISPLAYFLAGSTATUS)
		End If
	
		
PROC_EXIT: 
		On Error Resume Next
		'UPGRADE_NOTE: Object oCell may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oCell = Nothing
		'UPGRADE_NOTE: Object oParam may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oParam = Nothing
		'UPGRADE_NOTE: Object oPage may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		oPage = Nothing
		'UPGRADE_NOTE: Object lParam may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		lParam = Nothing
		'UPGRADE_NOTE: Object f may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		f = Nothing
		Exit Sub
		
PROC_ERR: 
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "vsFlagstat2_DblClick", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
	End Sub
	
	Private Sub vsFlagstat2_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsFlagstat2.MouseMoveEvent
		ShowCellToolTip(vsFlagstat2)
	End Sub
	
	Private Sub vsWireless_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsWireless.MouseMoveEvent
		ShowCellToolTip(vsWireless)
	End Sub
	
	''' <summary>
	''' Blanks the display text and clears the Dirty flag of every cell on the named page, walking
	''' parameters and cells by 1-based position. Cell values, Disabled flags and the page and
	''' parameter Dirty flags are left unchanged.
	''' </summary>
	Private Sub ResetDisplay(ByVal sPage As String)
		On Error GoTo PROC_ERR
		
		Dim pPage As clsDiagPage
		Dim i As Integer
		Dim j As Integer
		Dim nParams As Integer
		Dim nCells As Integer
		Dim pCell As clsDiagCell
		
		' With no DPages loaded, the call does nothing. An unknown page name makes Item log an
		' error and return Nothing; the next member access then fails and is logged a second time
		' here.
		If Not (DPages Is Nothing) Then
			pPage = DPages.Item(sPage)
			nParams = pPage.DiagParams.Count
			For i = 1 To nParams
				nCells = pPage.DiagParams.Item(i).DiagCells.Count
				For j = 1 To nCells
					pCell = pPage.DiagParams.Item(i).DiagCells.Item(j)
					pCell.DisplayValue = ""
					pCell.Dirty = False
					pCell = Nothing
				Next j
			Next i
		Else
        End If
        
PROC_EXIT:
        Exit Sub

PROC_ERR:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResetDisplay", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume PROC_EXIT

    End Sub
	Private Sub vsAreaStat_SelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsAreaStat.SelChange
		
	End Sub
	
End Class
