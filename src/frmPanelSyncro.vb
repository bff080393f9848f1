' Presents a panel synchronization dialog and handles the panel replies that drive a sync check.
' Replies arrive through ResponseReceived and are filtered to messages owned by this form's name.
' A total-CRC mismatch leads to a checksum and timestamp request, and those results plus the
' wireless-data scan decide whether to show the dialog, auto-sync or end the check. The user's
' choice, or the timestamp comparison in auto-sync, is written into the shared gDataFlowDirection
' entries 0 to 20 and into gFlowDirection before PerformPanelSyncronization runs. m_iStatus
' records the outcome, and a value of 2 makes the Closed handler clear the directions again.
Option Strict Off
Option Explicit On


Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports NET_CommEz200.modGlobals
Imports NET_CommEz200.modFunctions
Imports NET_RpsTLB

Friend Class frmPanelSyncro
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Module name written into every error logged by this form.
    ''' </summary>
    Private Const mcMODULE_NAME As String = "frmPanelSyncro"

    ''' <summary>
    ''' Created on the first reply, with its size taken from the last element of the array that
    ''' ItemPrep fills.
    ''' </summary>
    Private mSyncList As Object
    ''' <summary>
    ''' Outcome flag: Load and a completed sync set 1, and cancel sets 2, which the Closed handler
    ''' checks.
    ''' </summary>
    Private m_iStatus As Short

    ''' <summary>
    ''' Passed to CompareCRC in the "Request Total CRC" reply, and read later to choose between
    ''' showing the dialog and running auto-sync.
    ''' </summary>
    Private bDifferent As Boolean
    Public szGUID As String 'Needed for message queued wait states.
    'Match Reply to Request.  Client GUID Object
    '  will persist for life of form.

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		' When DefInstance is building the instance, the flag makes this object the default;
		' otherwise only the start-up form claims that role.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Registration happens after InitializeComponent, so the controls already exist when
        ' AddGUIDObject receives the form.
        FormsCollection.FormsList.Add(Me)

        Form_Initialize_Renamed()
	End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmPanelSyncro
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Recreates the form whenever the stored instance is missing or disposed. The flag makes the
	''' constructor store the new object as the default.
	''' </summary>
	Public Shared Property DefInstance() As frmPanelSyncro
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmPanelSyncro()
				m_InitializingDefInstance = False
			End If
			Return m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmPanelSyncro)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

    ''' <summary>
    ''' Raises the sync-check event and readies the choices. It then shows the form modelessly, with
    ''' ClientCallback as owner.
    ''' </summary>
    Public Sub Display(Optional ByRef istatus As Short = 0)
        On Error GoTo L1
        DSCommEvent(IDSComm.eEventCodes.EventSyncCheck, 0, "-1")
        txtSyncMessage.Text = GetMultiString(986)
        optRecvPanel.Enabled = True
        optSendPanel.Enabled = True
        set_top_most(Me, True)
        ' Show returns without waiting for a button, so istatus gets m_iStatus as it stands then.
        ' The first Show runs Load, which sets it to 1.
        Me.Show(ClientCallback)
        istatus = m_iStatus

L0:
        On Error Resume Next
        Exit Sub
' Logs the error and resumes at L0, which leaves the sub quietly.
L1:
        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Clears every per-block direction and marks the whole flow as cancelled before ending the
    ''' sync check.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo L1
        Dim I As Short

        For I = 0 To 20
            gDataFlowDirection(I) = 0
        Next
        gFlowDirection = eSyncMode.smCancel
        Me.Hide()
        DSCommEvent(IDSComm.eEventCodes.EventSyncCheckEnd, 0, "-1")
        ' Set before Close so the Closed handler sees a cancel and clears the directions again.
        m_iStatus = 2
        Me.Close()

L0:
        On Error Resume Next
        Exit Sub
L1:
        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdCancel_Click()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Turns the selected option into per-block directions: 1 receives from the panel, 2 sends to
    ''' it. Only blocks flagged in gChkDiff get a direction; all others get 0.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo L1
        Dim loCancel As Boolean

        If optNoUpdate.Checked = True Then
            gMode = eSyncMode.smCancel
            ' The no-update path reuses the cancel handler, which also closes the form.
            cmdCancel_Click(cmdCancel, New System.EventArgs())
        ElseIf optRecvPanel.Checked = True Then
            Dim I As Short

            gMode = eSyncMode.smRecv
            For I = 0 To 20
                If gChkDiff(I) = True Then
                    gDataFlowDirection(I) = 1
                Else
                    gDataFlowDirection(I) = 0
                End If
            Next
            gFlowDirection = eSyncMode.smRecv
            ' The dialog is hidden before the synchronization starts, but it stays open.
            Me.Hide()
            Call PerformPanelSyncronization()
            m_iStatus = 1
        ElseIf optSendPanel.Checked = True Then
            Dim I As Short

            gMode = eSyncMode.smSend
            For I = 0 To 20
                If gChkDiff(I) = True Then
                    gDataFlowDirection(I) = 2
                Else
                    gDataFlowDirection(I) = 0
                End If
            Next
            gFlowDirection = eSyncMode.smSend
            Me.Hide()
            Call PerformPanelSyncronization()
            m_iStatus = 1
        End If

L0:
        On Error Resume Next
        ' loCancel is only set by the error handler, so any failure during the choice or the sync
        ' ends with a disconnect.
        If loCancel = True Then Call Disconnect(0, 48, 5)
        Exit Sub
L1:
        lErrNumber = Err.Number
        loCancel = True
        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdOK_Click()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()
        Resume L0
    End Sub


    ''' <summary>
    ''' Registers the form as a GUID object; the Closed handler removes it again using szGUID.
    ''' </summary>
    Private Sub Form_Initialize_Renamed()
        Call AddGUIDObject(Me)
    End Sub

    Private Sub frmPanelSyncro_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim lFont As New RPSFont.clsFont
        Call lFont.SetFont(Me.Controls)
        Call VBLM_SetProperties()
        Me.Icon = New System.Drawing.Icon(App_Icon)
        ' Centers the form on the primary screen by round-tripping through twips; e.g. a 400 px
        ' form on a 1024 px screen gets X = (1024 - 400) / 2 = 312.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        ' Default outcome until cancel sets 2.
        m_iStatus = 1
    End Sub
    '
    Private Sub frmPanelSyncro_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' The handler at L0 uses Resume Next, so each remaining cleanup step still runs after one
        ' fails.
        On Error GoTo L0
        Dim I As Short
        If m_iStatus = 2 Then
            For I = 0 To 20
                gDataFlowDirection(I) = 0
            Next
            gFlowDirection = eSyncMode.smCancel
        End If
        ' Drops any queued messages still addressed to this form by name, so no reply reaches a
        ' closed form.
        If Not FQueue Is Nothing Then
            FQueue.AbortQueuedMsgOwnedBy(Me.Name)
        End If
        Call RemoveGUIDObject(szGUID)
        DSCommEvent(IDSComm.eEventCodes.EventSyncCheckEnd, 0, "-1")
        On Error Resume Next
        Exit Sub
L0:
        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()
        Resume Next
        Resume
    End Sub

    ''' <summary>
    ''' Routes each queued reply by msg.Name. Any raised error is logged, and then the connection is
    ''' dropped through Disconnect.
    ''' </summary>
    Public Sub ResponseReceived(ByRef msg As clsMessage)
        On Error GoTo L6
        '
        Dim aDiffParms As Object
        Dim loCancel As Boolean
        Dim lParms As Object
        Dim lReq As Short
        Dim lszErrorMsg As String
        Dim scb, I As Short
        Dim frm As frmDisconnectWarning
        Dim lPanelMsg As clsPanelMsg
        Dim CRCTotal As Integer

        ' Replies owned by other forms are ignored.
        If msg.OwnerName <> Me.Name Then Exit Sub
        '
        DebugPrint("Callback to " & Me.Name)
        '
        lParms = msg.Data
        ' Missing payload data is treated as a terminated connection, which ends in the disconnect
        ' path.
        If IsNothing(lParms) Then Call Err.Raise(ERR_CONNECTION_TERMINATED)
        '
        If IsNothing(mSyncList) Then
            Call ItemPrep(aDiffParms, Nothing, Nothing, Nothing)
            ReDim mSyncList(aDiffParms(UBound(aDiffParms)))
        End If

        Select Case msg.Name
            Case "Request Total CRC"
                ' The panel's total CRC is built from the payload bytes at offsets 22 and 23.
                gPanelCRC = MakeLong(lParms(22), lParms(23))
                ' Compare the panel and RPS total Crc.
                CRCTotal = CompareCRC(bDifferent, Nothing)
                If bDifferent = True Then
                    ' A mismatch requests the per-block checksums and timestamps, which come back
                    ' as "GetChecksumsTimeStamps"; a match ends the check here.
                    Call SMGetChksmsTmp(Me, 5, False)
                Else
                    DSCommEvent(IDSComm.eEventCodes.EventSyncCheckEnd, 0, "-1")
                End If
            Case "PutPanelMinUTC"
                ' Byte 14 of the reply must be the acknowledge command, or the sync is treated as
                ' failed.
                If lParms(14) <> ECommands.cmdAck Then Call Err.Raise(ERR_ERRORINSYNC)
                Call WritePanelDate(Me, True)
            Case "Change Panel Date"
                If lParms(14) <> ECommands.cmdAck Then Call Err.Raise(ERR_ERRORINSYNC)
                m_iStatus = 1
                Call CheckPanelSyncronization(Me)
            Case "Get Wireless Data"
                If lParms(14) <> ECommands.cmdAck Then Call Err.Raise(ERR_ERRORINSYNC)
                ' Finds the original request by the reply's ClientGUID; its first parameter gives
                ' the requested block, compared here against string labels.
                lPanelMsg = GetGUIDObject(msg.ClientGUID)
                lReq = lPanelMsg.MsgParams(1)
                Select Case lReq
                    Case "0"
                        ' Each block has its own byte ranges, offset by 22 into the payload; for
                        ' block 0 that is indexes 86 to 91. Any nonzero byte sets gWirelessData,
                        ' and the flag carries over between replies.
                        For scb = &H40 To &H45
                            If lParms(22 + scb) <> &H0 Then gWirelessData = True
                        Next scb
                    Case "8"
                        For scb = &H6E To &HC2
                            If lParms(22 + scb) <> &H0 Then gWirelessData = True
                        Next scb
                    Case "9"
                        For scb = &H0 To &H6A
                            If lParms(22 + scb) <> &H0 Then gWirelessData = True
                        Next scb
                    Case "14"
                        For scb = &H0 To &H2F
                            If lParms(22 + scb) <> &H0 Then gWirelessData = True
                        Next scb
                        For scb = &H50 To &HC2
                            If lParms(22 + scb) <> &H0 Then gWirelessData = True
                        Next scb
                    Case "15"
                        For scb = &H0 To &H16
                            If lParms(22 + scb) <> &H0 Then gWirelessData = True
                        Next scb
                End Select
                ' Alert the user that there is wireless configuration available and that
                '  the communications port will be disconnected.
                If lReq = gWirelessCBlock Then
                    ' Warns once, after the reply for gWirelessCBlock, if any scanned block held
                    ' wireless data, and then resets the flag.
                    If gWirelessData = True Then
                        lszErrorMsg = GetMultiString(566)
                        lszErrorMsg = ReplaceVariable(lszErrorMsg, "CRLF", vbNewLine)
                        frm = New frmDisconnectWarning
                        Call frm.Display(lszErrorMsg, "", "Warning:")
                    End If
                    gWirelessData = False

                    ' Shows the dialog when data differs without auto-sync, or on the first
                    ' session. Auto-sync instead takes each differing block's direction from
                    ' CompareTimestamps, and otherwise the check simply ends.
                    If (gAutoSync = False And bDifferent = True) Or bFirstSession = True Then
                        gMode = eSyncMode.smCancel
                        Call Display()
                        bFirstSession = False
                    ElseIf gAutoSync = True Then
                        gMode = eSyncMode.smAutoSync
                        For I = 0 To 20
                            If gChkDiff(I) = True Then gDataFlowDirection(I) = CompareTimestamps(I) Else gDataFlowDirection(I) = 0
                        Next
                        gFlowDirection = eSyncMode.smAutoSync
                    Else
                        Call DSCommEvent(IDSComm.eEventCodes.EventSyncCheckEnd, 0, "-1")
                    End If
                    ' Auto-sync performs the transfer here only when the CRCs differed.
                    If bDifferent = True And gAutoSync = True Then Call PerformPanelSyncronization()

                    ' Restores the heartbeat and diagnostic refresh and clears Disconnecting once
                    ' the check is over.
                    FQueue.HeartbeatEnabled(True)
                    FQueue.DiagRefreshEnabled(True)
                    FQueue.Disconnecting = False
                End If
            Case "GetChecksumsTimeStamps"
                '
                ' Since the panel data did not match the buffer, the
                '  data needs to be stored for comparison with the buffer.
                '
                I = 0
                ' Steps by 2 through offsets 0 to 40, giving 21 checksums; e.g. scb = 0 passes
                ' bytes 23 and 22, the reverse order of the total-CRC case.
                For scb = 0 To &H29 Step 2
                    gCBlockChk_Panel(I) = MakeLong(lParms(22 + scb + 1), lParms(22 + scb))
                    I = I + 1
                Next scb

                ' Store timestamp data...row 21
                I = 0
                ' Reads 127 bytes, indexes 64 to 190, directly from the payload without the offset
                ' of 22, and stores each as a hex string.
                For scb = &H40 To &HBE
                    gCBlockTmp_Panel(I) = Hex(lParms(scb))
                    ' Pads to two digits, so a byte of 5 becomes "05" rather than "5".
                    If Len(gCBlockTmp_Panel(I)) = 1 Then
                        gCBlockTmp_Panel(I) = CStr(0) & gCBlockTmp_Panel(I)
                    End If
                    I = I + 1
                Next scb
                '
                Call CompareCBlockChksums(Me, False)
                Call DSCommEvent(IDSComm.eEventCodes.EventSyncCheck, 0, "-1")
                Call ValidateWirelessInformation(Me)

                ' When gWirelessCBlock equals &H16, the same decision as the wireless branch runs
                ' here, without waiting for a wireless-data reply.
                If gWirelessCBlock = &H16 Then
                    If (gAutoSync = False And bDifferent = True) Or _
                        bFirstSession = True Then
                        gMode = eSyncMode.smCancel
                        Call Display()
                        bFirstSession = False
                    ElseIf gAutoSync = True Then
                        For I = 0 To 20
                            If gChkDiff(I) = True Then
                                gDataFlowDirection(I) = CompareTimestamps(I)
                            Else
                                gDataFlowDirection(I) = 0
                            End If
                        Next
                        gFlowDirection = eSyncMode.smAutoSync
                        gMode = eSyncMode.smAutoSync
                    Else
                        DSCommEvent(IDSComm.eEventCodes.EventSyncCheckEnd, 0, "-1")
                    End If
                    If bDifferent = True And gAutoSync = True Then Call PerformPanelSyncronization()

                    FQueue.HeartbeatEnabled(True)
                    FQueue.DiagRefreshEnabled(True)
                    FQueue.Disconnecting = False
                End If
        End Select

L5:
        On Error Resume Next
        lPanelMsg = Nothing
        If loCancel = True Then Call Disconnect(0, 48, 5)
        Exit Sub
        '
L6:
        ' Records the error number and flags the disconnect that runs at L5.
        lErrNumber = Err.Number
        loCancel = True
        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResponseReceived()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()
        Resume L5
        Resume
    End Sub
    '
    Private Sub VBLM_SetProperties()
        ' A missing localized string must not stop the form from loading, so errors are skipped
        ' while captions are set.
        On Error Resume Next    '... who cares

        Me.Text = GetMultiString(291)    'Panel Synchronization
        optNoUpdate.Text = GetMultiString(293)
        optRecvPanel.Text = GetMultiString(294)
        optSendPanel.Text = GetMultiString(295)
        cmdOK.Text = GetMultiString(124)
        cmdCancel.Text = GetMultiString(125)
        ' Restores normal error handling once the captions are set.
        On Error GoTo 0

End Sub
End Class
