' A modal dialog that lets the user choose between two point states for a numbered point and hands
' the choice back to the caller. Display builds the title from the current value, shows the form
' modally, and once the OK or Cancel handler hides it, copies the checked option's Tag out only if
' OK was pressed. Load fills captions and Tags from localized strings and centres the form. A
' shared default instance supports VB6-style access.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmPointStates
	Inherits System.Windows.Forms.Form
	
	'************************************************************************************
	'       File Name           : frmPointStates.frm
	'
	'       Abstract            : This form is a form that pops up as a dialog.
	'                             It allows the user to select the point state.
	'
	'************************************************************************************
	
	Private Const mcMODULE_NAME As String = "frmPointStates"
	''' <summary>
	''' Set to 1 by OK and 2 by Cancel; Display copies a selection back only when it is 1.
	''' </summary>
	Private m_iStatus As Short
	
	Public Sub New()
		MyBase.New()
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
        FormsCollection.FormsList.Add(Me)
	End Sub
	
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmPointStates
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmPointStates
		Get
			' A new form is built when the old one was disposed, which happens after Display
			' closes it.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmPointStates
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
	
	Public Function Display(ByRef Value As Object, ByRef DisplayValue As String, ByVal PointNum As Short) As Integer
		
		On Error GoTo DisplayErr
		
		optPointStates(1).Enabled = True
		optPointStates(2).Enabled = True
		Dim sPointState As String
		' Value is compared with the same string that option 2 carries as its Tag, so that value
		' picks the first title wording.
		If Value = GetMultiString(380) Then
			sPointState = GetMultiString(401)
		Else
			sPointState = GetMultiString(997)
		End If
		Dim sTitle As String
		sTitle = GetMultiString(998)
		sTitle = ReplaceVariable(sTitle, "POINT", CStr(PointNum))
		sTitle = ReplaceVariable(sTitle, "STATE", sPointState)
		Me.Text = sTitle
		' Blocks until a button handler hides the form.
		ShowDialog()
		
		Dim i As Short
		If m_iStatus = 1 Then
			' The first checked option wins; if none is checked, Value and DisplayValue keep their
			' incoming contents.
			For i = optPointStates.LBound To optPointStates.UBound
				If optPointStates(i).Checked Then
					Value = optPointStates(i).Tag
					DisplayValue = CStr(optPointStates(i).Tag)
					Exit For
				End If
			Next 
		End If
		
		Display = 0
DisplayExit: 
		On Error Resume Next
		' Reached on success and after an error, so the dialog is closed either way.
		Me.Close()
		Exit Function
		
DisplayErr: 
		' On failure the caller gets the error number instead of 0, after the error is logged.
		Display = Err.Number
		
		With gErrObj
			.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume DisplayExit
		
	End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = 2
		Me.Hide()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		m_iStatus = 1
		Me.Hide()
	End Sub
	
	Private Sub frmPointStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		VBLM_SetProperties()
        Me.Icon = New System.Drawing.Icon(modGlobals.App_Icon)

        ' Centres the form on the primary screen; only X and Y are applied, so the size stays
        ' unchanged.
        Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
	End Sub
	
	
	Private Sub VBLM_SetProperties()
		' A failing string lookup skips that caption rather than aborting Load.
		On Error Resume Next
		
		
		' controls (controls)
		
		Frame1.Text = GetMultiString(993)
		optPointStates(2).Text = GetMultiString(994)
		optPointStates(2).Tag = GetMultiString(380)
		optPointStates(1).Text = GetMultiString(995)
		optPointStates(1).Tag = GetMultiString(379)
		cmdCancel.Text = GetMultiString(108)
		cmdOk.Text = GetMultiString(109)
		Label1.Text = GetMultiString(996)
		
		On Error GoTo 0
	End Sub
End Class
