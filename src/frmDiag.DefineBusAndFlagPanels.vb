' Builds diagnostic page definitions by appending pages to the form's DPages collection: one
' routine adds the control-centre, wired-point and wireless-hub pages, the other adds two
' internal-flags pages. For each page it adds named parameters to that page's DiagParams, and for
' each parameter it adds one cell per position from 1 to the page's NofCells, keyed by that
' position as a string. Both routines return 0 on success. On any runtime error they return
' Err.Number, log it through gErrObj with the module and routine name, and release their local
' references. Pages already added before a failure are never removed, so DPages keeps whatever was
' built up to that point.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility
Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form
#Region "Member Variables"

#End Region

#Region "Private Methods"

	''' <summary>
	''' Adds three pages to DPages, in order Controlcentre, Wired point and Wirlesshub, each filled
	''' with its parameters and their cells; callers should treat any nonzero return as the runtime
	''' error number that stopped the build partway.
	''' </summary>
	Public Function DefineSDIPanel() As Integer
' ************************************************************************************************************************
'
'   Routine:    DefineSDIPanel()
'
'   Purpose:    This function builds contents of Diag SDI Panel
'
'   Input:      NONE
'
'
'   Return:     Returns 0 if OK.
' ************************************************************************************************************************
		Dim lDiagPage As clsDiagPage
		Dim lDiagParam As clsDiagParam
		Dim lDiagCell As clsDiagCell
		' The counter is a Short, so a page whose NofCells exceeded 32767 would overflow on
		' increment and send control to Proc_Err.
		Dim lLoopCounter As Short

		lDiagPage = New clsDiagPage
		lDiagParam = New clsDiagParam
		lDiagCell = New clsDiagCell

		' From here on, any runtime error jumps to Proc_Err, which turns Err.Number into the
		' return value and logs it.
		On Error GoTo Proc_Err

		'SDI Panel
		With DPages
			' In every page this file adds, the first numeric argument equals the number of
			' parameters added under that page (3 here, 4 for Wired point, 7 for the hub page, 19
			' for each flags page); the other arguments are passed through unchanged.
			lDiagPage = .Add("Controlcentre", "Control centre", 3, 4, True)
			With lDiagPage.DiagParams
				lDiagParam = .Add("Cocentre", "Control Centre Status", "")
				' The bound is read from the page object returned by Add. For example, a page
				' reporting NofCells = 3 gives each parameter cells keyed "1", "2", "3"; a value
				' of 0 or less skips the loop and leaves the parameter with no cells.
				For lLoopCounter = 1 To lDiagPage.NofCells
					' Only the most recent cell stays in lDiagCell; every cell is kept by the
					' parameter's DiagCells collection, so the local is not needed to retain them.
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("CocentresuStatus", "Control Centre Speaker Supervision Status", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("Cocentrerevno", "Control Centre Rev No", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
			End With
			' This page key contains a space and is passed to Add exactly as written, so any
			' lookup by key must use the same text.
			lDiagPage = .Add("Wired point", "Wired point", 4, 3, False)
			With lDiagPage.DiagParams
				lDiagParam = .Add("normalw", "normalw", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("missingw", "missingw", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("overcurrentw", "overcurrentw", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("moduletam", "moduletam", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
			End With
			' The page key is spelled Wirlesshub and must be matched exactly by any code that
			' looks the page up by key.
			lDiagPage = .Add("Wirlesshub", "Wireless hub status", 7, 1, False)
			With lDiagPage.DiagParams
				lDiagParam = .Add("Hubenabled", "Hubenabled", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("OK", "OK", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("Missing", "Missing", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("Jamdetected", "Jamdetected", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("device", "device", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("base", "base", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("networkm", "networkm", "")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
			End With
		End With

		' Reached only when every page, parameter and cell was added without error.
		DefineSDIPanel = 0

' Shared cleanup, reached both by normal fall-through and by Resume from the error handler. On
' Error Resume Next stops a failure here from re-entering Proc_Err.
Proc_Exit:
		On Error Resume Next
		lDiagPage = Nothing
		lDiagParam = Nothing
		lDiagCell = Nothing

		' Leaves before the handler so a successful run does not fall into the logging code and
		' overwrite the 0 result.
		Exit Function


Proc_Err:
		' Setting the result first means a caller sees the failing error number even though the
		' routine then resumes into the normal exit path.
		DefineSDIPanel = Err.Number
		With gErrObj
			' Records the error number as text, today's date and the current time, the module
			' constant, the routine name and the global warning level; the remaining arguments are
			' fixed empty or zero values.
			.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DefineSDIPanel()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With

		' Clears the error state and runs the shared cleanup; the return value set above is kept.
		Resume Proc_Exit
		Resume 
	End Function

	''' <summary>
	''' Adds two pages, Internalflags1 and Internalflags2, each with 19 flag parameters and one cell
	''' per position up to the page's NofCells; the return value and error handling work the same
	''' way as in DefineSDIPanel.
	''' </summary>
	Public Function DefineFlagsPanel() As Integer
' ************************************************************************************************************************
'
'   Routine:    DefineFlagsPanel()
'
'   Purpose:    This function builds contents of Diag internal flags panels
'
'   Input:      NONE
'
'
'   Return:     Returns 0 if OK.
' ************************************************************************************************************************
		Dim lDiagPage As clsDiagPage
		Dim lDiagParam As clsDiagParam
		Dim lDiagCell As clsDiagCell
		' Short counter: as in DefineSDIPanel, a NofCells above 32767 would overflow and be
		' handled as an error.
		Dim lLoopCounter As Short

		lDiagPage = New clsDiagPage
		lDiagParam = New clsDiagParam
		lDiagCell = New clsDiagCell

		' Errors after this point are logged under the name DefineFlagsPanel() and returned as the
		' function result.
		On Error GoTo Proc_Err

		'Internal flags panels
		With DPages
			' First flags page; its 19 parameters follow in the order written below.
			lDiagPage = .Add("Internalflags1", "Internal flags 1", 19, 1, False)
			With lDiagPage.DiagParams
				' Every flag parameter passes the string frmOnOffStates as the third argument,
				' whereas the DefineSDIPanel parameters pass an empty string there.
				lDiagParam = .Add("obdebugmsgs", "obdebugmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("rpsdebugmsgs", "rpsdebugmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("kprcfgmsgs", "kprcfgmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("hublogerror", "hublogerror", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("dtmfmsgs", "dtmfmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("eeprom", "eeprom", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("qcancelmsgs", "qcancelmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("hubmissmsgs", "hubmissmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("obsessreqmsgs", "obsessreqmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("wsnpollmsgs", "wsnpollmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("ptexpmsgs", "ptexpmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("rstcnfgmsgs", "rstcnfgmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("respdrvrmsgs", "respdrvrmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("hubtrblmsgs", "hubtrblmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("ptmngrmsgs", "ptmngrmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("armtaskmsgs", "armtaskmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("tstbtnmsgs", "tstbtnmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("ffmsgs", "ffmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("kfaddmsgs", "kfaddmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
			End With
			' Second flags page, built the same way with another 19 parameters; its key must stay
			' distinct from Internalflags1 so the two pages can be told apart by key.
			lDiagPage = .Add("Internalflags2", "Internal flags 2", 19, 1, False)
			With lDiagPage.DiagParams
				lDiagParam = .Add("pttstdmsgs", "pttstdmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("initmsgs", "initmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("hubreplmsgs", "hubreplmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("pifchngmsgs", "pifchngmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("statemngrmsgs", "statemngrmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("opledmsgs", "opledmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("redgrnledmsgs", "redgrnledmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("timemsgs", "timemsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("eventmsgs", "eventmsgs", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("debugstatus", "debugstatus", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("shwhbtrbls", "shwhbtrbls", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("strdtmfdgt", "strdtmfdgt", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("alwyson", "alwyson", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("assrttxt", "assrttxt", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("phnrps", "phnrps", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("netcom", "netcom", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				' The future8, future9 and future10 entries are added exactly like the named
				' flags, with a full set of cells each.
				lDiagParam = .Add("future8", "future8", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("future9", "future9", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
				lDiagParam = .Add("future10", "future10", "frmOnOffStates")
				For lLoopCounter = 1 To lDiagPage.NofCells
					lDiagCell = lDiagParam.DiagCells.Add(CStr(lLoopCounter))
				Next 
			End With
		End With

		' Reached only when both flags pages were built completely.
		DefineFlagsPanel = 0

' Same cleanup as in DefineSDIPanel, run on both the success path and the error path.
Proc_Exit:
		On Error Resume Next
		lDiagPage = Nothing
		lDiagParam = Nothing
		lDiagCell = Nothing

		Exit Function


Proc_Err:
		' A nonzero result tells the caller the flags pages may be only partly built, since
		' earlier additions stay in DPages.
		DefineFlagsPanel = Err.Number
		With gErrObj
			.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DefineFlagsPanel()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With

		' Returns through the shared cleanup so the locals are released after logging.
		Resume Proc_Exit
		Resume 
	End Function
#End Region
End Class
