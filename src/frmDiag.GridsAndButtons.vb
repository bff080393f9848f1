Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region
	
	Private Sub vsAreaStat_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsAreaStat.DblClick
		Dim bRemote As Boolean
		Dim frm As System.Windows.Forms.Form
		Dim dValue As Object
		Dim sValue As String
		Dim dChoice As Object
		Dim sChoice As String
		Dim DPP As New clsDiagParam
		Dim DPC As New clsDiagCell
		Dim i As Short
		Dim iRet As Integer
		Dim DParam As New clsDiagParam
		Dim DP As New clsDiagPage
		
		On Error GoTo vsAreaStat_DblClick_Error
		
		'-----------------------------------------------------------------------
		'HACK...  Added check to force restore of checkbox
		'Handling multilines on label caption is HARD!
		lblchime.Visible = False
		'-----------------------------------------------------------------------
		
		DP = DPages.Item("Area")
		' The grid row and column are used directly as the param and cell indexes, so the grid
		' layout must match the page's collections.
		DParam = DP.DiagParams.Item(vsAreaStat.Row)
		
		
		DPC = DParam.DiagCells.Item(vsAreaStat.Col)
		dValue = DPC.Value
		sValue = DPC.DisplayValue
		
		
		dChoice = dValue
		sChoice = sValue
		Select Case DParam.DialogName
			
			Case "frmArmedStates"
				
				'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				If gCommControl Is Nothing = False Then
					If gCommControl.Remote Then
						'UPGRADE_WARNING: Couldn't resolve default property of object frmArmedStates.Display. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						bRemote = True
						frm = New frmArmedStates
						'UPGRADE_WARNING: Couldn't resolve default property of object frmArmedStates.Display. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						frmArmedStates.DefInstance.Display(dChoice, sChoice, DParam.Name)
					End If
				End If
				' Armed states can only be changed when gCommControl exists and is Remote.
				' Otherwise beep and leave without redrawing.
				If bRemote = False Then
					Beep()
					GoTo bailTheSub
				End If
			Case "frmOnOffStates"
				frm = New frmOnOffStates
				'UPGRADE_WARNING: Couldn't resolve default property of object frmOnOffStates.Display. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				frmOnOffStates.DefInstance.Display(dChoice, sChoice, DParam.Name)
			Case "frmYesNoStates"
				frm = New frmYesNoStates
				'UPGRADE_WARNING: Couldn't resolve default property of object frmYesNoStates.Display. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				frmYesNoStates.DefInstance.Display(dChoice, sChoice, DParam.Name)
			Case Else
				Beep()
		End Select
		
		' A change is detected only by the display text, so a new value with the same text is
		' ignored. A choice of Nothing is also ignored.
		If sValue <> sChoice Then
			'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			If Not IsNothing(dChoice) Then
				' Display text may carry a "CRLF" token. It becomes a real line break before it is
				' stored.
				sChoice = ReplaceVariable(sChoice, "CRLF", Chr(13) & Chr(10))
				DPC.Value = dChoice
				DPC.DisplayValue = sChoice
				' "---" is the unset text, so choosing it undoes the edit rather than recording a
				' new one.
				DPC.Dirty = (sChoice <> "---")
				If DPC.Dirty = False Then
					' Clearing a cell back to "---" only cleans the page if no other edit is
					' pending. Any param still flagged dirty that has a dirty cell sends control
					' to GotDirty instead. Params whose own Dirty flag is False are skipped
					' without checking their cells.
					For Each DPP In DP.DiagParams
						If DPP.Dirty Then
							For i = 1 To DPP.DiagCells.Count
								If DPP.DiagCells.Item(i).Dirty = True Then
									GoTo GotDirty
								End If
							Next
						End If
					Next DPP
					DP.Dirty = False
					DParam.Dirty = False
					Me.cmdSendChanges.Visible = False
					Me.chkAutoRefresh.CheckState = m_iCheck
					GoTo DirtyDone
				End If
				
GotDirty: 
				' Auto refresh is turned off while edits are pending. Its prior state is kept here
				' so the clean branch above can restore it.
				If Not Me.cmdSendChanges.Visible Then m_iCheck = Me.chkAutoRefresh.CheckState
				DP.Dirty = True
				DParam.Dirty = True
				Me.cmdSendChanges.Visible = True
				Me.chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Unchecked
DirtyDone: 
			End If
		End If
		
		' A nonzero result from the redraw is raised as an error so the handler logs it.
		iRet = DisplayAreaStatus()
		If iRet Then
			VB.Err.Raise(ERR_DISPLAYAREASTATUS)
		End If
		
bailTheSub: 
		On Error Resume Next
		'UPGRADE_NOTE: Object DPC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DPC = Nothing
		'UPGRADE_NOTE: Object DParam may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DParam = Nothing
		'UPGRADE_NOTE: Object DP may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DP = Nothing
		'UPGRADE_NOTE: Object DPP may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DPP = Nothing
		'UPGRADE_NOTE: Object frm may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		frm = Nothing
		
		Exit Sub
		
	vsAreaStat_DblClick_Error: 
		
		' Logs under this procedure's name, then clears and resumes at bailTheSub so the
		' references are released.
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "vsAreaStat_DblClick", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	Private Sub vsPanelStat_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsPanelStat.MouseMoveEvent
		
		ShowCellToolTip(vsPanelStat)
		
	End Sub

	''' <summary>
	''' Shows the full text of the cell under the mouse as the grid's tooltip. Outside any cell the
	''' mouse row or column is -1, where TextMatrix raises, so nothing is shown there.
	''' </summary>
	Private Sub ShowCellToolTip(ByVal grid As AxVSFlex8U.AxVSFlexGrid)
		If grid.MouseRow >= 0 And grid.MouseCol >= 0 Then
			ToolTip1.SetToolTip(grid, grid.TextMatrix(grid.MouseRow, grid.MouseCol))
		End If
	End Sub
	
	
	Private Sub vsPointsStat_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsPointsStat.DblClick
		Dim frm As System.Windows.Forms.Form
		Dim dValue As Object
		Dim sValue As String
		Dim dChoice As Object
		Dim sChoice As String
		Dim DPC As New clsDiagCell
		Dim i As Integer
		Dim DParam As New clsDiagParam
		Dim DP As New clsDiagPage
		
		On Error GoTo vsPointsStat_DblClick_Error
		
		DP = DPages.Item("Points")
		DParam = DP.DiagParams.Item(vsPointsStat.Row)
		DPC = DParam.DiagCells.Item(vsPointsStat.Col)
		dValue = DPC.Value
		sValue = DPC.DisplayValue
		dChoice = dValue
		sChoice = sValue
		
		Select Case DParam.DialogName
			Case "frmBypassedPointStates"
				frm = New frmBypassedPointStates
				' The point number is the first point of the page, held in header column 1, plus
				' the column offset. With header 9, column 3 is point 11.
				frmBypassedPointStates.DefInstance.Display(dChoice, sChoice, Val(vsPointsStat.TextMatrix(0, 1)) + vsPointsStat.Col - 1)
			Case Else
				Beep()
		End Select
		
		If sValue <> sChoice Then
			'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			If Not IsNothing(dChoice) Then
				DPC.Value = dChoice
				DPC.DisplayValue = sChoice
				' Unlike the area grid, any change here is marked dirty, and the auto refresh
				' state is not saved in m_iCheck.
				DPC.Dirty = True
				DParam.Dirty = True
				DP.Dirty = True
				Me.cmdSendChanges.Visible = True
				Me.chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
		End If
		
		i = DisplayPointsStatus()
		If i Then
			VB.Err.Raise(ERR_DISPLAYZONESTATUS)
		End If
		
bailTheSub: 
		On Error Resume Next
		'UPGRADE_NOTE: Object DPC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DPC = Nothing
		'UPGRADE_NOTE: Object DParam may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DParam = Nothing
		'UPGRADE_NOTE: Object DP may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DP = Nothing
		'UPGRADE_NOTE: Object frm may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		frm = Nothing
		
		Exit Sub
		
	vsPointsStat_DblClick_Error: 
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "vsPointsStat_DblClick", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	Private Sub cmdDateTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDateTime.Click
		On Error GoTo cmdDateTime_Click_Error
		
		Dim frmDateTime As New frmDateTime
		'UPGRADE_WARNING: Couldn't resolve default property of object frmDateTime.Display. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		frmDateTime.Display()
		
bailTheSub: 
		On Error Resume Next
		'UPGRADE_NOTE: Object frmDateTime may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		frmDateTime = Nothing
		
		Exit Sub
		
	cmdDateTime_Click_Error: 
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdDateTime_Click", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	Private Sub cmdDone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDone.Click
		Me.Close()
	End Sub
	
	
	Private Sub cmdGetCurrent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetCurrent.Click
		Dim i As Integer
		On Error GoTo cmdGetCurrent_Click_Error
		
		i = GetCurrentInfo(True)
		If i Then
			'Fail
			If i = ERR_EVENTHANGUP Then
				VB.Err.Raise(i)
			Else
				If gCommControl.AbortPending Then
					VB.Err.Raise(ERR_PANELNOTRESPONDING)
				Else
					VB.Err.Raise(ERR_GETDIAGCURRENT)
				End If
			End If
		End If
		
bailTheSub: 
		On Error Resume Next
		
		Exit Sub
		
	cmdGetCurrent_Click_Error: 
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdGetCurrent_Click()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	Private Sub cmdGotoIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGotoIndex.Click
		Dim frmGotoPts As System.Windows.Forms.Form
		
		On Error GoTo cmdGotoIndex_Click_Error
		
		' Only the Points tab acts here; the Area and Panel cases do nothing.
		Select Case SSTab1.SelectedIndex
			Case eTabNames.tabPanel
			Case eTabNames.tabPanel
			Case eTabNames.tabPoints
				frmGotoPts = New frmGotoPoint
				'UPGRADE_WARNING: Couldn't resolve default property of object frmGotoPoint.Display. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				frmGotoPoint.DefInstance.Display(vsPointsStat)
				Call ResetDisplay("Points")
				' Errors from the refetch are logged inside cmdGetCurrent_Click and do not reach
				' this handler.
				Call cmdGetCurrent_Click(cmdGetCurrent, New System.EventArgs())
		End Select
		
bailTheSub: 
		' On tabs other than Points, frmGotoPts is Nothing, and Resume Next lets the Close below
		' fail without an error.
		On Error Resume Next
		'UPGRADE_WARNING: Couldn't resolve default property of object frmGotoPts.Close. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		frmGotoPts.Close()
		'UPGRADE_NOTE: Object frmGotoPts may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		frmGotoPts = Nothing
		
		Exit Sub
		
	cmdGotoIndex_Click_Error: 
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdGotoIndex_Click()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	Private Sub cmdNextIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextIndex.Click
		Dim i, c, r As Short
		Dim j As Short
		
		On Error GoTo cmdNextIndex_Click_Error
		
		Select Case SSTab1.SelectedIndex
			Case eTabNames.tabPanel
			Case eTabNames.tabPanel
			Case eTabNames.tabPoints
				i = Val(vsPointsStat.TextMatrix(0, 1))
				' Pages hold 8 points each and start at 1, 9, 17 or 25, so Next from 25 wraps to
				' 1. An empty header reads as 0 and gives a start of 8.
				If i > 24 Then
					i = 1
				Else
					i = i + 8
				End If
				c = 1
				
				' Writes headers for columns 1 to 8 and blanks their data rows before the refetch,
				' so the grid needs at least 9 columns.
				For j = i To i + 7
					vsPointsStat.TextMatrix(0, c) = CStr(j)
					For r = 1 To vsPointsStat.Rows - 1
						vsPointsStat.TextMatrix(r, c) = ""
					Next
					c = c + 1
				Next
				Call ResetDisplay("Points")
				Call cmdGetCurrent_Click(cmdGetCurrent, New System.EventArgs())
		End Select
		
bailTheSub: 
		On Error Resume Next
		
		Exit Sub
		
	cmdNextIndex_Click_Error: 
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdNextIndex_Click()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	Private Sub cmdPreviousIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPreviousIndex.Click
		Dim i, c, r As Short
		Dim j As Short
		
		On Error GoTo cmdPreviousIndex_Click_Error
		
		Select Case SSTab1.SelectedIndex
			Case eTabNames.tabPanel
			Case eTabNames.tabPanel
			Case eTabNames.tabPoints
				i = Val(vsPointsStat.TextMatrix(0, 1))
				' Previous from 1 wraps to 25. Otherwise the page start drops by 8, so 17 becomes
				' 9.
				If i < 9 Then
					i = 25
				Else
					i = i - 8
				End If
				c = 1
				For j = i To i + 7
					vsPointsStat.TextMatrix(0, c) = CStr(j)
					For r = 1 To vsPointsStat.Rows - 1
						vsPointsStat.TextMatrix(r, c) = ""
					Next
					c = c + 1
				Next
				Call ResetDisplay("Points")
				Call cmdGetCurrent_Click(cmdGetCurrent, New System.EventArgs())
		End Select
		
bailTheSub: 
		On Error Resume Next
		
		Exit Sub
		
	cmdPreviousIndex_Click_Error: 
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdPreviousIndex_Click()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	
	Public Sub Display()
		Dim evt As NET_RpsTLB.IDSComm.eEventCodes
		
		On Error GoTo Display_Error
		
		
		evt = NET_RpsTLB.IDSComm.eEventCodes.IDSEcDiag
		' The diag event is raised before the form is shown. ShowDialog blocks until the form
		' closes, and Close then runs on both the normal and error paths.
		Call DSCommEvent(evt, 0, "-1")
		Me.lblchime.Visible = False
		Me.ShowDialog()
bailTheSub: 
		On Error Resume Next
		Me.Close()
		
		Exit Sub
		
	Display_Error: 
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume bailTheSub
	End Sub
	
	Private Function AssignStatus(ByRef DP As clsDiagPage, ByVal Desc As String, ByVal Place As Short, ByVal index As Single, ByVal ParamArray Choice() As Object) As Integer
		Dim DPC As clsDiagCell
		Dim s As String
		
		On Error GoTo AssignStatus_Error
		
		' Choice is zero-based. With index 1 and choices "Off", "On", the cell gets Value 1 and
		' shows "On". The numeric index, not the text, becomes the cell value.
		s = Choice(index)
		DPC = DP.DiagParams.Item(Desc).DiagCells.Item(Place)
		DPC.Value = index
		DPC.DisplayValue = s
		' Values assigned here are marked clean.
		DPC.Dirty = False
		
		'UPGRADE_NOTE: Object DPC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DPC = Nothing
		AssignStatus = 0
bailTheSub: 
		On Error Resume Next
		
		Exit Function
		
	AssignStatus_Error: 
		' Helpers return the error number and leave gErrObj uncleared, unlike the event handlers,
		' which clear it after logging.
		AssignStatus = Err.Number
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AssignStatus", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		
		Resume bailTheSub
	End Function
	
	Private Function AdjustColor(ByRef DP As clsDiagPage, ByVal Desc As String, ByVal Place As Short, ByRef Status As AxVSFlex8U.AxVSFlexGrid) As Integer
		Dim DPC As clsDiagCell
		On Error GoTo AdjustColor_Error
		
		DPC = DP.DiagParams.Item(Desc).DiagCells.Item(Place)
		' Text and the cell styles apply to the grid's current cell, so the caller must set Row
		' and Col before calling.
		Status.Text = DPC.DisplayValue
		' Pending edits show in bold red and clean values in plain black.
		If DPC.Dirty Then
			Status.CellForeColor = System.Drawing.ColorTranslator.FromOle(RGB(1000, 0, 0))
			Status.CellFontBold = True
		Else
			Status.CellForeColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 0))
			Status.CellFontBold = False
		End If
		
		'UPGRADE_NOTE: Object DPC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		DPC = Nothing
		AdjustColor = 0
bailTheSub: 
		On Error Resume Next
		
		Exit Function
		
	AdjustColor_Error: 
		AdjustColor = Err.Number
		
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AdjustColor", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		
		Resume bailTheSub
	End Function
	
	Private Function SetButtons(ByVal bEnabled As Boolean) As Integer
		On Error GoTo SetButtons_Error
		
		Me.cmdGetCurrent.Enabled = bEnabled
		Me.cmdGotoIndex.Enabled = bEnabled
		Me.cmdPreviousIndex.Enabled = bEnabled
		Me.cmdNextIndex.Enabled = bEnabled
		' Send Changes visibility tracks pending edits, and this only changes whether it can be
		' clicked. Done is disabled along with the rest.
		Me.cmdSendChanges.Enabled = bEnabled
		Me.cmdDateTime.Enabled = bEnabled
		Me.cmdDone.Enabled = bEnabled
		SetButtons = 0
bailTheSub: 
		On Error Resume Next
		
		Exit Function
		
	SetButtons_Error: 
		
		SetButtons = Err.Number
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SetButtons", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		
		Resume bailTheSub
	End Function
	
	Private Function SetIndexButtons(ByVal bVisible As Boolean) As Integer
		On Error GoTo SetIndexButtons_Error
		
		Me.cmdGotoIndex.Visible = bVisible
		Me.cmdNextIndex.Visible = bVisible
		Me.cmdPreviousIndex.Visible = bVisible
		SetIndexButtons = 0
bailTheSub: 
		On Error Resume Next
		
		Exit Function
		
	SetIndexButtons_Error: 
		
		SetIndexButtons = Err.Number
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SetIndexButtons", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		
		Resume bailTheSub
	End Function
End Class
