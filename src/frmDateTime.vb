' A dialog that shows a connected panel's date and time and lets the user read the panel's clock
' or send a date to it. Display sets the OK button from gEnableRP, clears the panel labels and
' shows the form modally. Both buttons send a request and disable themselves; the reply comes back
' through ResponseReceived, which checks that this form owns the message and then either parses
' the panel's clock or confirms the change. A timer shows the current host time, and closing the
' form aborts this form's queued messages and drops the GUID registration made at construction.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports NET_ErrorObject.ErrorObject
Friend Class frmDateTime
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Lazily created shared instance handed out by DefInstance; a constructor call stores itself
	''' here only while DefInstance is building it, or when this form is the entry point's type.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmDateTime
	Private Shared m_InitializingDefInstance As Boolean

	Const mcMODULE_NAME As String = "frmDateTime"
	''' <summary>
	''' Host time captured when OK is pressed; ResponseReceived passes it to MakeCallback on an
	''' acknowledgement, so the callback gets the time of the click, not the time of the reply.
	''' </summary>
	Dim mDate As Object
	
	''' <summary>
	''' Passed to RemoveGUIDObject when the form closes, pairing with the AddGUIDObject(Me) call
	''' made during construction.
	''' </summary>
	Public szGUID As String
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		' Every instance, default or not, is added to the shared forms list.
		FormsCollection.FormsList.Add(Me)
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
		' Runs after InitializeComponent so the form is fully built before AddGUIDObject registers
		' it.
		Form_Initialize_Renamed()
	End Sub

	Public Shared Property DefInstance() As frmDateTime
		Get
			' A disposed default instance is replaced, so callers never get back a form that can
			' no longer be shown.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmDateTime()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmDateTime)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		On Error Resume Next
		
		Dim DateATime As Object
		DateATime = CreateObject("DateConversions.CDate")
		
		' Format "s" gives the seconds without a leading zero, so this matches only on a tick that
		' lands in second 0 of a minute, and the calendar is refreshed at most once per such tick.
		If CShort(VB6.Format(TimeOfDay, "s")) = 0 Then
			'At this point when seconds are 0
			'   we will update the system Calendar
			Calendar1.Value = Today
		End If
		
		' Seconds are passed as 0, so the displayed time has minute resolution; with Resume Next,
		' a failure in the date object leaves the previous text in place.
		txtCurrentSystemTime.Text = DateATime.BuildTimeString(Hour(Now), Minute(Now), 0)
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Closing the modal form ends ShowDialog in Display (under Mono, Hide would leave the
		' calling form disabled).
		Me.Close()
	End Sub
	
	Private Sub frmDateTime_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		On Error GoTo Form_Unload_Error
		' Queued messages are tagged by form name, the same name ResponseReceived compares against
		' msg.OwnerName.
		If Not (FQueue Is Nothing) Then
			Call FQueue.AbortQueuedMsgOwnedBy(Me.Name)
		End If
		
		RemoveGUIDObject(Me.szGUID)
		
		On Error Resume Next
		
		Exit Sub
		
Form_Unload_Error: 
		
		' After logging, Resume Next continues at the step after the failing one, so
		' RemoveGUIDObject is still attempted if the abort fails.
		Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		Call gErrObj.LogError()
		gErrObj.Clear()
		
		Resume Next
	End Sub
	
	
	Private Sub Form_Initialize_Renamed()
		AddGUIDObject(Me)
	End Sub
	
	
	Private Sub frmDateTime_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		Dim FontClass As RPSFont.clsFont = New RPSFont.clsFont
		FontClass.SetFont(Me.Controls)
		VBLM_SetProperties()
		'Center frmDatetime on the screen
		Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
	End Sub
	
	Public Sub Display()
		' set the current system date on the screen and show the form
		
		On Error GoTo ErrorHandler
		
		' Only the OK button depends on gEnableRP; the read button keeps whatever state it already
		' had.
		If gEnableRP Then
			cmdOK.Enabled = True
		Else
			cmdOK.Enabled = False
		End If
		
		fraSystemDateTime.Enabled = False
		Calendar1.Value = Today
		
		' Cleared so that values read from a panel during an earlier showing are not shown again.
		lblCurrentDate.Text = ""
		lblCurrentTime.Text = ""
		' Blocks until the form closes; execution then falls into NormalExit, which closes it
		' again and ignores any error.
		Me.ShowDialog()
		
NormalExit: 
		
		On Error Resume Next
		Me.Close()
		Exit Sub
		
ErrorHandler: 
		
		Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		Call gErrObj.LogError()
		gErrObj.Clear()
		
		' The error path also goes through NormalExit, so a failure still closes the form.
		Resume NormalExit
		
	End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error GoTo ErrorHandler

        'Write the new date to the panel
        Dim i As Integer
        Dim mTempDate As Date

        ' Write Panel Date/Time To The Panel

        cmdOK.Enabled = False
        ' Both buttons stay disabled until ResponseReceived gets an acknowledgement; if an error
        ' is raised here, they stay disabled.
        cmdGetCurrentDateTimeFromPanel.Enabled = False

        mTempDate = #1/1/2004#

        Calendar1.Value = Today


        ' Captured before the write so that the later acknowledgement can report this exact
        ' moment.
        mDate = Now

        Call WritePanelDate(Me, False)

        ' Enable Read/Write Once Response Has Been Received


ExitOK_Click:
        On Error Resume Next

        If i <> 0 Then
            Call Disconnect(0, 48, 5)
        End If

        Exit Sub

ErrorHandler:

        lErrNumber = Err.Number

        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdOK_Click()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitOK_Click

    End Sub

    Private Sub cmdGetCurrentDateTimeFromPanel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGetCurrentDateTimeFromPanel.Click
        'The panel's answer is handled in ResponseReceived

        On Error GoTo ErrorHandler

        ' Get Panel Time from the Panel
        cmdOK.Enabled = False
        cmdGetCurrentDateTimeFromPanel.Enabled = False

        Dim i As Integer

        ' A nonzero result is treated as a failure: the raise logs it, and the exit block then
        ' disconnects because i is still nonzero, leaving both buttons disabled.
        i = SMReqPanelDateTime(Me, 5, False)

        If i <> 0 Then
            Err.Raise(vbObjectError + 5001)
        End If

ExitGetCurrentDateTimeFromPanel_Click:
        On Error Resume Next

        If i <> 0 Then
            Call Disconnect(0, 48, 5)
        End If

        Exit Sub

ErrorHandler:

        lErrNumber = Err.Number

        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdGetCurrentDateTimeFromPanel_Click()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitGetCurrentDateTimeFromPanel_Click

    End Sub

		
	Private Sub ReadPanelDateTime(ByRef Response As Object)
		On Error GoTo ErrorHandler
		
		Dim MDay As Byte
		Dim MMonth As Byte
		Dim MYear As Integer
		Dim MHours As Byte
		Dim MMinutes As Byte
		
		' Fixed offsets in the reply: day at 22, month at 23, year built by MakeLong from bytes 24
		' and 25, hours at 26 and minutes at 27.
		MDay = Response(22)
		MMonth = Response(23)
		MYear = MakeLong(Response(24), Response(25))
		MHours = Response(26)
		MMinutes = Response(27)
		
		Dim DateATime As Object
		DateATime = CreateObject("DateConversions.CDate")
		lblCurrentDate.Text = DateATime.BuildDate(MDay, MMonth, MYear)
		lblCurrentTime.Text = DateATime.BuildTimeString(MHours, MMinutes, 0)
		
		Calendar1.Value = Today
		' The buttons are re-enabled only after a successful parse; a short or malformed reply
		' goes to the handler and leaves them disabled.
		cmdGetCurrentDateTimeFromPanel.Enabled = True
		cmdOK.Enabled = True
		
ExitReadPanelDateTime: 
		On Error Resume Next
		
		Exit Sub
		
ErrorHandler: 
		
		Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ReadPanelDateTime()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		Call gErrObj.LogError()
		gErrObj.Clear()
		
		Resume ExitReadPanelDateTime
	End Sub
	
	
    Public Sub ResponseReceived(ByRef msg As clsMessage)
        'The message passed to this routine is a valid response received from the panel

        Dim Response As Object
        Dim DisconnectErr As Boolean

        On Error GoTo ResponseReceivedErrHandler

        ' verify message is ours

        If msg.OwnerName <> Me.Name Then Exit Sub

        DebugPrint("Callback to " & Me.Name)

        Response = msg.Data
        If IsNothing(Response) Then
            ' shouldn't happen, but if it does, throw another error
            Err.Raise(vbObjectError + 5001)
        End If

        ' Message names other than these two are ignored, and the buttons stay as they were.
        Select Case msg.Name
            Case "Request Panel Date"
                Call ReadPanelDateTime(Response)
            Case "Change Panel Date"
                ' If the code reaches this point, there should be a result into the array
                ' named Response. Raise an error if the value of the Response does not
                ' equal a cmdAck.
                If Response(14) <> ECommands.cmdAck Then
                    Err.Raise(vbObjectError + 5001)
                Else
                    ' The callback runs only after the panel acknowledges the change.
                    Call MakeCallback("SET_TIME", mDate, Nothing)
                    cmdOK.Enabled = True
                    cmdGetCurrentDateTimeFromPanel.Enabled = True

                End If

        End Select

ExitResponseReceived:
        On Error Resume Next

        ' DisconnectErr is set only in the handler, so the form disconnects and hides only after a
        ' failed or invalid reply.
        If DisconnectErr Then
            Call Disconnect(0, 48, 5)

            ' close this form now ...
            Me.Hide()

        End If

        Exit Sub

ResponseReceivedErrHandler:

        lErrNumber = Err.Number

        DisconnectErr = True

        Call gErrObj.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResponseReceived()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        Call gErrObj.LogError()
        gErrObj.Clear()

        Resume ExitResponseReceived
    End Sub
	
	
	Private Sub VBLM_SetProperties()
		On Error Resume Next
		
		' Captions come from the string table by number; 165 is used for both the frame and
		' Label2.
		Me.Text = GetMultiString(164)
		fraSystemDateTime.Text = GetMultiString(165)
		Label4.Text = GetMultiString(166)
		Label2.Text = GetMultiString(165)
		cmdCancel.Text = GetMultiString(108)
		cmdOK.Text = GetMultiString(167)
		fraCurrent.Text = GetMultiString(168)
		cmdGetCurrentDateTimeFromPanel.Text = GetMultiString(169)
		Label1.Text = GetMultiString(170)
		Label3.Text = GetMultiString(1497)
		
		On Error GoTo 0
	End Sub
End Class
