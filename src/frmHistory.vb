' Shows a modal dialog that pulls a device's event history in batches and reports each batch to
' the host control. The flow is Display opens the dialog, cmdOK_Click sends the first event-log
' request, and ResponseReceived handles each reply. Each reply saves a resume timestamp in the PIF
' store and either asks for the next batch or ends the session. The handlers share m_iStatus,
' m_HistoryEventCount and m_PrevTimestamp, and m_iStatus equal to 2 stops further requests.
' Teardown tells the control the screen is leaving, aborts this form's queued messages and drops
' its GUID registration.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports NET_RpsTLB
Friend Class frmHistory
    Inherits System.Windows.Forms.Form
    '//*******************************************************************
    '//                             Constants
    '//*******************************************************************
    Private Const mcMODULE_NAME As String = "frmHistory"
    '//*******************************************************************
    '//                         Private variables
    '//*******************************************************************
    Private Const MAX_EVENTS As Short = 15
    ''' <summary>
    ''' Set to 1 by cmdOK_Click while batches are being fetched, and to 2 at load or when Cancel is
    ''' pressed during a fetch; 2 stops ResponseReceived from requesting more batches and makes it
    ''' hide the form.
    ''' </summary>
    Private m_iStatus As Short
    '//*******************************************************************
    '//                           Public variables
    '//*******************************************************************
    Public szGUID As String
    '//*******************************************************************
    '//                        Private methods
    '//*******************************************************************
    '//*******************************************************************
    '//                         Public methods
    '//*******************************************************************
    Private m_HistoryEventCount As Short
    ''' <summary>
    ''' Resume point for the next request, held as eight hex digits ("00000000" to fetch
    ''' everything), built from the last event of the most recent batch.
    ''' </summary>
    Private m_PrevTimestamp As Object
    Private m_FirstTimestamp As Object
    '*****************************************
    Public Function Display() As Object
        ' Any error here is logged, the error number is returned, and execution resumes at
        ' Display_Done so teardown still runs.
        On Error GoTo Display_Error

        'let the control know we want to show the active screen
        Call DSCommEvent(IDSComm.eEventCodes.DSC_DISPLAY_MODE, 0, "-1")

        aniHistory.Open(gRPSPath & "\RtoL.avi")

        ' A first history session has no saved resume point yet, so "current" (since last read) is
        ' disabled and "all" is forced.
        If bFirstSessionHistory Then
            optCurrent.Enabled = False

            'set value to all when first get into this screen
            optAll.Checked = True
        End If

        ' Compact layout before a fetch starts; cmdOK_Click enlarges the frame and form to make
        ' room for the status line and progress bar.
        fraHistory.Top = 0
        fraHistory.Height = VB6.TwipsToPixelsY(1725)
        Me.Height = VB6.TwipsToPixelsY(2125)

        ' Reloads the PIF data so parameter 56, the saved resume timestamp, reflects what the last
        ' session stored.
        Call gPIF.LoadPIF(gPIF.Datfile)

        gPIF.GetParam(56, 0, 1, m_FirstTimestamp)

        ' Blocks until the form is hidden or closed, which happens from Cancel or when
        ' ResponseReceived finishes the history.
        ShowDialog()

        Display = CShort(0)

Display_Done:
        On Error Resume Next
        ' Teardown runs after the modal loop returns on success, and also after the error path
        ' resumes here.
        FormHistoryClose()

        Exit Function
Display_Error:
        Display = Err.Number

        Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()

        Resume Display_Done

        Exit Function
    End Function
    '*****************************************
    '
    ' Name:         cmdCancel_Click
    '
    ' Description:  Event procedure for command button click
    '
    ' Inputs:       None.
    '
    '*****************************************
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo cmdCancel_Click_Error
        '
        Dim oQueue As frmMsgQueue
        Dim msg As clsMessage

        '// If a message is outstanding for this form, set flag to
        '// start closing upon acknowledgement

        If (Not (FQueue Is Nothing)) Then
            oQueue = FQueue
            ' The caption differs from its initial string only after cmdOK_Click has changed it,
            ' meaning a fetch is in progress.
            If cmdCancel.Text <> GetMultiString(108) Then
                msg = oQueue.CurrentMessage
                If Not msg Is Nothing Then
                    ' A request of this form is still pending, so the form is not hidden yet;
                    ' m_iStatus = 2 makes ResponseReceived stop fetching and hide it when the
                    ' reply arrives.
                    If msg.OwnerName = Me.Name Then
                        m_iStatus = 2
                        cmdCancel.Enabled = False
                        GoTo cmdCancel_Click_Done
                    End If
                End If
            End If
            oQueue = Nothing
        End If
        '// No other callbacks outstanding
        Me.Hide()
cmdCancel_Click_Done:
        On Error Resume Next
        msg = Nothing
        '
        Exit Sub
        '
cmdCancel_Click_Error:
        Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdCancel_Click()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        '
        Resume cmdCancel_Click_Done
        '
        Exit Sub
    End Sub
    '*****************************************
    '
    ' Name:         cmdOK_Click
    '
    ' Description:  Event procedure for command button click
    '
    ' Inputs:       None.
    '
    '*****************************************
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim ret As Integer

        On Error GoTo cmdOK_Click_Error

        ' Expands the layout and shows progress before the first request; the remaining batches
        ' are requested from ResponseReceived.
        aniHistory.Play()

        cmdOK.Enabled = False
        cmdCancel.Text = GetMultiString(302)
        Me.lblStatus.Text = GetMultiString(982)
        fraHistory.Top = VB6.TwipsToPixelsY(570)
        fraHistory.Height = VB6.TwipsToPixelsY(2450)
        Me.Height = VB6.TwipsToPixelsY(3525)

        m_iStatus = 1
        m_HistoryEventCount = 0

        If optCurrent.Checked Then
            MakeCallback("HISTORY_CURRENT", Nothing, Nothing)
            ' Current mode resumes from the timestamp saved in PIF parameter 56 by the previous
            ' session.
            ret = gPIF.GetParam(56, 0, 1, m_PrevTimestamp)
            ret = SMGetEventlog(m_PrevTimestamp, Me, 5, False)
        Else
            MakeCallback("HISTORY_ALL", Nothing, Nothing)
            ' All mode starts from a zero timestamp so the whole log is requested.
            m_PrevTimestamp = "00000000"
            ret = SMGetEventlog(m_PrevTimestamp, Me, 5, False)
        End If

        ' A nonzero return means the request could not be sent; the raised error is logged and the
        ' Done block then disconnects because ret is still nonzero.
        If ret <> 0 Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If
cmdOK_Click_Done:
        On Error Resume Next
        '// Disconnect from serial port if connected
        If ret <> 0 Then
            Call Disconnect(0, 48, 5)
        End If
        '
        Exit Sub
        '
cmdOK_Click_Error:
        lErrNumber = Err.Number
        Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdOK_Click()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        '
        Resume cmdOK_Click_Done
        '
        '
        Exit Sub
    End Sub
    ''' <summary>
    ''' Handles one event-log reply. Event records start at byte 22 of msg.Data, each 12 bytes long,
    ''' with at most 16 per reply. The loop checks offsets 0, 12, … 180, so a reply needs at least
    ''' 204 bytes. A record whose first two bytes are both 255 ends the list.
    ''' </summary>
    Public Sub ResponseReceived(ByRef msg As clsMessage)
        Dim unblockHistory As Boolean
        On Error GoTo ResponseReceived_Error
        '
        Dim sz_BytesRead As Object
        Dim s_BytesRead() As Byte
        Dim Status As Short
        Dim i As Short
        Dim lastEvent As Short
        Dim blockTime As Short
        Dim ret As Integer

        ' Replies are routed to every listener, so any message owned by another form is ignored.
        If msg.OwnerName <> Me.Name Then Exit Sub

        Call DebugPrint("Callback to " & Me.Name)

        sz_BytesRead = msg.Data

        If IsNothing(sz_BytesRead) Then
            Err.Raise(ERR_CONNECTION_TERMINATED)
        End If

        Select Case msg.Name

            Case "Get Eventlog"

                Status = 0
                ' Counts replies, not events; reply n covers events (n-1)*16+1 onward.
                m_HistoryEventCount += 1

                Me.lblStatus.Text = GetMultiString(984)
                System.Windows.Forms.Application.DoEvents()

                ReDim s_BytesRead(191)

                progressbar.Min = 0
                ' The maximum of 512 equals 32 replies of 16 events, which is the cap enforced
                ' below; the value is set to count*16, e.g. reply 3 gives 48.
                progressbar.Max = 512
                progressbar.Visible = True

                'figure out how many events we received
                For blockTime = 0 To 191 Step 12
                    If Not (sz_BytesRead(blockTime + 22) = 255 And sz_BytesRead(blockTime + 22 + 1) = 255) Then
                        Status += 1
                    Else
                        Exit For
                    End If
                Next blockTime

                'have something
                If (Status <> 0) Then

                    ' Keeps only the valid records, e.g. Status 3 gives bytes 0..35 copied from
                    ' msg.Data offsets 22..57.
                    ReDim s_BytesRead((Status * 12) - 1)

                    For i = 0 To UBound(s_BytesRead)
                        s_BytesRead(i) = sz_BytesRead(i + 22)
                    Next i

                    '// Sendback information to indicate new information has been saved
                    DSCommEvent(IDSComm.eEventCodes.DSC_EVENT_RECEIVED, s_BytesRead, "-1")

                    ' Bytes 8..11 of the last record hold its timestamp; for Status 3, lastEvent =
                    ' 2*12+8 = 32, so bytes 32..35 are read.
                    lastEvent = ((Status - 1) * 12) + 8

                    'music always plays the events in reverse so the received timestamp is really the last time stamp
                    m_PrevTimestamp = ""
                    For i = 0 To 3
                        ' Each byte is padded to two hex digits, e.g. 10 becomes "0A", so the
                        ' timestamp is always eight characters long.
                        If Len(Hex(s_BytesRead(lastEvent))) = 1 Then
                            m_PrevTimestamp = m_PrevTimestamp & 0 & Hex(s_BytesRead(lastEvent))
                        Else
                            m_PrevTimestamp = m_PrevTimestamp & Hex(s_BytesRead(lastEvent))
                        End If
                        lastEvent += 1
                    Next i

                    progressbar.Value = m_HistoryEventCount * 16

                    'want to save back to the pif pages
                    ret = gPIF.SetParam(56, 0, 1, m_PrevTimestamp)
                    ' A nonzero SetParam result is raised as the error number and ends the session
                    ' through the error handler.
                    If ret Then
                        Err.Raise(ret)
                    End If

                End If
                'need to deal with every 16th event
                If (Status > 0 And Status < 16) Or (Status = 0 And m_HistoryEventCount > 1) Or (Status = 16 And m_HistoryEventCount = 32) Then

                    progressbar.Value = progressbar.Max

                    'end of history

                    aniHistory.Stop()
                    m_FirstTimestamp = m_PrevTimestamp
                    'want to save back to the pif pages
                    gPIF.SetParam(56, 0, 1, m_FirstTimestamp)
                    'Save the pif file for reuse by other sessions
                    If Not (gPIF Is Nothing) Then
                        ' The saved file carries the new resume timestamp into later sessions
                        ' through the PIF load in Display.
                        gPIF.SavePIF(gRPSInstalledPath & "\tempdat.000")
                    End If
                    MakeCallback("HISTORY_END", (m_HistoryEventCount - 1) * 16 + Status, Nothing)

                    bFirstSessionHistory = False
                    Me.lblStatus.Text = GetMultiString(537)
                    System.Windows.Forms.Application.DoEvents()

                    ' Leaves the completion message visible for two seconds before hiding the
                    ' form, which ends ShowDialog in Display.
                    System.Threading.Thread.Sleep(2000)
                    Me.Hide()
                ElseIf Status = 0 And m_HistoryEventCount = 1 Then
                    bFirstSessionHistory = False
                    aniHistory.Stop()
                    Me.lblStatus.Text = GetMultiString(983)
                    MakeCallback("HISTORY_END", 0, Nothing)
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(2000)
                    Me.Hide()
                ElseIf Status >= 16 And m_HistoryEventCount <= 32 And m_iStatus <> 2 Then
                    ret = SMGetEventlog(m_PrevTimestamp, Me, 5, False)
                    If ret <> 0 Then
                        Err.Raise(ERR_CONNECTION_TERMINATED)
                    End If
                End If

        End Select
        '
ResponseReceived_Done:
        On Error Resume Next
        '
        If unblockHistory Then
            ' unblockHistory is set only by the error handler, so any failure while handling a
            ' reply disconnects from the device.
            Call Disconnect(0, 48, 5)
        Else
            ' A cancel request made while a reply was pending is carried out here, once that reply
            ' has arrived.
            If m_iStatus = 2 Then
                Me.Hide()
            End If
        End If
        '
        Exit Sub
        '
ResponseReceived_Error:
        lErrNumber = Err.Number
        unblockHistory = True
        Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResponseReceived()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        '
        Resume ResponseReceived_Done
        '
        Exit Sub
    End Sub
    '*****************************************
    '
    ' Name:         VBLM_SetProperties
    '
    ' Description:  Supports Multilingual by setting the properties
    '               of the objects from Resource file.
    '
    ' Inputs:       None.
    '
    '*****************************************
    Private Sub VBLM_SetProperties()

        '// Supports Multilingual set all the visible objects properties at runtime
        On Error Resume Next
        Me.Text = GetMultiString(269)
        Me.cmdOK.Text = GetMultiString(109)
        cmdCancel.Text = GetMultiString(108)
        Me.lblStatus.Text = GetMultiString(274)
        ' Errors in the rest of this routine are no longer ignored and pass to the caller.
        On Error GoTo 0

        'frames
        Me.fraRange.Text = GetMultiString(270)

        'option buttons
        Me.optCurrent.Text = GetMultiString(271)
        Me.optAll.Text = GetMultiString(272)
    End Sub

    Private Sub optAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAll.CheckedChanged
        If eventSender.Checked Then

        End If
    End Sub

    Private Sub frmHistory_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Applies the shared font, localized captions and icon, then centres the form on the
        ' primary screen by converting to twips and back.
        Dim FontObj As New RPSFont.clsFont

        FontObj.SetFont(Controls)

        VBLM_SetProperties()

        Me.Icon = New System.Drawing.Icon(App_Icon)

        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        ' Starts idle, so Cancel before OK simply hides the form.
        m_iStatus = 2
    End Sub
    '*****************************************
    '
    ' Name:         Form_Unload
    '
    ' Description:  Event procedure for form unload.
    '
    ' Inputs:       None.
    '
    '*****************************************
    Private Sub FormHistoryClose()
        ' Resume Next in the handler continues with the next teardown step after logging, so one
        ' failing step does not skip the others.
        On Error GoTo Form_Unload_Error

        'stop the animation
        aniHistory.Stop()
        'let the control know we are leaving this screen
        Call DSCommEvent(IDSComm.eEventCodes.DSC_EXIT_MODE, 0, "-1")

        If (Not FQueue Is Nothing) Then
            ' Drops any request still queued for this form so no later reply targets a form that
            ' has left.
            FQueue.AbortQueuedMsgOwnedBy(Me.Name)
        End If
        RemoveGUIDObject(szGUID)

Form_Unload_Done:
        On Error Resume Next
        '
        Exit Sub
        '
Form_Unload_Error:
        Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        '
        Resume Next
        '
        Exit Sub
    End Sub

    ''' <summary>
    ''' Performs the same teardown as FormHistoryClose when the window is actually closed.
    ''' </summary>
    Private Sub frmHistory_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        On Error GoTo Form_Unload_Error

        'stop the animation
        aniHistory.Stop()
        'let the control know we are leaving this screen
        Call DSCommEvent(IDSComm.eEventCodes.DSC_EXIT_MODE, 0, "-1")

        If (Not FQueue Is Nothing) Then
            FQueue.AbortQueuedMsgOwnedBy(Me.Name)
        End If
        RemoveGUIDObject(szGUID)

Form_Unload_Done:
        On Error Resume Next
        '
        Exit Sub
        '
Form_Unload_Error:
        Call gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        '
        Resume Next
        '
        Exit Sub
    End Sub
    '*****************************************
    '//*******************************************************************
    '// End of Module
    '//*******************************************************************
    Private Sub Form_Initialize_Renamed()
        ' Registers the form in the GUID object list; teardown removes it again using szGUID.
        Call AddGUIDObject(Me)
    End Sub
	Public Sub New()
		MyBase.New()
		' The first instance becomes the shared default instance when DefInstance is creating it,
		' or when this form's type declares the assembly entry point.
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
		InitializeComponent()
		' Every instance is added to the shared forms list before registration runs.
		FormsCollection.FormsList.Add(Me)
		Form_Initialize_Renamed()
	End Sub
	#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmHistory
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Returns the shared instance and creates a new one if none exists or the last one was
	''' disposed; the flag set around the constructor call makes New store itself as the default.
	''' </summary>
	Public Shared Property DefInstance() As frmHistory
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmHistory
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
	#End Region 
End Class
