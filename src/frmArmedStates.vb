Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmArmedStates
	Inherits System.Windows.Forms.Form
	
	
	Const mcMODULE_NAME As String = "frmArmedStates"
	
	''' <summary>
	''' 1 after OK, 2 after Cancel.
	''' </summary>
	Dim m_iStatus As Short
	
	
	Public Function Display(ByRef Value As Object, ByRef DisplayValue As String, ByVal ParamArray Options() As Object) As Integer
		On Error GoTo ErrorHandler
		
		'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		optStates(0).Checked = (Val(Value) = 0)
		'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		optStates(1).Checked = (Val(Value) = 1)
		'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		optStates(2).Checked = (Val(Value) = 2)
		'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		optStates(3).Checked = (Val(Value) = 3)
		
		
		Dim sHeading As String
		sHeading = GetMultiString(1844)
		' Options(0) is required; an empty Options raises an error and Display returns its number.
		sHeading = ReplaceVariable(sHeading, "ITEM_NAME", CStr(Options(0)))
		Me.Text = sHeading
		
		ShowDialog()
		
		' If Value was not 0 to 3, no option starts checked, so OK with no choice leaves Value and
		' DisplayValue unchanged.
		If m_iStatus = 1 Then
			Dim j As Short
			For j = optStates.LBound() To optStates.UBound()
				
				If optStates(j).Checked Then
					' Only the first character of Tag is read as the code, and the label starts at
					' character 3, past the comma. "2,Occupied Protection" gives Value 2 and
					' DisplayValue "Occupied Protection", so codes must stay one digit.
					Value = CShort(Mid(optStates(j).Tag, 1, 1))
					DisplayValue = Mid(optStates(j).Tag, 3)
				End If
				
			Next j
		End If
		
		' Returns 0 for both OK and Cancel; a nonzero result is an error number.
		Display = 0
ExitFunction: 
		On Error Resume Next
		Me.Close()
		
		Exit Function
ErrorHandler: 
		Display = Err.Number
		
		With gErrObj
			.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume ExitFunction
		Resume
	End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = 2
		' Close ends ShowDialog without disposing the modal form, so Display can still read the
		' choice (under Mono, Hide would leave the calling form disabled).
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		m_iStatus = 1
		Me.Close()
	End Sub
	
	Private Sub frmArmedStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim xFont As New RPSFont.clsFont
		
        xFont.SetFont(Controls)
		
        VBLM_SetProperties()

        '------------------------------------------------------------------------------
        'Center the form.
        '------------------------------------------------------------------------------

        Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

        '------------------------------------------------------------------------------
        'Set the application icon.
        '------------------------------------------------------------------------------

        Me.Icon = New System.Drawing.Icon(App_Icon)
    End Sub
	
	Private Sub VBLM_SetProperties()
		
		' If a string lookup fails, that property keeps its designer value.
		On Error Resume Next
		
		Frame1.Text = GetMultiString(335)
		optStates(1).Text = GetMultiString(1791)
		' Display reads these tags in "code,label" form after the dialog closes.
		optStates(1).Tag = "1," & GetMultiString(1791)
		optStates(2).Text = GetMultiString(1793)
		optStates(2).Tag = "2," & GetMultiString(1793)
		optStates(3).Text = GetMultiString(1795)
		optStates(3).Tag = "3," & GetMultiString(1795)
		optStates(0).Text = GetMultiString(354)
		optStates(0).Tag = "0," & GetMultiString(354)
		cmdCancel.Text = GetMultiString(125)
		cmdOK.Text = GetMultiString(124)
		Label1.Text = GetMultiString(110)
		On Error GoTo 0
		
	End Sub
End Class
