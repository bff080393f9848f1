' Shows a modal dialog for choosing the On or Off state of an output. Display checks one option
' from the incoming value, sets the caption and blocks in ShowDialog. The OK and Cancel handlers
' record in m_iStatus which button closed the dialog. After an OK, Display parses the checked
' option's Tag, written during Load, into a numeric Value and display text.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmOutputStates
	Inherits System.Windows.Forms.Form
	
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmOutputStates
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Creates a new form when none exists or the last one was disposed, so the default instance
	''' can be reopened after closing.
	''' </summary>
	Public Shared Property DefInstance() As frmOutputStates
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmOutputStates()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmOutputStates)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

    Const mcMODULE_NAME As String = "frmOutputStates"
	
	Private m_iStatus As Short
    Public Function Display(ByRef Value As Object, ByRef DisplayValue As String, ByVal ParamArray Options() As Object) As Integer
        'Options(0) = No. of Outputs to Set
        Dim temp As String
        Dim i As Short
        Dim iLoBound, iHiBound As Short
        ' ------------------------------------------------------
        ' set up the form.
        ' ------------------------------------------------------
        On Error GoTo LocalErrorHandler
        temp = GetMultiString(1846) 'Select State to set Output Value to
        temp = ReplaceVariable(temp, "OUTPUT", CStr(Options(0)))
        ' A value of 2 checks Off and 1 checks On; any other value leaves both unchecked, so OK
        ' with no click leaves Value and DisplayValue unchanged.
        optStates(0).Checked = Val(Value) = 2
        optStates(1).Checked = Val(Value) = 1
        Me.Text = temp
        ' ------------------------------------------------------
        ' display dialog
        ' ------------------------------------------------------
        Me.ShowDialog()
        ' ------------------------------------------------------
        ' determine what was pressed
        ' ------------------------------------------------------
        If m_iStatus = vbOK Then
            iLoBound = optStates.LBound()
            iHiBound = optStates.UBound()
            For i = iLoBound To iHiBound
                If optStates(i).Checked = True Then
                    ' A Tag such as "1,On" gives Value 1 from its first character, and Mid from
                    ' position 3 skips the digit and comma to give the label text.
                    Value = CShort(Mid(optStates(i).Tag, 1, 1))
                    DisplayValue = Mid(optStates(i).Tag, 3)
                    Exit For
                End If
            Next
        End If
        ' Returns 0 for both OK and Cancel, so callers see a cancel only as an unchanged Value.
        Display = 0
LocalErrorHandlerExit:
        ' Ignores errors here so that a failing Close during cleanup cannot re-enter the handler.
        On Error Resume Next
        Me.Close()
        Exit Function
LocalErrorHandler:
        ' The error number becomes the return value, and is then logged and cleared.
        Display = Err.Number
		With gErrObj
			.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		Resume LocalErrorHandlerExit
	End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = vbCancel
		' Close ends ShowDialog without disposing the modal form, so Display can still read the
		' choice (under Mono, Hide would leave the calling form disabled).
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		m_iStatus = vbOK
		Me.Close()
	End Sub
	
	Private Sub frmOutputStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Load runs inside ShowDialog, so the Tags exist before Display reads them.
        VBLM_SetProperties()
        'Center this form
        SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

        Me.Icon = New System.Drawing.Icon(App_Icon)
    End Sub

    Private Sub VBLM_SetProperties()
        ' Ignores errors so that one failed string lookup does not leave the remaining captions
        ' and tags unset.
        On Error Resume Next
        Frame1.Text = GetMultiString(542)		'OUTPUT STATES

        optStates(1).Text = GetMultiString(540)		'&On
        ' These codes match the values tested in Display: On is 1 and Off is 2.
        optStates(1).Tag = "1," & GetMultiString(282)
        optStates(0).Text = GetMultiString(539)		'O&ff
        optStates(0).Tag = "2," & GetMultiString(283)

        cmdCancel.Text = GetMultiString(125)		'&Cancel
        cmdOk.Text = GetMultiString(124)		    '&OK

        Label1.Text = GetMultiString(544)		'Choose the desired output state from the list below
        On Error GoTo 0
    End Sub
End Class
