' Modal dialog that edits a signed time offset, shown as hours from -12 to 13 plus minutes, and
' returns it as a total in minutes. Display splits the incoming minutes into the two text boxes
' and shows the form. After cmdOK_Click has combined the boxes into TimeInMinutes and set
' m_iStatus to 1, Display hands that value back. Key-press handlers filter typed characters, and
' the Up/Down keys and the UpDown1 scroll control step the focused box by 1 hour or 15 minutes
' with wrap-around; hour -12 or 13 forces the minutes to 00. Most handlers report errors through
' gErrObj, tagged with mcMODULE_NAME and a procedure name.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports NET_RpsTLB.IDSComm.eEventCodes
Friend Class frmTime
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Lazily creates the shared default instance, and builds a fresh one once the previous one has
	''' been disposed; the flag raised around New lets the constructor adopt itself as that
	''' instance.
	''' </summary>
	Public Shared Property DefInstance() As frmTime
		Set(ByVal Value As frmTime)
			m_vb6FormDefInstance = Value
		End Set
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmTime
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
	End Property

	Public Sub New()
		MyBase.New()
		' Only the first instance becomes the default: either the one built by the DefInstance
		' getter or, when this form is the assembly's start-up type, the first one constructed.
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

		'Added code from VB6 Form_Initialize event
		FormsCollection.FormsList.Add(Me)
		' Registers the form under a GUID and loads its localized captions; frmTime_Closed later
		' removes that registration by szGUID.
		Form_Initialize_Renamed()
	End Sub
#End Region
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmTime
	Private Shared m_InitializingDefInstance As Boolean
#End Region

	''' <summary>
	''' Procedure context written into each gErrObj entry raised from this form.
	''' </summary>
	Private Const mcMODULE_NAME As String = "frmTime"

	''' <summary>
	''' Dialog outcome: 0 until a button is used, 1 after OK (Display then returns the time), 2
	''' after cancel (frmTime_Closed then raises EVENT_MESSAGE_SENT).
	''' </summary>
	Dim m_iStatus As Short
	''' <summary>
	''' Signed total built by cmdOK_Click and copied into Display's res argument.
	''' </summary>
	Private TimeInMinutes As Integer
	''' <summary>
	''' Text of each box captured by the matching Enter handler when it gains focus; the Leave
	''' handler can put it back.
	''' </summary>
	Dim LastGoodHour As String
	Dim LastGoodMinute As String
	' GUID for this instance's use with gdictGUIDObjects
	Public szGUID As String


	Public Function Display(ByRef itime As Short, ByRef res As Object) As Integer
		'******************************************************
		'* Procedure:
		'*     Display
		'* Parameters:
		'*     itime - time in minutes to have set.
		'*     res   - new time in minutes to be returned
		'* Description:
		'*     Show itime as hours and minutes and let the
		'*     user edit it.
		'* Returns:
		'*      0 if time was changed.
		'*      2 if time was not changed
		'******************************************************

		On Error GoTo PROC_ERR

		'Initialize time
		Dim IM As Short

		Dim StrpMFU As String


		' 2 stays the result when the dialog is dismissed without OK.
		Display = 2 ' assume no change

		' Set initial values
		txtHour.Text = "00"
		txtMinute.Text = "00"

		' Integer division truncates toward zero, so itime -90 gives hour -1, shown as "-01", with
		' minutes Abs(-90) Mod 60 = 30; itime -30 gives hour 0, which loses the sign.
		IM = CShort(itime \ 60) 'MFU for gray color
		StrpMFU = CStr(IM) & ":" & CStr(itime Mod 60)
		StrpMFU = VB6.Format(StrpMFU, "hh:nn")



		txtHour.Text = VB6.Format(IM, "00")
		' "-00" keeps the sign for a negative time under one hour, so cmdOK_Click subtracts the
		' minutes again: -00 with 30 reads back as -30.
		If itime < 0 And IM = 0 Then txtHour.Text = "-00"
		txtMinute.Text = VB6.Format(Math.Abs(itime) Mod 60, "00")

		' Blocks until the dialog is dismissed; cmdOK_Click sets m_iStatus to 1 and DialogResult
		' OK, which ends the modal loop.
		Me.ShowDialog()
		If m_iStatus = 1 Then
			'Return PMFU time
			res = TimeInMinutes
			DSCommEvent(EVENT_MESSAGE_SENT, 0, "-1")
			' False converts to 0 here, the "changed" result.
			Display = False
		End If


PROC_EXIT:
		On Error Resume Next
		' Runs on both the normal and the error path, since PROC_ERR resumes here.
		Me.Close()
		Exit Function

PROC_ERR:
		' On error the caller gets the error number instead of 0 or 2, after gErrObj has shown,
		' logged and cleared it.
		Display = Err.Number



		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume
	End Function

	Private Sub cmdCancel_Click()
		' Status 2 is the value frmTime_Closed checks before raising EVENT_MESSAGE_SENT.
		m_iStatus = 2
		Me.Hide()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error GoTo PROC_ERR

		' A leading minus makes the minutes extend the negative hours: "-01" with "30" gives -60 -
		' 30 = -90, and "-00" with "30" gives -30, which is why the text is tested for the sign
		' and not only the number. A non-numeric hour makes CShort fail and lands in PROC_ERR with
		' the dialog left open.
		If CShort(txtHour.Text) >= 0 And Not txtHour.Text.Trim.StartsWith("-") Then
			TimeInMinutes = (CDbl(60) * Val(txtHour.Text)) + Val(txtMinute.Text)
		Else
			TimeInMinutes = (CDbl(60) * Val(txtHour.Text)) - Val(txtMinute.Text)
		End If
		m_iStatus = 1

		' pMFU receives the negated total, so an entry of -90 minutes stores 90.
		pMFU = CInt(-(TimeInMinutes))
		Me.DialogResult = System.Windows.Forms.DialogResult.OK

PROC_EXIT:
		On Error Resume Next
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdOK_Click", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume

	End Sub

	Private Sub Form_Initialize_Renamed()
		AddGUIDObject(Me)
		Call VBLM_SetProperties()
	End Sub

	Private Sub frmTime_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		On Error GoTo PROC_ERR

		' Up/PageUp and Down/PageDown act like the spin control, stepping whichever text box has
		' focus.
		Select Case KeyCode
			Case System.Windows.Forms.Keys.PageUp, System.Windows.Forms.Keys.Up
				Call UpDown1_UpClick()
				KeyCode = 0
			Case System.Windows.Forms.Keys.PageDown, System.Windows.Forms.Keys.Down
				Call UpDown1_DownClick()
				KeyCode = 0
		End Select

PROC_EXIT:
		On Error Resume Next
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_KeyDown", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume

	End Sub

	Private Sub frmTime_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Call VBLM_SetProperties()

		On Error Resume Next
		' Centers the form on the primary screen by converting through twips; only Location is
		' applied, so the size stays as designed.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.Location)
	End Sub

	Private Sub lblIndicator_Click()


	End Sub

	Private Sub txtHour_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHour.Enter
		'Select hour value

		On Error GoTo PROC_ERR

		' Selecting the whole value lets the next keystroke replace it, because txtHour_KeyPress
		' clears any selected text first.
		txtHour.SelectionStart = 0
		txtHour.SelectionLength = Len(txtHour.Text)
		LastGoodHour = txtHour.Text
		Dim szTemp As String
		szTemp = GetMultiString(1858)
		' The status hint shows the hour step of 1 used by the Up/Down handlers; the minute box
		' shows 15.
		szTemp = ReplaceVariable(szTemp, "NUMBER", CStr(1))
		StatusBar1.SimpleText = szTemp

PROC_EXIT:
		On Error Resume Next
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtHour_GotFocus", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume
	End Sub

	Private Sub txtHour_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHour.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim TempHour As Short

		On Error GoTo PROC_ERR

		'Check for numeric characters only

		If txtHour.SelectionLength > 0 Then
			txtHour.Text = "" 'Hightlighting deleted before keypress
		End If

		If Chr(KeyAscii) <> vbBack Then
			'Not back space

			If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Asc("-") Then
				' After a selection is cleared the caret sits at 0, so the typed character is
				' prepended; otherwise it is appended, e.g. "1" then "2" gives 12. Val reads a
				' lone "-" as 0, so a leading minus always passes the range check.
				If txtHour.SelectionStart = 0 Then
					'Adding digit to 0 position
					TempHour = Val(Chr(KeyAscii) & txtHour.Text)
				Else
					'Adding digit to 1 position
					TempHour = Val(txtHour.Text & Chr(KeyAscii))
				End If
				' With "1" typed, "4" gives 14 and is refused; with "-1", "3" gives -13 and is
				' refused. At the limits 13 and -12 the minutes are reset, since those hours allow
				' only 00.
				If txtHour.SelectionStart <= 2 Then
					'Check for number outside -12 to 13
					If TempHour > 13 Or TempHour < -12 Then
						Beep()
						KeyAscii = 0
					Else
						If TempHour = 13 Or TempHour = -12 Then
							txtMinute.Text = "00"
						End If
					End If
				End If
			Else
				'Reject all non numeric keys
				Beep()
				KeyAscii = 0
			End If
		End If

PROC_EXIT:
		On Error Resume Next
		' Clearing KeyAscii only marks the key as rejected; setting Handled is what stops the text
		' box from inserting the character.
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtHour_KeyPress", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume

	End Sub

	Private Sub txtHour_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHour.Leave

		On Error GoTo PROC_ERR

		If txtHour.Text = "" Then txtHour.Text = 0
		' A negative zero keeps its "-00" text so cmdOK_Click still subtracts the minutes; any
		' other value is padded to two digits, e.g. "5" becomes "05" and "-3" becomes "-03".
		If txtHour.Text.StartsWith("-") And Val(txtHour.Text) = 0 Then
			txtHour.Text = "-00"
		Else
			txtHour.Text = VB6.Format(txtHour.Text, "00")
		End If

		Dim escape As Short
		escape = (CDbl(60) * Val(txtHour.Text)) + Val(txtMinute.Text)

		If escape Mod 1 <> 0 Then
			txtHour.Text = LastGoodHour
		End If


PROC_EXIT:
		On Error Resume Next
		' The hint set on Enter is cleared even when PROC_ERR ran.
		StatusBar1.SimpleText = ""
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtHour_LostFocus", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume
	End Sub

	Private Sub txtMinute_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinute.Enter

		On Error GoTo PROC_ERR

		txtMinute.SelectionStart = 0
		txtMinute.SelectionLength = Len(txtMinute.Text)
		LastGoodMinute = txtMinute.Text
		Dim szTemp As String
		szTemp = GetMultiString(1859)
		szTemp = ReplaceVariable(szTemp, "NUMBER", CStr(15))
		StatusBar1.SimpleText = szTemp

PROC_EXIT:
		On Error Resume Next
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtMinute_GotFocus", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume
	End Sub

	Private Sub txtMinute_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMinute.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim Temp As Short

		On Error GoTo PROC_ERR

		If txtMinute.SelectionLength > 0 Then txtMinute.Text = "" 'Hightlighting deleted by keypress
		' Minutes can be typed only while the hour is not a limit; at -12 or 13 control falls to
		' the Else branch, which pins the minutes to 00.
		If Chr(KeyAscii) <> vbBack And txtHour.Text <> -12 And txtHour.Text <> 13 Then
			'Not back space
			If (KeyAscii >= Asc("3") And KeyAscii <= Asc("5")) Or KeyAscii = Asc("0") Or KeyAscii = Asc("1") Then
				Select Case txtMinute.SelectionStart
					Case 0
						If KeyAscii = Asc("1") Or KeyAscii = Asc("3") Or KeyAscii = Asc("4") Then
							Temp = Val(Chr(KeyAscii) & txtMinute.Text)
						Else
							Beep()
							KeyAscii = 0
						End If
					Case 1
						If KeyAscii = Asc("5") And txtMinute.Text <> "3" Or txtMinute.Text = "3" And KeyAscii = Asc("0") Then
							Temp = Val(txtMinute.Text & Chr(KeyAscii))
						Else
							Beep()
							KeyAscii = 0
						End If
				End Select
				If Temp > 59 Then
					Beep()
					KeyAscii = 0
				End If
			Else
				'Reject all non numeric keys
				Beep()
				KeyAscii = 0
			End If
		Else
			' At hour -12 or 13 the minutes are forced to 00; backspace still passes, and any
			' other key is refused.
			If txtHour.Text = -12 Or txtHour.Text = 13 Then
				txtMinute.Text = "00"
				If Chr(KeyAscii) <> vbBack Then
					Beep()
					KeyAscii = 0
				End If
			End If
		End If

PROC_EXIT:
		On Error Resume Next
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtMinute_KeyPress", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume

	End Sub

	Private Sub txtMinute_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinute.Leave

		On Error GoTo PROC_ERR

		' An emptied box becomes 00 on leaving, the way to enter zero minutes by typing, since 0
		' is refused as a first digit.
		If txtMinute.Text = "" Then txtMinute.Text = 0
		txtMinute.Text = VB6.Format(txtMinute.Text, "00")

		Dim escape As Short
		escape = (CDbl(60) * Val(txtHour.Text)) + Val(txtMinute.Text)

		If escape Mod 1 <> 0 Then
			txtMinute.Text = LastGoodMinute
		End If

PROC_EXIT:
		On Error Resume Next
		StatusBar1.SimpleText = ""
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtMinute_LostFocus", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume
	End Sub

	Private Sub UpDown1_UpClick()
		'Increase the hour by one or the minutes by 15, with wrap around
		Dim temp As Short
		Dim ttemp As Short

		On Error GoTo PROC_ERR

		' Acts on whichever text box has focus; any other active control only beeps.
		Select Case Me.ActiveControl.Name
			Case "txtHour"
				' Hours step up from -12 to 13, then 13 wraps to -12; e.g. -1 becomes 0 and is
				' shown as "00". Both limit hours reset the minutes to 00.
				If Val(txtHour.Text) >= 0 And Val(txtHour.Text) < 13 Then
					temp = Val(txtHour.Text) + 1
				ElseIf txtHour.Text = 13 Then
					temp = -12
					ttemp = 0
					txtMinute.Text = VB6.Format(ttemp, "00")
				ElseIf txtHour.Text >= -12 And txtHour.Text < 0 Then
					temp = Val(txtHour.Text) + 1
				End If
				txtHour.Text = VB6.Format(temp, "00")
				If temp = 13 Or temp = -12 Then
					txtMinute.Text = "00"
				End If
			Case "txtMinute"
				If txtHour.Text <> 13 And txtHour.Text <> -12 Then
					' Minutes advance by 15 and wrap: 45 gives 60 Mod 60 = 0.
					ttemp = (Val(txtMinute.Text) + CDbl(15)) Mod CDbl(60)
					If ttemp < 0 Then ttemp = Math.Abs(60 + ttemp) Mod 60
					txtMinute.Text = VB6.Format(ttemp, "00")
				Else
					ttemp = 0
					txtMinute.Text = VB6.Format(ttemp, "00")
				End If
			Case Else
				Beep()
		End Select

PROC_EXIT:
		On Error Resume Next
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "UpDown1_UpClick", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume

	End Sub

	Private Sub UpDown1_DownClick()
		'Decrease the hour by one or the minutes by 15, with wrap around
		Dim temp As Short
		Dim ttemp As Short

		On Error GoTo PROC_ERR

		Select Case Me.ActiveControl.Name
			Case "txtHour"
				' Hours step down from 13 toward -12, then -12 wraps to 13; e.g. 0 becomes -1,
				' shown as "-01".
				If Val(txtHour.Text) >= 0 And Val(txtHour.Text) <= 13 Then
					temp = Val(txtHour.Text) - 1
				ElseIf txtHour.Text = -12 Then
					temp = 13
					ttemp = 0
					txtMinute.Text = VB6.Format(ttemp, "00")
				ElseIf txtHour.Text >= -11 And txtHour.Text < 0 Then
					temp = Val(txtHour.Text) - 1
				End If
				txtHour.Text = VB6.Format(temp, "00")
				If temp = 13 Or temp = -12 Then
					txtMinute.Text = "00"
				End If
			Case "txtMinute"
				If txtHour.Text <> 13 And txtHour.Text <> -12 Then
					' VB Mod keeps the sign of the dividend, so 0 - 15 gives -15, which the next
					' line maps to (60 - 15) Mod 60 = 45.
					ttemp = (Val(txtMinute.Text) - CDbl(15)) Mod CDbl(60)
					If ttemp < 0 Then ttemp = Math.Abs(60 + ttemp) Mod 60
					txtMinute.Text = VB6.Format(ttemp, "00")
				Else
					ttemp = 0
					txtMinute.Text = VB6.Format(ttemp, "00")
				End If
			Case Else
				Beep()
		End Select

PROC_EXIT:
		On Error Resume Next
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "UpDown1_DownClick", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.MsgBox_Renamed()
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
		Resume

	End Sub


	Private Sub VBLM_SetProperties()
		'Set the MultiString property

		On Error Resume Next

		' Errors from the string lookup are ignored, leaving the current caption; this runs both
		' at initialization and on Load.
		Me.Text = GetMultiString(1857)
		Me.cmdOK.Text = GetMultiString(124)

		On Error GoTo 0

	End Sub

	Private Sub frmTime_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

		On Error GoTo PROC_ERR


		' Status 2 comes only from cmdCancel_Click; an OK result has already raised the event in
		' Display.
		If m_iStatus = 2 Then ' msg sent
			DSCommEvent(EVENT_MESSAGE_SENT, 0, "-1")
		End If

		'Remove all queued messages using our name as owner
		If FQueue Is Nothing = False Then FQueue.AbortQueuedMsgOwnedBy(Me.Name)

		' Undoes the registration made in Form_Initialize_Renamed.
		RemoveGUIDObject(szGUID)

PROC_EXIT:
		On Error Resume Next
		Exit Sub

PROC_ERR:
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Form_Unload()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		' Resume Next continues with the next cleanup step, so one failure does not skip the queue
		' abort or the GUID removal, and no message box is shown while closing.
		Resume Next
		Resume

	End Sub

	Private Sub UpDown1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles UpDown1.Scroll
		'code converted from scroll event
		'will not handling tracking action
		Select Case e.Type
			' SmallDecrement, raised by a vertical scroll control's upper arrow, increases the
			' time and SmallIncrement decreases it; tracking and other scroll types are ignored.
			Case System.Windows.Forms.ScrollEventType.SmallDecrement
				UpDown1_UpClick()
			Case System.Windows.Forms.ScrollEventType.SmallIncrement
				UpDown1_DownClick()
			Case Else
		End Select
	End Sub
End Class
