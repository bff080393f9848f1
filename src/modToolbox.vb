Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports eEventCodes = NET_RpsTLB.IDSComm.eEventCodes

Friend Module modToolbox
	
	''' <summary>
	''' Passed to gErrObj.Add as the module name in every error handler here, so logged errors can
	''' be traced to this module.
	''' </summary>
	Const mcMODULE_NAME As String = "modToolbox"
	
	''' <summary>
	''' CBLOCK layout in the panel image: block 0 starts at byte 23 and is 172 bytes, so block 1
	''' starts at 23 + 172 = 195. GetCBlockArray and ItemPrep repeat these sizes and offsets as
	''' literals, so a layout change has to be made in all three places.
	''' </summary>
	Const mcFIRST_BLOCK_OFFSET As Short = 23
	Const mcFIRST_BLOCK_SIZE As Short = 172
	''' <summary>
	''' Blocks 1 to 19 are each 195 bytes, and block 20 is 196 bytes. Block 20 starts at 195 * 20 =
	''' 3900 and ends at 3900 + 196 - 1 = 4095, so the blocks cover bytes 23 to 4095 of the image.
	''' </summary>
	Const mcDEFAULT_BLOCK_SIZE As Short = 195
	Const mcLAST_BLOCK_SIZE As Short = 196
	
	''' <summary>
	''' Each timestamp takes six consecutive string slots in gCBlockTmp_Panel, so CompareTimestamps
	''' reads slots Index*6 to Index*6+5.
	''' </summary>
	Const mcTIMESTAMP_SIZE As Short = 6
	
	''' <summary>
	''' Item number passed to gPIF.GetParam by CompareTimestamps to read the stored timestamp of a
	''' given index.
	''' </summary>
	Public Const item_Time_Stamp As Short = 43
	
	''' <summary>
	''' HandleMessaging returns whatever this holds after its modal dialog closes. Nothing in this
	''' module resets it, so the dialog has to set it on every use.
	''' </summary>
	Public vUserResponse As Object
	''' <summary>
	''' Bounds 0 to 126 give 127 slots.
	''' </summary>
	Public gCBlockTmp_RPS(126) As String ' Changed from 106 under Rev 103
	
	''' <summary>
	''' One panel-reported checksum per CBLOCK, indices 0 to 20. CompareCBlockChksums compares these
	''' with gCBlockChk_Rps.
	''' </summary>
	Public gCBlockChk_Panel(20) As Integer
	Public gSavedCRCs() As Integer
	Public gCBlockTmp_Panel(126) As String ' Changed from 106 under Rev 103
	
	Public gEnableRP As Boolean
	Public gMuxPresent As Boolean
	Public gExpanderPresent As Boolean
	
	''' <summary>
	''' Per-CBLOCK transfer direction for indices 0 to 20. PerformPanelSyncronization dispatches
	''' each block to PanelSend or PanelReceive according to this value.
	''' </summary>
	Public gDataFlowDirection(20) As Short
	
	Public gDataDir(20) As Boolean
	''' <summary>
	''' Re-dimensioned to 21 entries by CalCBlockChecksums, one CRC16 per CBLOCK of the local image.
	''' </summary>
	Public gCBlockChk_Rps() As Object
	''' <summary>
	''' Snapshot of the whole local image taken from gPIF.PifContents. GetCBlockArray slices blocks
	''' out of it, so it has to be refreshed before checksums are taken.
	''' </summary>
	Public gDatabyte() As Byte
	''' <summary>
	''' Compared by CompareCRC with the CRC that CalcRPSCRC builds from the local block checksums.
	''' </summary>
	Public gPanelCRC As Integer
	''' <summary>
	''' Per-block difference flags published by CompareCBlockChksums and read by
	''' ValidateWirelessInformation at indices 0, 8, 9, 14 and 15.
	''' </summary>
	Public gChkDiff() As Boolean
	
	Public m_PanelCRC() As Integer
	''' <summary>
	''' Bounds 0 to 167 give 168 entries.
	''' </summary>
	Public m_PanelItemCRCAndTimestamps(167) As Integer
	
	'---------------------------------------------------------------------------------------
	' Procedure : CheckPanelSyncronization
	' DateTime  : 3/12/01 15:48
	' Purpose   : Requests the CRCs from the panel unless an abort is pending.
	'---------------------------------------------------------------------------------------
	Public Function CheckPanelSyncronization(ByRef parent As Object) As Integer
		
		Dim tempCBlockChk_Panel(20) As Boolean
		
		Dim i As Integer
		
		' On any error the handler returns Err.Number. On success the function is never assigned,
		' so it returns 0.
		On Error GoTo HandleCheckPanelSyncronizationError
		
		' first set user status to display -- Checking Panel Syncronization
		DSCommEvent(eEventCodes.evUserStatus, 0, "-1")
		' Lets the UI repaint the status event before the CRC request starts.
		System.Windows.Forms.Application.DoEvents()
		'open a line to the panel and get the CRCS
		If gCommControl.AbortPending Then
		Else
			' The request is skipped entirely when an abort is already pending, and the function
			' still returns 0.
			Call SDIRequestCRC(parent)
		End If
HandleCheckPanelSyncronizationExit:
		On Error Resume Next
		' Fsync is released on both the normal and the error path, because the handler resumes at
		' the exit label.
		Fsync = Nothing
		Exit Function
		
HandleCheckPanelSyncronizationError:
		CheckPanelSyncronization = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CheckPanelSyncronization()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleCheckPanelSyncronizationExit
	End Function

	'---------------------------------------------------------------------------------------
	' Procedure : PerformPanelSyncronization
	' DateTime  : 11/1/02 17:19
	' Purpose   : Sends or receives changes from the panel based on gDataFlowDirection
	'---------------------------------------------------------------------------------------
	Public Function PerformPanelSyncronization() As Integer
		Dim lErrorNumber As Integer
		Dim FWIP As frmWorkInProgress = Nothing
		Dim process_item As Short
		Dim bSendReceiveFlag As Boolean = False

		On Error GoTo HandlePerformPanelSyncronizationError
		' Incremental receive only starts when giAutoIncrRecv is 1 and the mode is receive or
		' auto-sync. gbStartIncrRecv is later read by InsertResponse, to copy each block into the
		' temp file, and by IncrementalRecvStop.
		If giAutoIncrRecv = 1 And (gMode = eSyncMode.smRecv Or gMode = eSyncMode.smAutoSync) Then
			gbStartIncrRecv = True
			Call IncrementalRecvStart()
		Else
			gbStartIncrRecv = False
		End If

		' Scans all 21 blocks and stops at the first one with a direction other than sdNone. That
		' decides whether there is any transfer work.
		For process_item = 0 To 20 'upgraded max UNCHECKED to maximum limit value
			If gDataFlowDirection(process_item) <> eSyncDirection.sdNone Then
				bSendReceiveFlag = True
				Exit For
			End If
		Next process_item

		If Not gMode = eSyncMode.smNone Then
			' The progress form and the per-block loop only run when there is both an overall flow
			' direction and at least one selected block. Otherwise the function returns 0 with
			' nothing sent.
			If (gFlowDirection <> eSyncMode.smNone) And bSendReceiveFlag Then ' *** changed on 6/30/05 for fixing no items changed case where in burn is invoked without any selection of items
				FWIP = New frmWorkInProgress
				FWIP.Display(gFlowDirection)
				For process_item = 0 To 20 'upgraded max UNCHECKED to maximum limit value
					' gUpdateMode is set to the block's direction before the send or receive call,
					' so code reached from those calls sees the direction of the current block.
					gUpdateMode = gDataFlowDirection(process_item)
					Select Case gDataFlowDirection(process_item)
						Case eSyncDirection.sdNone
						Case eSyncDirection.sdToPanel
							' The block index doubles as the CBLOCK number. For example,
							' process_item 3 sends the bytes at 585 to 779 of the local image.
							lErrorNumber = PanelSend(process_item, FWIP)
						Case eSyncDirection.sdFromPanel
							lErrorNumber = PanelReceive(process_item, FWIP)
					End Select 'case gDataFlowDirection(x)
					' For sdNone blocks lErrorNumber keeps the previous value. Because any nonzero
					' value stops the loop, that previous value is always 0 here.
					If lErrorNumber <> 0 Then
						FWIP.Close()
						' The progress form is closed before raising, because the error handler
						' only releases the reference and never closes the form.
						Err.Raise(lErrorNumber)
					End If

				Next process_item 'upgraded max value from Max

			End If
		Else
			' With no sync mode the sync form is closed and the session ends. A local session
			' disconnects directly, and a remote one only raises the disconnected event.
			Fsync.Close()
			If Not gSettings.Remote Then
				Call Disconnect(0, 48, 5)
			Else
				DSCommEvent(eEventCodes.evCallDisconnected, 0, "-1")
			End If
		End If

		PerformPanelSyncronization = 0
HandlePerformPanelSyncronizationExit:
		On Error Resume Next
		FWIP = Nothing
		Exit Function
HandlePerformPanelSyncronizationError:
		PerformPanelSyncronization = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "PerformPanelSyncronization()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandlePerformPanelSyncronizationExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : PanelSend
	' DateTime  : 12/11/01 08:58
	' Purpose   : Updates the panel with DesiredItem
	'---------------------------------------------------------------------------------------
	Public Function PanelSend(Optional ByRef DesiredItem As Short = -1, Optional ByRef FParent As System.Windows.Forms.Form = Nothing) As Integer
		Dim FWIP As frmWorkInProgress
		Dim lErrorNumber As Integer
		
		On Error GoTo HandlePanelSendError
		
		Call System.Windows.Forms.Application.DoEvents()
		
		If Not gCommControl Is Nothing Then
			' An abort requested before the send turns into error vbObjectError + 5003. The
			' handler logs it and returns it as the result.
			If gCommControl.AbortPending Or gCommControl.AbortWorkInProgress Then
				Err.Raise(vbObjectError + 5003)
			End If
		End If
		
		If Not (gCommControl.AbortPending Or gCommControl.AbortWorkInProgress) Then
			' The block's current bytes are taken from gDatabyte. That array has to hold an
			' up-to-date image, for example from CalCBlockChecksums.
			lErrorNumber = PutConfigurationData(DesiredItem, GetCBlockArray(DesiredItem), FParent)
			If lErrorNumber <> 0 Then
				Err.Raise(lErrorNumber)
			End If
		End If
		
		PanelSend = 0
HandlePanelSendExit:
		On Error Resume Next
		Exit Function
		
HandlePanelSendError:
		PanelSend = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "PanelSend()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandlePanelSendExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : PanelReceive
	' DateTime  : 12/11/01 08:58
	' Purpose   : Receives DesiredItem from the panel
	'---------------------------------------------------------------------------------------
	Public Function PanelReceive(ByRef DesiredItem As Short, ByRef FParent As System.Windows.Forms.Form) As Integer
		Dim FWIP As frmWorkInProgress
		Dim lErrorNumber As Integer
		
		On Error GoTo HandlePanelReceiveError
		
		Call System.Windows.Forms.Application.DoEvents()
		
		If Not gCommControl Is Nothing Then
			' Same abort handling as PanelSend: an abort raises vbObjectError + 5003, which is
			' logged and returned.
			If gCommControl.AbortPending Or gCommControl.AbortWorkInProgress Then
				Err.Raise(vbObjectError + 5003)
			End If
		End If
		
		If Not (gCommControl.AbortPending Or gCommControl.AbortWorkInProgress) Then
			' The received data does not come back through this call's result. Only the error
			' number is checked, and any nonzero value is re-raised, logged and returned.
			lErrorNumber = GetConfigurationData(DesiredItem, FParent)
			If lErrorNumber <> 0 Then
				Err.Raise(lErrorNumber)
			End If
		End If
		PanelReceive = 0
HandlePanelReceiveExit:
		On Error Resume Next
		Exit Function
		
HandlePanelReceiveError:
		PanelReceive = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "PanelReceive()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandlePanelReceiveExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : InsertResponse
	' DateTime  : 9/13/02 02:08
	' Purpose   : This sub is used to assign a response to an item number. This sub is called
	'             mostly from within the state machine.
	'---------------------------------------------------------------------------------------
	Public Sub InsertResponse(ByRef Response As Object, ByRef cBlock As Short)
		Dim lErrorNumber As Integer
		Dim NetFormat() As Byte ' added for Dotnet use
		Dim AsmID As Integer
		Dim CBlockItem() As Object
		Dim a As Short
		Dim LB As Short
		Dim lFileNumber As Integer
		Dim sDatFile As String
		
		On Error GoTo HandleInsertResponseError
		
		' first step here is to convert to regular non-xnet format with 23 byte header
		LB = UBound(Response) - mcFIRST_BLOCK_OFFSET
		
		ReDim NetFormat(LB - 1)
		
		For a = 0 To LB - 1 'upgraded max UNCHECKED to maximum limit value
			NetFormat(a) = Response(a + 22)
		Next a
		
		If Not gPIF Is Nothing Then
			' GetCBlockArray is called here for its ByRef offset: AsmID receives the block's start
			' in the image, such as 195 for block 1. The bytes it returns are not used.
			CBlockItem = GetCBlockArray(cBlock, AsmID)
			' The received block is placed into the in-memory image at that block's start offset.
			Call gPIF.PifInsert(NetFormat, AsmID)
			
			' During incremental receive, each block is also written straight into the temp file
			' of that name under gRPSInstalledPath.
			If gbStartIncrRecv Then
				lFileNumber = FreeFile()
				sDatFile = gRPSInstalledPath & "\Ramv\Temp_IncrRecv.Dat"
				FileOpen(lFileNumber, sDatFile, OpenMode.Binary, OpenAccess.Write)
				' FilePut byte positions are 1-based, so offset AsmID is written at position AsmID
				' + 1. For example, block 1 at offset 195 lands at file byte 196. ArrayIsDynamic
				' False writes the raw bytes with no array descriptor in front.
				FilePut(lFileNumber, NetFormat, AsmID + 1, False)
				FileClose(lFileNumber)
			End If
		End If
		
HandleInsertResponseExit:
		On Error Resume Next
		Exit Sub
		
HandleInsertResponseError:
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "InsertResponse()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleInsertResponseExit
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : CompareCRC
	' DateTime  : 9/13/02 16:09
	' Purpose   : This sub compares the Panel CRC with the RPS .DAT file CRC.
	'---------------------------------------------------------------------------------------
	Public Function CompareCRC(Optional ByRef bDifferent As Boolean = False, Optional ByRef ParentObj As Object = Nothing) As Integer
		Dim RpsCRC As Integer
		Dim lErrorNumber As Integer
		Dim process_item As Integer
		
		On Error GoTo HandleCompareCRCError
		
		' If the local CRC cannot be computed, bDifferent keeps the value it had on entry and the
		' error number is returned.
		lErrorNumber = CalcRPSCRC(RpsCRC)
		If lErrorNumber Then
			Err.Raise(lErrorNumber)
		Else
			' Only the single overall CRC is compared here. CompareCBlockChksums shows which
			' individual blocks differ.
			If RpsCRC <> gPanelCRC Then
				bDifferent = True
			Else
				bDifferent = False
			End If
		End If
		
		CompareCRC = 0
HandleCompareCRCExit:
		On Error Resume Next
		Exit Function
		
HandleCompareCRCError:
		CompareCRC = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CompareCRC()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleCompareCRCExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : ItemPrep
	' DateTime  : 9/20/02 13:51
	'---------------------------------------------------------------------------------------
	Public Function ItemPrep(Optional ByRef cBlockItem As Object = Nothing, Optional ByRef startAddr As Object = Nothing, Optional ByRef Length As Object = Nothing, Optional ByRef Count As Object = Nothing) As Object
		
		' Fills the four ByRef arguments with parallel 21-entry tables that describe the CBLOCK
		' layout. The start addresses match GetCBlockArray, for example 23, then 195, then 195
		' more per block up to 3900. The lengths follow the 172/195/196 sizes, and every count is
		' 1. The function value itself is never assigned, so it returns Nothing.
		cBlockItem = New Object() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20}
		startAddr = New Object() {CShort(23), CShort(195), CShort(390), CShort(585), CShort(780), CShort(975), CShort(1170), CShort(1365), CShort(1560), CShort(1755), CShort(1950), CShort(2145), CShort(2340), CShort(2535), CShort(2730), CShort(2925), CShort(3120), CShort(3315), CShort(3510), CShort(3705), CShort(3900)}
		Length = New Object() {172, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 195, 196}
		Count = New Object() {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
		
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : ProcessPanelGoodbye
	' DateTime  : 01/09/03 09:33
	'---------------------------------------------------------------------------------------
	Public Function ProcessPanelGoodbye(ByRef msg As clsMessage) As Integer
		
		On Error GoTo HandleProcessPanelGoodbyeError
		
		If Not gCommControl Is Nothing Then
			' The disconnect happens first whenever gCommControl exists. The cleanup below only
			' runs when no abort is pending.
			Call gCommControl.ControlDisconnect(Nothing, True)
		End If
		
		If Not gCommControl Is Nothing Then
			If Not gCommControl.AbortPending Then
				If Not FQueue Is Nothing Then
					' Closes the queue, then stops incremental receive so the temp file is kept or
					' deleted, then announces the disconnect. The event carries the executable
					' name.
					Call FQueue.Close()
				End If
				
				Call IncrementalRecvStop()
				
				Call DSCommEvent(eEventCodes.evRPSDisconnecting, "USERDISCONNECTING", VB6.GetEXEName())
			End If
		End If
		
		ProcessPanelGoodbye = 0
HandleProcessPanelGoodbyeExit:
		On Error Resume Next
		Exit Function
		
HandleProcessPanelGoodbyeError:
		ProcessPanelGoodbye = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ProcessPanelGoodbye()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleProcessPanelGoodbyeExit
	End Function
	
	'Updates the Status Bar and the GUI for a particular item being processed
	Public Function ProcessKeepAlive(ByRef Response As Object) As Integer
		
		On Error GoTo HandleProcessKeepaliveError
		
		'if we had a response -- the RepeatTimer should already be disabled
		ProcessKeepAlive = 0
HandleProcessKeepaliveExit:
		On Error Resume Next
		Exit Function
		
HandleProcessKeepaliveError:
		ProcessKeepAlive = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ProcessKeepAlive()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleProcessKeepaliveExit
	End Function
	
	Public Sub UpdatePanelEventForm(ByRef chkNewEventLevel As Object)
		
		On Error GoTo HandleUpdatePanelEventFormError
		
HandleUpdatePanelEventFormExit:
		On Error Resume Next
		Exit Sub
		
HandleUpdatePanelEventFormError:
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "UpdatePanelEventForm()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleUpdatePanelEventFormExit
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : HandleMessaging
	' DateTime  : 4/29/2004
	' Purpose   : This function receives the messagge and message box type to be displayed. It returns the user response for the message box
	'             Note that the dialogue is unloaded in a different function
	'---------------------------------------------------------------------------------------
	Public Function HandleMessaging(ByVal sMessage As String, ByVal iStyle As MsgBoxStyle, Optional ByRef sTitle As String = "RPS Message") As Object
		Dim lErrorNumber As Integer
		Dim FGenMessageBox As frmGeneralMessageBox
		
		On Error GoTo HandleMessagingError
		' A new dialog instance is created on each call and released at the exit label.
		FGenMessageBox = New frmGeneralMessageBox
		With FGenMessageBox
			.Icon = New System.Drawing.Icon(App_Icon)
			.Text = sTitle
			.Label1.Text = sMessage
			' Button 0 is the designed button. For the two-button styles it is moved to 2640
			' twips, and button 1 is loaded and placed 1200 twips to its left. The captions come
			' from GetMultiString by id, and other styles keep the single designed button with its
			' designed caption.
			Select Case iStyle
				Case MsgBoxStyle.OkOnly 'vbOKOnly:
					.cmdButton(0).Text = GetMultiString(124)
				Case MsgBoxStyle.YesNo 'vbYesNo
					.cmdButton.Load(1)
					.cmdButton(0).Left = VB6.TwipsToPixelsX(2640)
					.cmdButton(1).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.cmdButton(0).Left) - 1200)
					.cmdButton(1).Text = GetMultiString(571)
					.cmdButton(1).Visible = True
					.cmdButton(0).Text = GetMultiString(572)
				Case MsgBoxStyle.OkCancel 'vbOKCancel
					.cmdButton.Load(1)
					.cmdButton(0).Left = VB6.TwipsToPixelsX(2640)
					.cmdButton(1).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.cmdButton(0).Left) - 1200)
					.cmdButton(1).Text = GetMultiString(124)
					.cmdButton(1).Visible = True
					.cmdButton(0).Text = GetMultiString(125)
				' Button 0 keeps its designed position here. Button 1 sits 1200 twips to its left
				' and button 2 1200 twips to its right, so the three are spread evenly around it.
				Case MsgBoxStyle.YesNoCancel
					.cmdButton(0).Text = GetMultiString(572)
					.cmdButton.Load(1)
					.cmdButton.Load(2)
					.cmdButton(1).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.cmdButton(0).Left) - 1200)
					.cmdButton(1).Text = GetMultiString(571)
					.cmdButton(1).Visible = True
					.cmdButton(2).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.cmdButton(0).Left) + 1200)
					.cmdButton(2).Text = GetMultiString(125)
					.cmdButton(2).Visible = True
			End Select
			' ShowDialog blocks until the dialog closes, and only then is vUserResponse read.
			Call .ShowDialog()
		End With
		HandleMessaging = vUserResponse 'change made on 6/19/06
HandleMessagingExit:
		On Error Resume Next
		FGenMessageBox = Nothing
		Exit Function
		
HandleMessagingError:
		HandleMessaging = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "HandleMessaging()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleMessagingExit
		
	End Function
	
	Public Function WritePanelDate(ByRef parent As Object, Optional ByRef bCheckSynchronisation As Boolean = True) As Integer
		
		Dim bytMonth As Byte
		Dim bytDay As Byte
		Dim intYear As Integer
		Dim bytHour As Byte
		Dim bytMinute As Byte
		Dim bytSecond As Byte
		Dim SynchNotNeeded As Boolean
		Dim TimeAdjusted As Date

		Dim result As Integer ' Px#
		Dim s As Short ' return value of MsgBox

		On Error GoTo HandlePanelClockSyncronizationError

		Dim oTimeZone As TimeZone = TimeZone.CurrentTimeZone
		Dim oTime As DateTime = DateTime.Now()
		Dim oTimeZoneSpan As TimeSpan = oTimeZone.GetUtcOffset(oTime)
		' rps_DST is compared below with -1 and 0, the VB numeric forms of True and False.
		rps_DST = oTimeZone.IsDaylightSavingTime(oTime)

		' One hour is removed during daylight time, so rMFU holds the standard offset in minutes.
		' For example, a UTC+1 zone in summer reports 120 and gives 60.
		If rps_DST <> 0 Then
			rMFU = (oTimeZoneSpan.TotalMinutes) - 60
		Else
			rMFU = (oTimeZoneSpan.TotalMinutes)
		End If

		' The sign is flipped, so the example becomes -60.
		rMFU = 0 - rMFU

		' pMFU is the panel's minutes-from-UTC value set by RPSPanelTimeSynchronization. With rMFU
		' -60 and pMFU 120, result is 60: the panel zone is 60 minutes ahead of the PC's standard
		' time.
		result = CInt(rMFU + pMFU)
		' When both sides agree on daylight time, the result is used as is. Panel daylight with PC
		' standard adds 60, and the reverse subtracts 60. Any other panel_DST value leaves dpmfr
		' as it was.
		If (panel_DST = 1 And rps_DST = -1) Or (panel_DST = 0 And rps_DST = 0) Then
			dpmfr = result
		ElseIf (panel_DST = 1) And (rps_DST = 0) Then
			dpmfr = result + 60
		ElseIf (panel_DST = 0) And (rps_DST = -1) Then
			dpmfr = result - 60
		End If

		' Shifts the PC's current time by dpmfr minutes to get the time to write to the panel.
		' CompareTimestamps reuses dpmfr.
		TimeAdjusted = DateAdd(DateInterval.Minute, CDbl(dpmfr), Now)
		FQueue.HeartbeatEnabled(True)

		' The range check uses the PC's own year, not TimeAdjusted. Outside 2004 to 2259, the user
		' is warned and the clock is not written, and only the optional CRC check runs.
		If Year((Now)) > 2259 Or Year((Now)) < 2004 Then
			s = MsgBox(GetMultiString(1853), vbOKOnly, GetMultiString(164))
			If bCheckSynchronisation Then
				Call CheckPanelSyncronization(parent)
			End If
		Else
			' In VB6.Format "mm" is the month and "nn" the minute; "hh" gives the hour as two
			' digits.
			bytMonth = CByte(VB6.Format(TimeAdjusted, "mm"))
			bytDay = CByte(VB6.Format(TimeAdjusted, "dd"))
			intYear = CInt(VB6.Format(TimeAdjusted, "yyyy"))
			bytHour = CByte(VB6.Format(TimeAdjusted, "hh"))
			bytMinute = CByte(VB6.Format(TimeAdjusted, "nn"))
			bytSecond = CByte(VB6.Format(TimeAdjusted, "ss"))

			' The clock write goes through SMChangeDateTime, and its outcome is not checked. This
			' function returns 0 whenever no error is raised.
			SMChangeDateTime(bytMonth, bytDay, intYear, bytHour, bytMinute, bytSecond, parent, 5, False)
		End If

		WritePanelDate = 0 'changed to not return an error
HandlePanelClockSyncronizationExit:
		On Error Resume Next
		Exit Function
HandlePanelClockSyncronizationError:
		WritePanelDate = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalcRPSCRC()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandlePanelClockSyncronizationExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : CompareCBlockChksums
	' Purpose   : Calculates all CBLOCK checksums and flags each CBLOCK whose checksum
	'             differs from the one reported by the panel.
	'---------------------------------------------------------------------------------------
	Public Sub CompareCBlockChksums(ByRef parent As Object, Optional ByRef bDifferent As Boolean = False)
		Dim Q As Short
		Dim bChkDiff(20) As Boolean
		On Error GoTo HandlePanelSyncronizationError
		
		' The return code is ignored here. If the checksums fail to compute, gCBlockChk_Rps holds
		' whatever the last successful run left.
		Call CalCBlockChecksums()
		
		'STEP 2: Set a temp CRC for the panel
		For Q = 0 To 20 'upgraded max UNCHECKED to maximum limit value
			' A block is flagged when the panel's checksum for it differs from the local one. For
			' example, if only block 8 differs, gChkDiff(8) is True and the other 20 flags are
			' False.
			If gCBlockChk_Panel(Q) <> gCBlockChk_Rps(Q) Then
				bChkDiff(Q) = True
			Else
				bChkDiff(Q) = False
			End If
		Next Q
		gChkDiff = VB6.CopyArray(bChkDiff)
HandlePanelSyncronizationExit:
		On Error Resume Next
		' gChkDiff is published again on the error path. After a failure it carries the flags set
		' so far, with later blocks left False.
		gChkDiff = VB6.CopyArray(bChkDiff)
		Exit Sub
		
HandlePanelSyncronizationError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalcRPSCRC()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandlePanelSyncronizationExit
		
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : CalcRPSCRC
	' DateTime  : 3/13/01 11:28
	' Purpose   : This procedure calculates all CBLOCK CRCs and compares them with the
	'             asynchronous CBLOCKS from the panel, if a difference is found in a CBLOCK,
	'             a synchronous value is obtained, otherwise, the local CRCs are used as
	'             synchronous.
	'          - Once the CBLOCK CRCs have been obtained, the current files CRC is calculated
	'             and it is returned to the calling procedure.
	'---------------------------------------------------------------------------------------
	Public Function CalcRPSCRC(ByRef RpsCRC As Integer) As Integer
		Dim Q As Short
		Dim lErrorNumber As Integer
		Dim RPSCBlockData(41) As Object
		Dim res As Integer
		
		On Error GoTo HandleCalcRPSCRCError
		
		' The block checksums are recomputed from a fresh image snapshot before the file CRC is
		' built, so the result reflects the current gPIF contents.
		lErrorNumber = CalCBlockChecksums()
		If lErrorNumber <> 0 Then
			Err.Raise(lErrorNumber)
		End If

		For Q = 0 To 20 'upgraded max UNCHECKED to maximum limit value
			' Each 16-bit block checksum fills two consecutive slots: LoByte at index 2Q and
			' HiByte at 2Q+1. Block 20 lands in slots 40 and 41, which fills the 42-element array
			' exactly.
			RPSCBlockData(Q * 2) = LoByte(CInt(gCBlockChk_Rps(Q)))
			RPSCBlockData(Q * 2 + 1) = HiByte(CInt(gCBlockChk_Rps(Q)))
		Next Q
		
		'STEP 3: Calculate the overall CRC for the file.
		RpsCRC = Calc_crc16(RPSCBlockData)
		' if there is no error then set CalcRPSCRC to 0 and return the
		CalcRPSCRC = 0 'changed to not return an error
HandleCalcRPSCRCExit:
		On Error Resume Next
		Exit Function
		
HandleCalcRPSCRCError:
		CalcRPSCRC = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalcRPSCRC()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleCalcRPSCRCExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : CalCBlockChecksum
	' DateTime  : 3/21/02 11:13
	' Purpose   : This procedure is used to call calc_crc16, to obtain the CRC from the
	'             PIF.
	'---------------------------------------------------------------------------------------
	Public Function CalCBlockChecksums() As Integer
		Dim i As Short
		Dim iOffset As Integer
		Dim CblockCRCDat As Object
		Dim CblockData As Object

		On Error GoTo CalCBlockChecksumsErr

		'starts data input from .DAT file
		gDatabyte = gPIF.PifContents()        'added for converting file image from vb6 array to dotnet array
		Dim CbArraySize() As Object

		ReDim gCBlockChk_Rps(20)
		For i = 0 To 20 'upgraded max UNCHECKED to maximum limit value ' Upgraded From 18 Under Rev 103

			' iOffset receives each block's start but is not used here. Only the block bytes feed
			' the checksum.
			CbArraySize = GetCBlockArray(i, iOffset)
			gCBlockChk_Rps(i) = Calc_crc16(CbArraySize)

		Next i

CalCBlockChecksumsExit:
		On Error Resume Next
		Exit Function

CalCBlockChecksumsErr:
		' On success the function is never assigned, so it returns 0.
		CalCBlockChecksums = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalCBlockChecksums()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume CalCBlockChecksumsExit
	End Function

	'---------------------------------------------------------------------------------------
	' Procedure : GetCBlockArray
	' DateTime  : 3/21/02 11:25
	' Purpose   : This function is used to strip the CBLOCK from the PIF.
	'As of Ver, 1.0.74 this function correctly strips the CBLOCKS only, it no longer
	'includes the CBLOCK header bytes.
	'---------------------------------------------------------------------------------------
	Public Function GetCBlockArray(ByRef i As Short, Optional ByRef ioffset As Integer = 0) As Object()
		Dim AsmSteppervb As Short
		Dim CB As Short
		Dim Z As Short
		Dim CBSize As Short
		Dim RTData() As Object

		On Error GoTo GetCBlockArrayErr
		' Block 0 is 172 bytes, block 20 is 196, and every other index gives 195.
		Select Case i
			Case 0
				CBSize = 172
			Case 20
				CBSize = 196
			Case Else
				CBSize = 195
		End Select

		' Block i for i of 1 or more starts at 195 * i. For example, i 3 gives 195 + 390 = 585,
		' and i 20 gives 3900. Block 0 starts at 23, after the image header.
		If i = 0 Then
			CB = 23
		Else
			CB = 195 + (195 * (i - 1))
		End If
		' The start offset is returned through the ByRef ioffset. InsertResponse uses it to place
		' received blocks.
		ioffset = CB
		Z = 0
		ReDim RTData(CBSize - 1)
		' Copies CBSize bytes from gDatabyte into an Object array. Block 20 reads up to byte 4095,
		' so gDatabyte needs at least 4096 entries. If it is shorter, the error handler leaves the
		' result unassigned, which is Nothing.
		For AsmSteppervb = CB To CB + CBSize - 1 'upgraded max UNCHECKED to maximum limit value
			RTData(Z) = (gDatabyte(AsmSteppervb))
			Z = Z + 1
		Next AsmSteppervb
		GetCBlockArray = VB6.CopyArray(RTData)

GetCBlockArrayExit:
		On Error Resume Next
		Exit Function

GetCBlockArrayErr:
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalcRPSCRC()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume GetCBlockArrayExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : Calc_crc16
	' DateTime  : 10/05/00 08:26
	' Purpose   : This function returns the CRC of the array sent to it.
	'---------------------------------------------------------------------------------------
	Public Function Calc_crc16(ByRef data_in As Object) As Integer
		Dim i As Short, data_out As Integer, data As Integer
		Dim CRC_CHECKSUM As CRC16.CChecksum
		'create a new CChecksum object
		CRC_CHECKSUM = New CRC16.CChecksumClass
		' data_out starts at 0 and is passed on each call both as the running value and as the
		' output. Each element is folded into the previous result, and the final value is
		' returned.
		For i = LBound(data_in) To UBound(data_in) 'upgraded max UNCHECKED to maximum limit value
			data = data_in(i)
			CRC_CHECKSUM.calc_crc16(data_out, data, data_out) 'calc a new crc16 value
		Next i
		' return the result

		Calc_crc16 = data_out
CalucateChecksumExit:
		On Error Resume Next
		Exit Function
CalculateChecksumError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalculateChecksum", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume CalucateChecksumExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : CalculateChecksum
	' DateTime  : 10/05/00 08:26
	'---------------------------------------------------------------------------------------
	Public Function CalculateChecksum(ByRef Buffer As Object, ByRef Start As Integer) As Byte
		Dim Total As Integer
		Dim i As Integer
		On Error GoTo CalculateChecksumError

		' initialize the total
		Total = 255
		' XOR all the entries in Buffer
		' parameterized this function to accept startIndex
		For i = Start To UBound(Buffer) - 1 'upgraded max UNCHECKED to maximum limit value
			' Total starts at 255, and the loop stops at UBound - 1, so the last element is
			' excluded. For a buffer of {1, 2, 3} with Start 0: 255 Xor 1 = 254, then 254 Xor 2 =
			' 252.
			Total = Total Xor Buffer(i)
		Next i
		' return the result

		CalculateChecksum = CByte(Total)
CalculateChecksumExit:
		On Error Resume Next
		Exit Function
CalculateChecksumError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalculateChecksum", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume CalculateChecksumExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : CompareTimestamps
	' DateTime  : 10/05/00 08:26
	'---------------------------------------------------------------------------------------
	Public Function CompareTimestamps(ByRef Index As Short) As Short
		Dim DateTime As Object
		Dim TS_Count_Rps As Short
		Dim TS_Count_Panel As Short
		Dim retval As Short
		Dim tmp_str As Short
		Dim timestamp_Rps(5) As String, timestamp_Panel(5) As String
		Dim dt1 As Date
		Dim sDate As Object, sMonth As Object, sDay As Object, sHour As Object, sMinute As Object
		
		On Error GoTo CalculateChecksumError
		' Each index owns six string slots. For example, Index 2 reads gCBlockTmp_Panel(12) to
		' gCBlockTmp_Panel(17).
		tmp_str = Index * mcTIMESTAMP_SIZE
		' timestamp_Rps is filled from gCBlockTmp_Panel in the slot order 3, 2, 0, 1, 4, 5, so
		' that both arrays end up in the same field order for the comparison below.
		timestamp_Rps(0) = gCBlockTmp_Panel(tmp_str + 3)
		timestamp_Rps(1) = gCBlockTmp_Panel(tmp_str + 2)
		timestamp_Rps(2) = gCBlockTmp_Panel(tmp_str + 0)
		timestamp_Rps(3) = gCBlockTmp_Panel(tmp_str + 1)
		timestamp_Rps(4) = gCBlockTmp_Panel(tmp_str + 4)
		timestamp_Rps(5) = gCBlockTmp_Panel(tmp_str + 5)
		
		' The stored timestamp for this index comes back as a string of two-digit hex fields.
		' Characters 1-2 are the month, 3-4 the day, 5-8 the year, 9-10 the hour and 11-12 the
		' minute.
		gPIF.GetParam(item_Time_Stamp, Index, 1, DateTime)
		timestamp_Panel(0) = Mid(CStr(DateTime), 5, 2)
		timestamp_Panel(1) = Mid(CStr(DateTime), 7, 2)
		timestamp_Panel(2) = Mid(CStr(DateTime), 1, 2)
		timestamp_Panel(3) = Mid(CStr(DateTime), 3, 2)
		timestamp_Panel(4) = Mid(CStr(DateTime), 9, 2)
		timestamp_Panel(5) = Mid(CStr(DateTime), 11, 2)
		
		' Each field is parsed as hex. For example, a month field of 0C gives 12 and a minute
		' field of 2D gives 45. The four year characters together give the year.
		dt1 = New Date(CInt("&h" & timestamp_Panel(0) & timestamp_Panel(1)), CInt("&h" & timestamp_Panel(2)), CInt("&h" & timestamp_Panel(3)), CInt("&h" & timestamp_Panel(4)), CInt("&h" & timestamp_Panel(5)), 0, 0)
		
		'adjust panel timestamp by differences calculated earlier
		sDate = DateAdd(DateInterval.Minute, dpmfr, dt1)
		sMonth = Hex(Year(sDate))
		' A three-digit hex year gets a leading 0, so slots 0 and 1 each take two digits.
		If Len(sMonth) = 3 Then
			sMonth = 0 & sMonth
		End If
		timestamp_Panel(0) = Mid(sMonth, 1, 2)
		timestamp_Panel(1) = Mid(sMonth, 3, 2)
		
		sDay = Hex(Month(sDate))
		' Single-digit hex values are padded to two characters. The field order is year, month,
		' day, hour, minute, so string comparison of equal-width, same-case hex follows
		' chronological order.
		If Len(sDay) < 2 Then
			sDay = "0" & sDay
		End If
		timestamp_Panel(2) = CStr(sDay)
		
		sHour = Hex(Microsoft.VisualBasic.Day(sDate))
		If Len(sHour) < 2 Then
			sHour = "0" & sHour
		End If
		timestamp_Panel(3) = CStr(sHour)
		
		sMinute = Hex(Hour(sDate))
		If Len(sMinute) < 2 Then
			sMinute = "0" & sMinute
		End If
		timestamp_Panel(4) = CStr(sMinute)
		
		sDate = Hex(Minute(sDate))
		If Len(sDate) < 2 Then
			sDate = "0" & sDate
		End If
		timestamp_Panel(5) = CStr(sDate)
		
		TS_Count_Rps = 0
		
		' The fields are compared in order, stopping at the first one that differs. retval keeps
		' the result of the last comparison made.
		Do
			retval = StrComp(timestamp_Rps(TS_Count_Rps), timestamp_Panel(TS_Count_Rps), CompareMethod.Binary)
			If Not (retval = 0) Then
				Exit Do
			End If
			TS_Count_Rps = TS_Count_Rps + 1
		Loop While TS_Count_Rps <= 5
		
		' Returns 2 when the timestamp_Rps value is earlier or all six fields match, and 1 when it
		' is later. On an error the function is never assigned and returns 0.
		If retval = -1 Or retval = 0 Then
			CompareTimestamps = 2
		Else
			CompareTimestamps = 1
		End If
		
CalucateChecksumExit:
		On Error Resume Next
		Exit Function
		
CalculateChecksumError:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalculateChecksum", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume CalucateChecksumExit
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : RPSPanelTimeSynchronization
	' DateTime  : 1/19/03 09:21
	' Purpose   : This procedure is used to synchronize the RPS with the panel time.
	'             Later a sys_setpanel_min_utc() is performed.
	'---------------------------------------------------------------------------------------
	Public Function RPSPanelTimeSynchronization() As Integer
		Dim DateTime_Renamed As Object
		Dim Sign As Object
		Dim UTCShift As Object
		Dim AsmStepper_Renamed As Short
		Dim result As Integer
		
		On Error GoTo HandleRPSPanelTimeSynchronizationError
		
		'first set user status to display -- Running RPS Panel Time Synchronization
		DSCommEvent(eEventCodes.evUserStatus, 0, "-1")
		' A new sync form is created on each call. CheckPanelSyncronization later releases the
		' Fsync reference.
		Fsync = New frmPanelSyncro
		
		If bFirstSession Then ' if this is the second incremental send stage, dont display time anymore
			' 8/10/2007 if just close btn is clicked then mark that time('wall clock' time) isn't to be sent.
			FTime = New frmTime
			
			' Parameter 58 holds the sign (1 means negative) and parameter 57 the magnitude. For
			' example, Sign 1 with UTCShift 300 gives -300 as the offset shown in the time form.
			gPIF.GetParam(58, 0, 1, Sign)
			gPIF.GetParam(57, 0, 1, UTCShift)
			If Sign = 1 Then
				AsmStepper_Renamed = -UTCShift
			Else
				AsmStepper_Renamed = UTCShift
			End If
			result = FTime.Display(AsmStepper_Renamed, DateTime_Renamed)
			' A nonzero result from the time form aborts with vbObjectError + 25036, before pMFU
			' or the stored parameters change.
			If result Then
				Err.Raise(vbObjectError + 25036)
			End If
			pMFU = CInt(DateTime_Renamed)
			
			' The chosen offset is stored back as sign and magnitude. For example, pMFU -300
			' writes Sign 1 and the string "300".
			If pMFU < 0 Then
				Sign = 1
				gPIF.SetParam(58, 0, 1, Sign)
			Else
				Sign = 0
				gPIF.SetParam(58, 0, 1, Sign)
			End If
			
			result = gPIF.SetParam(57, 0, 1, CStr(Math.Abs(pMFU))) ' ch2171
			
		End If
		
		' The image is saved in every session, including later incremental stages where the time
		' form is skipped.
		Call gPIF.SavePIF(gPIF.Datfile)
		
		' In later stages pMFU still holds the value set in the first session. It is validated
		' before being sent to the panel, and an invalid value raises vbObjectError + 25037.
		If ISValidUTC(pMFU) Then
			Call SMPutPanelMinUTC(pMFU, Fsync, 5, False)
		Else
			Err.Raise(vbObjectError + 25037)
		End If
		
		RPSPanelTimeSynchronization = 0
HandleRPSPanelTimeSynchronizationExit:
		On Error Resume Next
		Exit Function
		
HandleRPSPanelTimeSynchronizationError:
		RPSPanelTimeSynchronization = Err.Number
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "RPSPanelTimeSynchronization()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleRPSPanelTimeSynchronizationExit
	End Function
	
	Public Function ChallengeDescAlgo(ByVal challenge1 As Object, ByVal challenge2 As Object, ByVal challenge3 As Object, ByVal challenge4 As Object) As String
		On Error GoTo Errpt
		Dim res1 As Object
		Dim res2 As Object
		Dim res3 As Object
		Dim res4 As Object
		
		Dim s As Object
		Dim vv1 As Object
		Dim vv2 As Object
		Dim vv3 As Object
		Dim temp3 As Object
		
		' Only the first six characters of gPassCode are used, read as three hex byte values.
		s = gPassCode
		
		vv1 = Val("&H" & Mid(CStr(s), 1, 2))
		vv2 = Val("&H" & Mid(CStr(s), 3, 2))
		vv3 = Val("&H" & Mid(CStr(s), 5, 2))
		temp3 = vv1 + vv2 + vv3
		
		res1 = challenge1
		res2 = challenge2
		res3 = challenge3
		res4 = challenge4
		
		' The sum of the three values is reduced modulo 256 before it is added to the fourth
		' challenge value.
		temp3 = temp3 Mod 256
		
		res1 = vv1 Xor res1
		res2 = vv2 + res2
		res3 = vv3 Xor res3
		res4 = temp3 + res4
		
		' Sum receives copies of the four values and only sets gSessionId. res1 to res4 are
		' unchanged by this call.
		Call Sum(res1, res2, res3, res4)
		
		'additional code to handle negative values
		res1 = Lent(CStr(res1))
		res2 = Lent(CStr(res2))
		res3 = Lent(CStr(res3))
		res4 = Lent(CStr(res4))

		' Each value becomes two hex digits, giving eight characters. For example, values 10, 255,
		' 0 and 300 reduce to 10, 255, 0 and 44, which gives "0AFF002C". On an error the function
		' returns Nothing.
		ChallengeDescAlgo = ConcatenateHex(CStr(Hex(res1)), CStr(Hex(res2)), CStr(Hex(res3)), CStr(Hex(res4)))
		
		Exit Function
		
Errpt:
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalculateChecksum", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
	End Function
	
	Function ConcatenateHex(ByVal r1 As String, ByVal r2 As String, ByVal r3 As String, ByVal r4 As String) As String
		' Only one-character strings are padded. An empty or longer string is passed through
		' unchanged.
		If Len(r1) = 1 Then r1 = "0" & r1
		If Len(r2) = 1 Then r2 = "0" & r2
		If Len(r3) = 1 Then r3 = "0" & r3
		If Len(r4) = 1 Then r4 = "0" & r4
		ConcatenateHex = r1 & r2 & r3 & r4
	End Function
	
	'For handling values that are greater than 255
	Function Lent(ByVal pass As String) As String
		' Subtracts 256 until the value is at most 255. For example, "600" becomes 344 and then
		' 88. Values of 255 or less, negative ones included, come back unchanged.
		While Convert.ToInt32(pass) > 255
			pass = Convert.ToInt32(pass) - 256
		End While
		Lent = pass
	End Function
	
	Function HashAlgo(ByVal length As Object, ByVal tid As Object, ByVal cal As Short) As Byte
		Dim res As Object
		
		' cal 1 uses the (key1 + length) Xor (key2 + tid) form, and any other value uses (key1 Xor
		' tid) + (key2 Xor length). Both add statKey.
		If cal = 1 Then
			res = ((key1 + length) Xor (key2 + tid)) + statKey
		Else
			res = ((key1 Xor tid) + (key2 Xor length)) + statKey
		End If
		
		' Reduced by repeated subtraction into 0 to 255. A negative value makes CByte raise an
		' error, which reaches the caller because there is no handler here.
		While res > 255
			res = res - 256
		End While
		HashAlgo = CByte(res)
	End Function
	
	Sub Sum(ByVal res1 As Object, ByVal res2 As Object, ByVal res3 As Object, ByVal res4 As Object)
		
		Dim res As Integer
		
		res1 = CInt(res1)
		res2 = CInt(res2)
		res3 = CInt(res3)
		res4 = CInt(res4)
		
		res = res1 + res2 + res3 + res4
		
		While res > 255
			res = res - 256
		End While
		
		' The only effect is on gSessionId. For example, 100 + 200 + 50 + 10 = 360, which reduces
		' to 104.
		gSessionId = CByte(res)
	End Sub
	
	Public Sub ValidateWirelessInformation(ByRef parent As Object)
		
		Dim iWInfoCBlock As Short
		
		On Error GoTo HandleCalcRPSCRCError
		
		' gWirelessCBlock starts at 22, outside the 0 to 20 block range. It stays there when no
		' checked block differs or when auto-sync is on.
		gWirelessData = 0
		gWirelessCBlock = 22
		If Not gAutoSync Then
			' gChkDiff has to be filled by CompareCBlockChksums first. Blocks 0, 8, 9, 14 and 15
			' are checked in that order, and each differing one is fetched, so gWirelessCBlock
			' ends at the last differing block.
			If gChkDiff(0) Then
				gWirelessCBlock = 0
				iWInfoCBlock = 0
				Call GetEZWirelessData(iWInfoCBlock, parent)
			End If
			
			If gChkDiff(8) Then
				gWirelessCBlock = 8
				iWInfoCBlock = 8
				Call GetEZWirelessData(iWInfoCBlock, parent)
			End If
			
			If gChkDiff(9) Then
				gWirelessCBlock = 9
				iWInfoCBlock = 9
				Call GetEZWirelessData(iWInfoCBlock, parent)
			End If
			
			If gChkDiff(14) Then
				gWirelessCBlock = 14
				iWInfoCBlock = 14
				Call GetEZWirelessData(iWInfoCBlock, parent)
			End If
			
			If gChkDiff(15) Then
				gWirelessCBlock = 15
				iWInfoCBlock = 15
				Call GetEZWirelessData(iWInfoCBlock, parent)
			End If
		End If
HandleCalcRPSCRCExit:
		On Error Resume Next
		Exit Sub
		
HandleCalcRPSCRCError:
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CalcRPSCRC()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleCalcRPSCRCExit
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : IncrementalRecvStart
	' DateTime  : 7/18/2008
	'---------------------------------------------------------------------------------------
	Public Sub IncrementalRecvStart()
		Dim ObjDatFileOps As RAMV.DatFileIntegration.DatFileOperations

		On Error GoTo HandleIncrementalRecvStartError
		ObjDatFileOps = New RAMV.DatFileIntegration.DatFileOperations
		' Creates the temp file under the same name that InsertResponse later writes received
		' blocks into.
		Call ObjDatFileOps.CreateTempDat(gPanelGUID, "Temp_IncrRecv.Dat")
HandleIncrementalRecvStartExit:
		On Error Resume Next
		Exit Sub

HandleIncrementalRecvStartError:
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "IncrementalRecvStart()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleIncrementalRecvStartExit
	End Sub
	
	'---------------------------------------------------------------------------------------
	' Procedure : IncrementalRecvStop
	' DateTime  : 7/18/2008
	'---------------------------------------------------------------------------------------
	Public Sub IncrementalRecvStop()
		Dim ObjDatFileOps As RAMV.DatFileIntegration.DatFileOperations

		On Error GoTo HandleIncrementalRecvStopError
		ObjDatFileOps = New RAMV.DatFileIntegration.DatFileOperations
		' A running incremental receive keeps its temp file, reports the save as completed and
		' clears the flag. Otherwise the temp file is deleted.
		If gbStartIncrRecv Then
			Call DSCommEvent(eEventCodes.evSaveCompleted, "Incremental Save", "-1")
			gbStartIncrRecv = False
		Else
			Call ObjDatFileOps.DeleteTempDatFile("Temp_IncrRecv.Dat")
		End If
		ObjDatFileOps = Nothing

HandleIncrementalRecvStopExit:
		On Error Resume Next
		Exit Sub

HandleIncrementalRecvStopError:
		gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "IncrementalRecvStop()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		Resume HandleIncrementalRecvStopExit
	End Sub
End Module
