' Sets up and tears down a diagnostics window whose tabs hold grid panels, and handles its user
' events. At initialisation every grid gets localised header titles and column widths; on Load the
' form is centred, sized for the panel type and filled by a chain of Define functions, and a
' nonzero return from any of them aborts the rest of Load. The Flags tab is kept only when a
' registry switch is "Yes". Changing tabs forces a fresh read. Double-clicking an Outputs cell
' opens an editor and marks the edit dirty at the cell, parameter and page levels. Every handler
' logs errors through gErrObj.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports NET_RpsTLB
Imports RPSFont

Partial Friend Class frmDiag
    Inherits System.Windows.Forms.Form
#Region "Upgrade Support "
#End Region 

#Region "Form Code"
	''' <summary>
	''' Writes the fixed titles into each grid. Row-title arrays that begin with "" are read from
	''' index 1, so vRowTitles(i) lands on grid row i and row 0 stays the header row. ColumnWidth is
	''' given a per-tab key, a 1-based column number and a default width.
	''' </summary>
	Private Sub Form_Initialize_Renamed()

        On Error GoTo HandleError

		Dim vRowTitles As Object
		Dim vColWidths As Object
		Dim vColTitles As Object
		Dim iLoop2 As Short
        '
		SetIndexButtons(False)
        'frmDiag GUID Registration
		AddGUIDObject(Me)

		'Panel Panel
		vRowTitles = New Object() {"", GetMultiString(485), GetMultiString(1856), GetMultiString(1804), GetMultiString(1805), GetMultiString(1855), GetMultiString(489), GetMultiString(1797), GetMultiString(1798), GetMultiString(1799)}
        vColTitles = New Object() {GetMultiString(234), GetMultiString(235)} '"Field", "Value"
		' One width per column. Column 0 gets 2500 and column 1 gets 495, each passed to
		' ColumnWidth as the default for column numbers 1 and 2.
		vColWidths = New Object() {2500, 495}
        With vsPanelStat
            For iLoop2 = 1 To 9
                .TextMatrix(iLoop2, 0) = vRowTitles(iLoop2)
            Next iLoop2

            For iLoop2 = 0 To 1
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab1_1", iLoop2 + 1, vColWidths(iLoop2)))
            Next iLoop2
        End With

		'Area Panel
		vRowTitles = New Object() {"", GetMultiString(493), GetMultiString(494), GetMultiString(1802), GetMultiString(496), GetMultiString(498), GetMultiString(1847), GetMultiString(1848), GetMultiString(1849), GetMultiString(1850), GetMultiString(1056), GetMultiString(508)}
        ' The Area panel has one width, and the loop below passes vColWidths(0) as the default for
        ' both columns.
        vColWidths = New Object() {2600} 'Field
		vColTitles = New Object() {GetMultiString(491), GetMultiString(145)} '"Area", "Text"
        With vsAreaStat
            For iLoop2 = 1 To 11
                .TextMatrix(iLoop2, 0) = vRowTitles(iLoop2)
            Next iLoop2

            For iLoop2 = 0 To 1
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab1_2", iLoop2 + 1, vColWidths(0)))
            Next iLoop2
        End With

		'Points Panel
		vRowTitles = New Object() {GetMultiString(491), GetMultiString(130), GetMultiString(401), GetMultiString(400), GetMultiString(238), GetMultiString(378), GetMultiString(396), GetMultiString(392), GetMultiString(131), GetMultiString(229), GetMultiString(1803), GetMultiString(1801), GetMultiString(2040)} '"Area", "Point", "State Description", "State", "Line Address", "Point Address", "Type", "Zone", "Loop", "Call", "Status", "Value", "Value Raw")
        ' Columns 1 to 8 are point slots on one page, matching m_iPointsPerPage = 8 for panel type
        ' 59. Entry 0 is never read because the column loop starts at 1.
        vColTitles = New Object() {"", "1", "2", "3", "4", "5", "6", "7", "8"}
		vColWidths = New Object() {1050} 'Point (cell)
        With vsPointsStat
            ' This array has no leading "", so the loop starts at row 0 and the header cell in
            ' column 0 gets the first title.
            For iLoop2 = 0 To 12
                .TextMatrix(iLoop2, 0) = vRowTitles(iLoop2)
            Next iLoop2

            For iLoop2 = 1 To 8
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				' iLoop2 already starts at 1, so it is passed as the column number without adding
				' 1, and all eight columns share one default width.
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab3", iLoop2, vColWidths(0)))
            Next iLoop2
        End With

		'Outputs Panel
		vColTitles = New Object() {GetMultiString(516), GetMultiString(491), GetMultiString(145), GetMultiString(1595), GetMultiString(229), GetMultiString(1801), GetMultiString(2040)} '"Output", "Area", "Text", "State", "Call", "Status", "Value Raw")
		' Only header row 0 is written for Outputs; this routine sets no row titles for it.
		vColWidths = New Object() {1100, 2000, 1500, 1000, 1000, 2000, 2000}
        With vsOutputsStat
            For iLoop2 = 0 To 6
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab4", iLoop2 + 1, vColWidths(iLoop2)))
            Next iLoop2
        End With

		'Control Centre Panel
		vColTitles = New Object() {GetMultiString(1816), GetMultiString(145), GetMultiString(1817), GetMultiString(1818)} '(Alarm Sounder, Area , CCID , Status)
		vColWidths = New Object() {2000, 2000, 2500, 1000}
        With vsControlcentre
            For iLoop2 = 0 To 3
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab2_1", iLoop2 + 1, vColWidths(iLoop2)))
            Next iLoop2
        End With

		'WPE  Panel
		vColTitles = New Object() {GetMultiString(1836), GetMultiString(1837), GetMultiString(1838), GetMultiString(1839)} '(SDI Id, Device Status, Device Type, FW Version )
		vColWidths = New Object() {2600, 1100, 1100, 1100}
		' Row titles start at row 1; header row 0 takes the column titles set in the loop below.
		vRowTitles = New Object() {"", GetMultiString(392), GetMultiString(400), GetMultiString(457), GetMultiString(456)} '("", "Type", "State", "PrimaryLine", "SecondaryLine ")
        With vsWpe
            For iLoop2 = 1 To 4
                .TextMatrix(iLoop2, 0) = vRowTitles(iLoop2)
            Next iLoop2

            For iLoop2 = 0 To 3
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab2_2", iLoop2 + 1, vColWidths(iLoop2)))
            Next iLoop2
        End With

		'Wireless Panel
		vColTitles = New Object() {GetMultiString(1819), GetMultiString(145)} '(Parameter, Status)
		vColWidths = New Object() {1645} 'Field
		vRowTitles = New Object() {"", GetMultiString(1820), GetMultiString(205), GetMultiString(400), GetMultiString(461), GetMultiString(1821), GetMultiString(1822), GetMultiString(1823)} '(Access Pt Id, Serial No, State, Config, Battery Status, Battery Voltage)
        With vsWireless
            For iLoop2 = 1 To 7
                .TextMatrix(iLoop2, 0) = vRowTitles(iLoop2)
            Next iLoop2

            For iLoop2 = 0 To 1
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab2_3", iLoop2 + 1, vColWidths(0)))
            Next iLoop2
        End With

		'FlagsStat1
        vRowTitles = New Object() {"", GetMultiString(1860), GetMultiString(1861), GetMultiString(1862), GetMultiString(1863), GetMultiString(1864), GetMultiString(1865), GetMultiString(1866), GetMultiString(1867), GetMultiString(1868), GetMultiString(1869), GetMultiString(1870), GetMultiString(1871), GetMultiString(1872), GetMultiString(1873), GetMultiString(1874), GetMultiString(1875), GetMultiString(1876), GetMultiString(1877), GetMultiString(1878)}
		vColTitles = New Object() {GetMultiString(1900), GetMultiString(1901)} '(Flags, Value)
		vColWidths = New Object() {2500, 495}
        With vsFlagstat1
            For iLoop2 = 1 To 19
                .TextMatrix(iLoop2, 0) = vRowTitles(iLoop2)
            Next iLoop2

            For iLoop2 = 0 To 1
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab5_1", iLoop2 + 1, vColWidths(iLoop2)))
            Next iLoop2
        End With

		'FlagsStat2
		vRowTitles = New Object() {"", GetMultiString(1879), GetMultiString(1880), GetMultiString(1881), GetMultiString(1882), GetMultiString(1883), GetMultiString(1884), GetMultiString(1885), GetMultiString(1886), GetMultiString(1887), GetMultiString(1888), GetMultiString(1889), GetMultiString(1890), GetMultiString(1891), GetMultiString(1892), GetMultiString(1893), GetMultiString(1894), GetMultiString(1895), GetMultiString(1896), GetMultiString(1897)}
		' As with the Area panel, a single default width serves both flag columns.
		vColWidths = New Object() {2600} 'Flag
		vColTitles = New Object() {GetMultiString(1900), GetMultiString(1901)} '(Flags, Value)
        With vsFlagstat2
            For iLoop2 = 1 To 19
                .TextMatrix(iLoop2, 0) = vRowTitles(iLoop2)
            Next iLoop2

            For iLoop2 = 0 To 1
				.TextMatrix(0, iLoop2) = vColTitles(iLoop2)
				.set_ColWidth(iLoop2, ColumnWidth("DiagTab5_2", iLoop2 + 1, vColWidths(0)))
            Next iLoop2
        End With

ExitHere:
		' Errors are ignored from here on, so leaving the routine cannot jump back into
		' HandleError.
		On Error Resume Next
		Exit Sub

HandleError:
		' Logs the error number with the module and routine names, then clears the error object.
		' Resume ExitHere leaves through the normal exit, so the bare Resume after it is never
		' reached.
		gErrObj.Add(Err.Number.ToString, "", "", 0, VB.Today, VB.TimeOfDay, -1, mcMODULE_NAME, "Form_Initialize", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume ExitHere
		Resume

	End Sub

#End Region

	Private Sub frmDiag_AutoSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AutoSizeChanged

	End Sub

	Private Sub frmDiag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' The font is applied to all controls before On Error is set, so an error here does not
		' reach HandleError.
		Dim dummy As New clsFont
        '
        Dim iRc As Integer
		'
		dummy.SetFont(Me.Controls)

		On Error GoTo HandleError

        'Set the properties of the VB6 Like Module
		VBLM_SetProperties()

        'Register with ID Engine
		DSCommEvent(IDSComm.eEventCodes.edcFormOpen, 0, "-1")

		Me.Icon = New System.Drawing.Icon(App_Icon)
		' Centres the form on the primary screen. The twips conversions cancel out, so for a 1920
		' px wide screen and an 800 px form, X = (1920 - 800) / 2 = 560 px. Only X and Y are
		' specified, so the 0 width and height are ignored.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        '
        'Dimension the screen points according to the option set's Output Format parameter
		Select Case gSettings.lPanelType
			Case 59
                m_iNofAreas = 1
				m_iNofPoints = 32
				m_iPointsPerPage = 8
				m_iNofOutputs = 8
				m_iOutputsPerPage = 8
		End Select

		' DPages must exist and m_bLoaded must be True before the Define functions run.
		DPages = New clsDiagPages
		m_bLoaded = True

		'Define Panel Panel
		iRc = DefinePanelPanel
		' Each Define function returns nonzero on failure. Err.Raise then jumps to HandleError,
		' which skips every later panel, the Flags check and the button setup below.
		If iRc Then Err.Raise(ERR_DEFINEPANELPNL)

		'Define Panel Area
		iRc = DefineAreaPanel
		If iRc Then Err.Raise(ERR_DEFINEAREAPNL)

		'Define Points Panel
		iRc = DefinePointsPanel
		If iRc Then Err.Raise(ERR_DEFINEZONEPNL)

		'Define Outputs Panel
		iRc = DefineOutputsPanel
		If iRc Then Err.Raise(ERR_DEFINEOUTPUTPNL)

		'Define SDI Panel
		iRc = DefineSDIPanel
		If iRc Then Err.Raise(ERR_DEFINEBUSPNL)

        'Check if the Internal Diagnostics flag is enabled (Tab not required for Console Servers)
        Dim sRet As String = ""
		' The internal diagnostics log is a shared global. It is created and opened only once,
		' even if the form is loaded again.
		If ReadFromRegistry("RPS", "Communications", "InternalDiagsEnable", sRet) = "Yes" Then
			If gIntDiagsLog Is Nothing Then
				gIntDiagsLog = New clsInternalDiagsLog
				gIntDiagsLog.OpenInternalDiagsLog("")
			End If

			'Define Flags Panel
			iRc = DefineFlagsPanel
			If iRc Then Err.Raise(ERR_DEFINEFLAGSPNL)
		Else
			'Remove the Flags page from the tab control
			HideTabPage(SSTab1.TabPages.Item(4))
		End If

		' If this changes the selected index, SelectedIndexChanged runs and forces a get-current
		' for tab 0.
		Me.SSTab1.SelectedIndex = 0

		' The page navigation buttons start hidden; tab changes decide later whether they are
		' shown.
		cmdGotoIndex.Visible = False
		cmdNextIndex.Visible = False
		cmdPreviousIndex.Visible = False

ExitHere:
		On Error Resume Next
		Exit Sub
HandleError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, VB.Today, VB.TimeOfDay, -1, mcMODULE_NAME, "Form_Load()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume ExitHere
		Resume

	End Sub

	''' <summary>
	''' Removes the page only if it is still present, so calling this twice does no harm.
	''' </summary>
	Private Sub HideTabPage(ByVal tp As TabPage)
		If Me.SSTab1.TabPages.Contains(tp) Then Me.SSTab1.TabPages.Remove(tp)
	End Sub
	''' <summary>
	''' Teardown order: announce the close, drop queued messages owned by this form, deregister the
	''' GUID, clear m_bLoaded, then release the pages and the FDiag reference.
	''' </summary>
	Private Sub frmDiag_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		On Error GoTo HandleError

        'Unregister from the ID Engine
		DSCommEvent(IDSComm.eEventCodes.edcFormClose, 0, "-1")
        '
        If Not FQueue Is Nothing Then
            ' Queued messages are matched to this form by Me.Name.
            FQueue.AbortQueuedMsgOwnedBy(Me.Name)
        End If

        'Me_GUID Deregistration
		RemoveGUIDObject(szGUID)
		'
		m_bLoaded = False

		' From here errors are ignored, so DPages and FDiag are released even if a release fails.
		On Error Resume Next
        '
		Me.DPages = Nothing
        'Release the form property
        FDiag = Nothing
        '
		Exit Sub
HandleError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, VB.Today, VB.TimeOfDay, -1, mcMODULE_NAME, "Form_Unload", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		' Resume Next continues with the statement after the one that failed, so one failed step
		' does not skip the remaining deregistration.
		Resume Next
		Resume

	End Sub

	Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
		Static PrevIdx As Short = SSTab1.SelectedIndex

		On Error GoTo HandleError

		Select Case SSTab1.SelectedIndex
			Case 0
                SetIndexButtons(False)
			Case 2
				' Page buttons appear only on the Points tab, and only when there is more than one
				' page; for example 32 \ 8 = 4 > 1 shows them. The > 0 test guards the integer
				' division against zero.
				SetIndexButtons(m_iPointsPerPage > 0 AndAlso m_iNofPoints \ m_iPointsPerPage > 1)
			Case 3
                SetIndexButtons(False)
			Case 1
                SetIndexButtons(False)
			Case 4
                SetIndexButtons(False)
		End Select

        ' Force a get current
		cmdGetCurrent_Click(cmdGetCurrent, New System.EventArgs())

ExitHere:
		On Error Resume Next
		Exit Sub

HandleError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, VB.Today, VB.TimeOfDay, -1, mcMODULE_NAME, "SSTab1_Click()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume ExitHere
		Resume

	End Sub

	''' <summary>
	''' Each mouse move over the grid updates the tooltip for the cell under the pointer.
	''' </summary>
	Private Sub vsAreaStat_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsAreaStat.MouseMoveEvent
		ShowCellToolTip(vsAreaStat)
	End Sub

	Private Sub vsControlcentre_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsControlcentre.MouseMoveEvent
		ShowCellToolTip(vsControlcentre)
	End Sub

	''' <summary>
	''' Edits one Outputs cell. The grid column selects the parameter and the grid row selects the
	''' cell within the "Outputs" page. A change is detected by comparing the displayed text after
	''' the editor dialog returns.
	''' </summary>
	Private Sub vsOutputsStat_DblClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsOutputsStat.DblClick

		Dim DCell As New clsDiagCell
		Dim DParam As New clsDiagParam
		Dim DPage As New clsDiagPage
        '
		Dim sNewValue As String
		Dim sOldValue As String
		Dim vNewRawValue As Object
		Dim vOldRawValue As Object

		Dim p_Diag As System.Windows.Forms.Form
        '
		On Error GoTo HandleError

		DPage = Me.DPages.Item("Outputs")
		DParam = DPage.DiagParams.Item(vsOutputsStat.Col)
		DCell = DParam.DiagCells.Item(vsOutputsStat.Row)
		' Keeps both forms of the value: the raw register value and the text shown in the grid.
		vOldRawValue = DCell.Value	'Value in registers
		sOldValue = DCell.DisplayValue 'Value on screen
        '
		vNewRawValue = vOldRawValue
        sNewValue = sOldValue
        '
		Select Case DParam.DialogName
			Case "frmOutputStates"
				p_Diag = New frmOutputStates
				frmOutputStates.DefInstance.Display(vNewRawValue, sNewValue, vsOutputsStat.Row)
		End Select
        '
		If sOldValue <> sNewValue Then
			If Not IsNothing(vNewRawValue) Then
				'Save in PageCollection the new(or old) value
				DCell.Value = vNewRawValue		   'New Raw Value
				DCell.DisplayValue = sNewValue 'New Displayed text
				' Dirty flags are set at the cell, parameter and page levels. The Send Changes
				' button is shown and auto-refresh is unchecked while edits are pending.
				DCell.Dirty = True
				DParam.Dirty = True
				DPage.Dirty = True
				cmdSendChanges.Visible = True
				chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
		End If

		' The outputs grid is redrawn whether or not anything changed; a nonzero return is raised
		' as an error.
		If DisplayOutputsStatus() Then Err.Raise(ERR_DISPLAYOUTPUTSTATUS)

ExitHere:
		On Error Resume Next
		' The local references are released on both the normal path and the error path.
		DCell = Nothing
		DParam = Nothing
		DPage = Nothing
		p_Diag = Nothing
		Exit Sub

HandleError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, VB.Today, VB.TimeOfDay, -1, mcMODULE_NAME, "vsOutputsStat_DblClick", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume ExitHere
		Resume

	End Sub

	Private Sub vsOutputsStat_MouseMoveEvent(ByVal sender As Object, ByVal e As AxVSFlex8U._IVSFlexGridEvents_MouseMoveEvent) Handles vsOutputsStat.MouseMoveEvent
		ShowCellToolTip(vsOutputsStat)
	End Sub

	''' <summary>
	''' A double-click on the Panel grid only beeps; no editing is done here.
	''' </summary>
	Private Sub vsPanelStat_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsPanelStat.DblClick
		Beep()
	End Sub

	''' <summary>
	''' Has no Handles clause, so no event calls it; it only beeps.
	''' </summary>
	Private Sub vsSDIStat_DblClick()    ''currently not in use. see DefineSDIPanel()
		Beep()
	End Sub
End Class
