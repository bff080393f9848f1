' Loads panel diagnostic data into the form's diagnostic pages and status grids. ReadFlagStatus
' copies bytes 22 to 59 of a device response into a tFlagStatus record. It pushes each flag into
' the "Internalflags1" and "Internalflags2" pages through AssignStatus, then calls
' DisplayFlagStatus. DisplayPanelStatus, DisplayAreaStatus and DisplayPointsStatus walk the
' "Panel", "Area" and "Points" pages from the shared DPages collection, positioning a grid cell
' before each AdjustColor call. Each function returns 0 on success or the trapped error number,
' after logging through gErrObj.
Imports AxVSFlex8U
Imports NET_MultiString
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form
	
	'DIAG PAGES OBJECT
	
	Private Function ReadFlagStatus(ByVal Response As Object) As Integer
		' Returns 0 on success or the error number; the caller tests this value instead of
		' catching an exception, because the handler below absorbs every error.
		Dim o As clsDiagPage
		Dim Flags1 As tFlagStatus
		Dim cell As Short
		Dim Res As Integer
		
		On Error GoTo ErrorHandler
		' Flags1 is a local staging record: each flag is read from Response once, then reused for
		' every cell of the page, and the record is discarded on exit.
		With Flags1
			' A page name missing from DPages raises an error that lands in the handler, so no
			' later page or the display step runs.
			o = DPages.Item("Internalflags1")
			' Response is indexed late-bound as an Object; the first page takes indices 22 to 40
			' in field order. A response with fewer than 60 elements raises an error, which
			' returns its number before DisplayFlagStatus is reached.
			.obdebugmsgs = Response(22)
			.rpsdebugmsgs = Response(23)
			.kprcfgmsgs = Response(24)
			.hublogerror = Response(25)
			.dtmfmsgs = Response(26)
			.eeprom = Response(27)
			.qcancelmsgs = Response(28)
			.hubmissmsgs = Response(29)
			.obsessreqmsgs = Response(30)
			.wsnpollmsgs = Response(31)
			.ptexpmsgs = Response(32)
			.rstcnfgmsgs = Response(33)
			.respdrvrmsgs = Response(34)
			.hubtrblmsgs = Response(35)
			.ptmngrmsgs = Response(36)
			.armtaskmsgs = Response(37)
			.tstbtnmsgs = Response(38)
			.ffmsgs = Response(39)
			.kfaddmsgs = Response(40)
			' The same flag value is assigned to every cell, since nothing inside the loop depends
			' on cell except the target position. With NofCells = 0 the loop body never runs and
			' the page is left unchanged.
			For cell = 1 To o.NofCells
				' Each call passes the page, the item name, the cell, the flag value and a
				' two-entry label array built from GetMultiString(283) and GetMultiString(282), in
				' that order.
				AssignStatus(o, "obdebugmsgs", cell, .obdebugmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "rpsdebugmsgs", cell, .rpsdebugmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "kprcfgmsgs", cell, .kprcfgmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "hublogerror", cell, .hublogerror, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "dtmfmsgs", cell, .dtmfmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "eeprom", cell, .eeprom, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "qcancelmsgs", cell, .qcancelmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "hubmissmsgs", cell, .hubmissmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "obsessreqmsgs", cell, .obsessreqmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "wsnpollmsgs", cell, .wsnpollmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "ptexpmsgs", cell, .ptexpmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "rstcnfgmsgs", cell, .rstcnfgmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "respdrvrmsgs", cell, .respdrvrmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "hubtrblmsgs", cell, .hubtrblmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "ptmngrmsgs", cell, .ptmngrmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "armtaskmsgs", cell, .armtaskmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "tstbtnmsgs", cell, .tstbtnmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "ffmsgs", cell, .ffmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "kfaddmsgs", cell, .kfaddmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
			Next cell
			
			' The second page repeats the pattern with indices 41 to 59, again nineteen flags, so
			' the two pages together consume indices 22 through 59 without gaps.
			o = DPages.Item("Internalflags2")
			.pttstdmsgs = Response(41)
			.initmsgs = Response(42)
			.hubreplmsgs = Response(43)
			.pifchngmsgs = Response(44)
			.statemngrmsgs = Response(45)
			.opledmsgs = Response(46)
			.redgrnledmsgs = Response(47)
			.timemsgs = Response(48)
			.eventmsgs = Response(49)
			.debugstatus = Response(50)
			.shwhbtrbls = Response(51)
			.strdtmfdgt = Response(52)
			.alwyson = Response(53)
			.assrttxt = Response(54)
			.phnrps = Response(55)
			.netcom = Response(56)
			.future8 = Response(57)
			.future9 = Response(58)
			.future10 = Response(59)
			For cell = 1 To o.NofCells
				AssignStatus(o, "pttstdmsgs", cell, .pttstdmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "initmsgs", cell, .initmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "hubreplmsgs", cell, .hubreplmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "pifchngmsgs", cell, .pifchngmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "statemngrmsgs", cell, .statemngrmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "opledmsgs", cell, .opledmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "redgrnledmsgs", cell, .redgrnledmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "timemsgs", cell, .timemsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "eventmsgs", cell, .eventmsgs, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "debugstatus", cell, .debugstatus, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "shwhbtrbls", cell, .shwhbtrbls, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "strdtmfdgt", cell, .strdtmfdgt, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "alwyson", cell, .alwyson, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "assrttxt", cell, .assrttxt, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "phnrps", cell, .phnrps, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "netcom", cell, .netcom, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "future8", cell, .future8, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "future9", cell, .future9, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
				AssignStatus(o, "future10", cell, .future10, New Object() {modGlobals.GetMultiString(283), modGlobals.GetMultiString(282)})
			Next cell
			
			'DISPLAY FLAG STATUS
			Res = DisplayFlagStatus()
			' A nonzero result from DisplayFlagStatus is turned into ERR_DISPLAYFLAGSTATUS, so the
			' caller sees this fixed code rather than the display routine's own number.
			If Res Then
				Err.Raise(ERR_DISPLAYFLAGSTATUS)
			End If
			
		End With
		
		' The success value is set only after both pages and the display step finished without
		' error.
		ReadFlagStatus = 0
ExitHere: 
		' Cleanup runs with errors ignored, so a failure here cannot jump back into the handler
		' and loop.
		On Error Resume Next
		o = Nothing
		Exit Function
		
ErrorHandler: 
		' Err.Number is captured as the return value before gErrObj is used, since the logging
		' calls could reset Err.
		ReadFlagStatus = Err.Number
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadFlagStatus()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		' Resume, rather than GoTo, clears the active error so the cleanup block runs in a normal
		' state.
		Resume ExitHere
		
	End Function
	
	''' <summary>
	''' Appends SourceString to DestString as a comma-separated list. For example, "" plus "A" gives
	''' "A", then "A" plus "B" gives "A,B". An empty SourceString still adds a separator, so "A"
	''' plus "" gives "A,".
	''' </summary>
	Private Sub AddString(ByRef DestString As String, ByRef SourceString As String)
		
		On Error GoTo ErrorHandler
		' The empty check keeps the list from starting with a comma.
		If DestString = "" Then
			DestString = SourceString
		Else
			DestString = DestString & "," & SourceString
		End If
		
ExitHere: 
		On Error Resume Next
		Exit Sub
		
ErrorHandler: 
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "AddString", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		Resume ExitHere
		
	End Sub
	
	''' <summary>
	''' Colors the panel grid from the "Panel" page; page cell n maps to grid column n, and each
	''' status item has a fixed row from 1 to 9.
	''' </summary>
	Private Function DisplayPanelStatus() As Integer
		
		Dim o As clsDiagPage
		Dim cell As Short
		
		On Error GoTo ErrorHandler
		' With no pages loaded the function leaves before the return value is assigned, so it
		' returns the Integer default 0 and the grid is untouched.
		If DPages Is Nothing Then GoTo ExitHere
		
		'GET DIAG PAGE
		o = DPages.Item("Panel")
		'======================================================================================================
		For cell = 1 To o.NofCells
			
			' Col and Row are set before each AdjustColor call because that call receives the grid
			' itself, not a position. Reordering these lines would apply an item to the wrong
			' cell.
			vsPanelStat.Col = cell
			
			vsPanelStat.Row = 1
			' Row 1 holds "ACPower" and the rows follow the order below; adding an item means
			' choosing a free row and keeping the grid's row count in step.
			AdjustColor(o, "ACPower", cell, vsPanelStat)
			
			vsPanelStat.Row = 2
			AdjustColor(o, "Battery", cell, vsPanelStat)
			
			vsPanelStat.Row = 3
			AdjustColor(o, "CommStatus1", cell, vsPanelStat)
			
			vsPanelStat.Row = 4
			AdjustColor(o, "CommStatus2", cell, vsPanelStat)
			
			vsPanelStat.Row = 5
			AdjustColor(o, "PhoneLine", cell, vsPanelStat)
			
			vsPanelStat.Row = 6
			AdjustColor(o, "BellStatus", cell, vsPanelStat)
			
			vsPanelStat.Row = 7
			AdjustColor(o, "OutputOneCurr", cell, vsPanelStat)
			
			vsPanelStat.Row = 8
			AdjustColor(o, "OutputOneTwoThreeCurr", cell, vsPanelStat)
			
			vsPanelStat.Row = 9
			AdjustColor(o, "AuxPowCurr", cell, vsPanelStat)
			
		Next cell
		
		DisplayPanelStatus = 0
ExitHere: 
		On Error Resume Next
		o = Nothing
		Exit Function
		
ErrorHandler: 
		' The error number is returned so the caller can tell a failed repaint from success.
		DisplayPanelStatus = Err.Number
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DisplayPanelStatus()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		Resume ExitHere
		
	End Function
	
	''' <summary>
	''' Same scheme as the panel grid for the "Area" page, with eleven fixed rows on vsAreaStat, row
	''' 1 "ArmedState" through row 11 "ResetSensors".
	''' </summary>
	Private Function DisplayAreaStatus() As Integer
		
		Dim o As clsDiagPage
		Dim cell As Short
		
		On Error GoTo ErrorHandler
		' A missing DPages again returns 0 silently, so callers cannot tell "nothing to show" from
		' a completed repaint.
		If DPages Is Nothing Then GoTo ExitHere
		
		'GET DIAG PAGE
		o = DPages.Item("Area")
		'======================================================================================================
		For cell = 1 To o.NofCells
			
			' Each area cell becomes one grid column; the grid needs at least NofCells columns,
			' otherwise the Col assignment fails and the handler returns the error.
			vsAreaStat.Col = cell
			
			vsAreaStat.Row = 1
			AdjustColor(o, "ArmedState", cell, vsAreaStat)
			
			vsAreaStat.Row = 2
			AdjustColor(o, "FireBell", cell, vsAreaStat)
			
			vsAreaStat.Row = 3
			AdjustColor(o, "UnAckAlarm", cell, vsAreaStat)
			
			vsAreaStat.Row = 4
			AdjustColor(o, "BurgBell", cell, vsAreaStat)
			
			vsAreaStat.Row = 5
			AdjustColor(o, "SilenceAlarms", cell, vsAreaStat)
			
			vsAreaStat.Row = 6
			AdjustColor(o, "PointTrouble", cell, vsAreaStat)
			
			vsAreaStat.Row = 7
			AdjustColor(o, "PointBypassed", cell, vsAreaStat)
			
			vsAreaStat.Row = 8
			AdjustColor(o, "PointTamper", cell, vsAreaStat)
			
			vsAreaStat.Row = 9
			AdjustColor(o, "PointLowBattery", cell, vsAreaStat)
			
			vsAreaStat.Row = 10
			AdjustColor(o, "ChimeMode", cell, vsAreaStat)
			
			vsAreaStat.Row = 11
			AdjustColor(o, "ResetSensors", cell, vsAreaStat)
			
		Next cell
		
		DisplayAreaStatus = 0
ExitHere: 
		On Error Resume Next
		o = Nothing
		Exit Function
		
ErrorHandler: 
		' Any failure part way through leaves earlier columns already colored and later ones
		' unchanged.
		DisplayAreaStatus = Err.Number
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DisplayAreaStatus()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		Resume ExitHere
		
	End Function
	
	''' <summary>
	''' Same scheme for the "Points" page on vsPointsStat, with twelve fixed rows from "PtText" to
	''' "LowSignal".
	''' </summary>
	Private Function DisplayPointsStatus() As Integer
		
		Dim o As clsDiagPage
		Dim cell As Short
		
		On Error GoTo ErrorHandler
		' DPages being Nothing skips all work and returns 0.
		If DPages Is Nothing Then GoTo ExitHere
		
		'GET DIAG PAGE
		o = DPages.Item("Points")
		'======================================================================================================
		For cell = 1 To o.NofCells
			
			' Point cell n maps to column n of vsPointsStat, matching the column mapping of the
			' other two grids.
			vsPointsStat.Col = cell
			
			vsPointsStat.Row = 1
			AdjustColor(o, "PtText", cell, vsPointsStat)
			
			vsPointsStat.Row = 2
			AdjustColor(o, "Disabled", cell, vsPointsStat)
			
			vsPointsStat.Row = 3
			AdjustColor(o, "Missing", cell, vsPointsStat)
			
			vsPointsStat.Row = 4
			AdjustColor(o, "Tamper", cell, vsPointsStat)
			
			vsPointsStat.Row = 5
			AdjustColor(o, "Trouble", cell, vsPointsStat)
			
			vsPointsStat.Row = 6
			AdjustColor(o, "Alarm", cell, vsPointsStat)
			
			vsPointsStat.Row = 7
			AdjustColor(o, "Normal", cell, vsPointsStat)
			
			vsPointsStat.Row = 8
			AdjustColor(o, "ElectricalState", cell, vsPointsStat)
			
			vsPointsStat.Row = 9
			' "Battery" is also an item name on the Panel page; each lookup is scoped to its own
			' page object o, so the same name does not clash.
			AdjustColor(o, "Battery", cell, vsPointsStat)
			
			vsPointsStat.Row = 10
			AdjustColor(o, "WsnPointStat", cell, vsPointsStat)
			
			vsPointsStat.Row = 11
			AdjustColor(o, "ExtPwr", cell, vsPointsStat)
			
			vsPointsStat.Row = 12
			AdjustColor(o, "LowSignal", cell, vsPointsStat)
			
		Next cell
		
		DisplayPointsStatus = 0
ExitHere: 
		On Error Resume Next
		o = Nothing
		Exit Function
		
ErrorHandler: 
		' The returned error number is the only failure signal, because the handler logs and
		' resumes instead of rethrowing.
		DisplayPointsStatus = Err.Number
		With gErrObj
			.Add(Err.Number, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DisplayPointsStatus()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
		End With
		Resume ExitHere
		
	End Function
End Class
