Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmOnOffStates
	Inherits System.Windows.Forms.Form

#Region "Upgrade Support "
	''' <summary>
	''' Shared default instance. The getter builds a new form whenever the stored one is Nothing or
	''' has been disposed, so each Display call after Close can get a fresh form.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmOnOffStates
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmOnOffStates
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmOnOffStates()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmOnOffStates)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	
	Const mcMODULE_NAME As String = "frmOnOffStates"
	''' <summary>
	''' Set to 1 by OK and 2 by Cancel. Display writes its ByRef outputs only when this is 1.
	''' </summary>
	Private m_iStatus As Short
	
	
	''' <summary>
	''' Uses the stored codes 2 and 1. The checked option's Tag is split so that its first character
	''' becomes Value and the text from the third character becomes DisplayValue. For example, a Tag
	''' of "2,abc" gives Value 2 and DisplayValue "abc".
	''' </summary>
	Public Function Display(ByRef Value As Object, ByRef DisplayValue As String, ParamArray Options() As Object) As Integer
        On Error GoTo PROC_ERR

        Dim sBuffer As String


		sBuffer = GetMultiString(1844)
		sBuffer = ReplaceVariable(sBuffer, "ITEM_NAME", Options(0))
		
		' A Value of 0 preselects the first option (code 2).
		If Value = 0 Then
			Value = 2
		End If
		
		optStates(0).Checked = Val(Value) = 2
		optStates(1).Checked = Val(Value) = 1
		
		Me.Text = CStr(sBuffer)
		' Blocks until an OK or Cancel handler closes the form.
		Me.ShowDialog()
		
		If m_iStatus = 1 Then
			Dim iIndex As Short
			For iIndex = optStates.LBound To optStates.UBound
				If optStates(iIndex).Checked Then
					Value = CShort(Mid(optStates(iIndex).Tag, 1, 1))
					DisplayValue = Mid(optStates(iIndex).Tag, 3)
					Exit For
				End If
			Next iIndex
		End If
		
		' Returns 0 on success. On failure it returns the error number, after logging it in
		' PROC_ERR.
		Display = 0
		
PROC_EXIT: 
		On Error Resume Next
		
		' Both the success path and the error path close the form here.
		Me.Close()
		Exit Function
		
PROC_ERR: 
		Display = Err.Number
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
        gErrObj.Clear()
        Resume PROC_EXIT
		
	End Function
	
	''' <summary>
	''' Uses the codes 0 and 1 instead: 0 means the first option and 1 the second. The digit in the
	''' Tag is not used for Value.
	''' </summary>
	Public Function Display(ByRef Value As Object, ByRef DisplayValue As String, ByVal flags As Boolean, ParamArray Options() As Object) As Integer
        On Error GoTo PROC_ERR

        Dim sBuffer As String


		sBuffer = GetMultiString(1844)
		sBuffer = ReplaceVariable(sBuffer, "ITEM_NAME", Options(0))
		
		' If Value is neither 0 nor 1, no option starts checked. Pressing OK with none checked
		' leaves both outputs unchanged.
		optStates(0).Checked = Val(Value) = 0
		optStates(1).Checked = Val(Value) = 1
		
		Me.Text = CStr(sBuffer)
		Me.ShowDialog()

        If m_iStatus = 1 Then
            Dim iIndex As Short
            For iIndex = optStates.LBound To optStates.UBound
                If optStates(iIndex).Checked Then
                    ' Value comes from which option is checked, while DisplayValue still comes
                    ' from the Tag text after the comma.
                    If optStates(0).Checked Then
                        Value = 0
                    Else
                        Value = 1
                    End If
                    DisplayValue = Mid(optStates(iIndex).Tag, 3)
                    Exit For
                End If
            Next iIndex
        End If
		
		Display = 0
		
PROC_EXIT: 
		On Error Resume Next
        Me.Close()
        Exit Function
		
PROC_ERR: 
		Display = Err.Number
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
        gErrObj.Clear()
        Resume PROC_EXIT
		
	End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = 2
		' Close ends ShowDialog without disposing the modal form, so Display can still read the
		' choice (under Mono, Hide would leave the calling form disabled).
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		m_iStatus = 1
		Me.Close()
		
	End Sub
	
	Private Sub frmOnOffStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		VBLM_SetProperties()
		' Centres the form on the primary screen by converting to twips and back. Only X and Y are
		' applied.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        Me.Icon = New System.Drawing.Icon(App_Icon)
		
	End Sub
	
	''' <summary>
	''' Loads captions from the string table. Each option's Tag has the form "digit,text", which is
	''' the layout the first Display parses. Resume Next lets a failed lookup skip that property.
	''' </summary>
	Private Sub VBLM_SetProperties()
		
        On Error Resume Next

		optStates(0).Text = GetMultiString(539)
		optStates(0).Tag = "2," & GetMultiString(283)
		optStates(1).Text = GetMultiString(540)
		optStates(1).Tag = "1," & GetMultiString(282)
		cmdCancel.Text = GetMultiString(125)
        cmdOk.Text = GetMultiString(124)
        Me.Label1.Text = GetMultiString(284)
        On Error GoTo 0
    End Sub

End Class
