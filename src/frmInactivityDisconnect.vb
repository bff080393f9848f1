' Shows a modal countdown that warns of a disconnect for inactivity and reports the user's choice
' to the caller. Display beeps five times and reads the timeout in seconds from the registry,
' storing 30 if none is set. It then fills the progress bar with that value, starts a 100 ms timer
' and blocks in ShowDialog. Each tenth tick takes one from the bar; at zero the form makes the
' PANEL_INACTIVITY callback, records a timeout and closes. The two buttons record their own status
' and close, and Display hands the recorded status back through Cancel.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmInactivityDisconnect
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The DefInstance getter builds a new form whenever this is Nothing or disposed, so callers
	''' always get a usable instance.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmInactivityDisconnect
	Private Shared m_InitializingDefInstance As Boolean
	
	Private Const mcMODULE_NAME As String = "frmInactivityDisconnect"
	
	''' <summary>
	''' Preset to 6 before the dialog opens, so closing the window by any other route reports the
	''' same as Cancel.
	''' </summary>
	Private m_iStatus As Short 'the return value
	Private MAXTIME As Short
	
	Public Shared Property DefInstance() As frmInactivityDisconnect
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmInactivityDisconnect()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmInactivityDisconnect)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	Public Function Display(ByRef Cancel As Short) As Integer
		On Error GoTo ErrHandler
		
		gInactivityFormOpen = True
		
		Dim i As Short
		For i = 1 To 5
			Beep()
			DebugPrint("Beep")
			System.Threading.Thread.Sleep(475)
		Next i
		
		' A missing value reads as "-1". If CShort fails, the handler logs the error and resumes
		' at the next line, leaving MAXTIME as it was.
		MAXTIME = CShort(ReadFromRegistry("RPS", "Communications", "InactivityDisconnectTimeout", "-1"))
		If MAXTIME = -1 Then 'if it doesn't exist, set to 30 seconds
			WriteToRegistry("RPS", "Communications", "InactivityDisconnectTimeout", "30")
			MAXTIME = 30
		End If
		
		'set pbCountDown properties
		Me.pbCountDown.Max = MAXTIME
		Me.pbCountDown.Value = MAXTIME
		
		'update the label with the max
		Dim strMsg As String
		strMsg = GetMultiString(278)
		' Puts the timeout into the message's MAX placeholder, so a 30-second timeout shows 30
		' there.
		strMsg = ReplaceVariable(strMsg, "MAX", MAXTIME)
		lblMaxSec.Text = strMsg
		
		'the timer
		tmrCountDown.Interval = 100
		' The timer is enabled before ShowDialog because ShowDialog does not return until the form
		' closes, and the ticks must run meanwhile.
		tmrCountDown.Enabled = True
		
		m_iStatus = 6
		Me.ShowDialog()
		' Display never assigns its own return value, so callers must read the outcome from
		' Cancel.
		Cancel = m_iStatus
		tmrCountDown.Enabled = False
		
		'close the form for quicker closing
		gInactivityFormOpen = False
		On Error Resume Next
		Me.Close()
		
		Exit Function
		
ErrHandler: 
		With gErrObj
			.Add(Err.Number.ToString(), _
					"", _
					"", _
					0, _
					VB.DateAndTime.Today(), _
					VB.DateAndTime.TimeOfDay(), _
					-1, _
					mcMODULE_NAME, _
					"Display()", _
					"", _
					0, _
					"", _
					"", _
					gWarningLevel, _
					"")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		' Execution continues after the failing statement, so one error does not stop the dialog
		' from showing.
		Resume Next
	End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = 6
		Me.Close()
	End Sub
	
	Private Sub cmdDisconnectNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDisconnectNow.Click
		m_iStatus = 3
		Me.Close()
	End Sub
	
	Private Sub frmInactivityDisconnect_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		gInactivityFormOpen = False
	End Sub
	
	Private Sub frmInactivityDisconnect_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		set_top_most(Me, True)
	End Sub
	
	Private Sub frmInactivityDisconnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim oFont As New RPSFont.clsFont
		Call oFont.SetFont(Me.Controls)
		VBLM_SetProperties()
		
		Dim Xcoord As Double
		Dim Ycoord As Double
		' Centers the form on the primary screen. For example, a 1920-pixel-wide screen and a
		' 400-pixel form give X = 760.
		Xcoord = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)
		Ycoord = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)
		Me.SetBounds(CInt(Xcoord), CInt(Ycoord), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		Me.Icon = New System.Drawing.Icon(App_Icon)
	End Sub
	
	
	Private Sub lblMessage_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblMessage.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
		
		
		' Shows the seconds left; the trailing spaces pad the label text.
		lblMessage.Text = CStr(Me.pbCountDown.Value) & "                "
	End Sub
	
	Private Sub pbCountDown_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxComctlLib.IProgressBarEvents_MouseMoveEvent) Handles pbCountDown.MouseMoveEvent
		lblMessage.Text = CStr(Me.pbCountDown.Value) & "                "
	End Sub
	
	''' <summary>
	''' Counts timer ticks across calls. It is reset after each one-second step, so a bar at 30
	''' reaches 29 after ten ticks.
	''' </summary>
	Private k As Short
	Private Sub tmrCountDown_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrCountDown.Tick
		On Error GoTo ErrHandler
		k = k + 1
		' Raised to the foreground on every tick so the warning stays in front of other windows.
		SetForegroundWindow(Me.Handle.ToInt32)
		
		If (k Mod 10 = 0) And Me.pbCountDown.Value <> 0 Then
			Me.pbCountDown.Value = Me.pbCountDown.Value - 1
			Me.lblMessage.Text = GetMultiString(279)
			
			k = 0
			
			Beep()
		ElseIf Me.pbCountDown.Value = 0 Then 
			' Once the bar reaches zero, the first tick makes the callback and closes the form,
			' which ends the countdown.
			MakeCallback("PANEL_INACTIVITY", Nothing, Nothing)
			' Status 7 means time ran out, 3 means disconnect now and 6 means cancel. Close ends
			' the ShowDialog call in Display (under Mono, Hide would leave the other windows disabled).
			m_iStatus = 7
			Me.Close()
		End If
		
		On Error Resume Next
		Exit Sub
		
ErrHandler: 
		With gErrObj
			.Add(Err.Number.ToString(), _
					"", _
					"", _
					0, _
					VB.DateAndTime.Today(), _
					VB.DateAndTime.TimeOfDay(), _
					-1, _
					mcMODULE_NAME, _
					"tmrCountDown_Timer()", _
					"", _
					0, _
					"", _
					"", _
					gWarningLevel, _
					"")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		Resume Next
	End Sub
	
	Private Sub VBLM_SetProperties()
		' Errors are ignored here so that one missing string does not stop the form from loading.
		On Error Resume Next 
		Me.Text = GetMultiString(275)
		Me.cmdDisconnectNow.Text = GetMultiString(276)
		Me.cmdCancel.Text = GetMultiString(108)
		Me.lblMinSec.Text = GetMultiString(277)
		Me.lblMessage.Text = GetMultiString(279)
		On Error GoTo 0
	End Sub
End Class
