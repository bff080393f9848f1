Option Strict Off
Option Explicit On
Friend Class frmBypassedPointStates
	Inherits System.Windows.Forms.Form
	
	Private Shared m_vb6FormDefInstance As frmBypassedPointStates
	Private Shared m_InitializingDefInstance As Boolean
	
	'Module Name
	Private Const mcMODULE_NAME As String = "frmBypassedPointStates"
	
	'Declare form-level variables
	Dim m_iStatus As Short

	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' For a library assembly EntryPoint is Nothing, so the check throws and the empty
				' Catch leaves no default instance.
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		' Removed again in Dispose.
		FormsCollection.FormsList.Add(Me)
		InitializeComponent()
	End Sub

	Public Shared Property DefInstance() As frmBypassedPointStates
		Get
			' A disposed default instance is replaced by a new form.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' Makes New store the new form as the default instance.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmBypassedPointStates()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmBypassedPointStates)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	'UPGRADE_WARNING: Event cmdCancel.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' 2 marks Cancel and 1 marks OK. Hide instead of Close leaves the form undisposed, so the
        ' caller can still read the status and DefInstance reuses the same form.
        m_iStatus = 2
        Me.Hide()

	End Sub

	'UPGRADE_WARNING: Event cmdOK.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        m_iStatus = 1
        Me.Hide()

	End Sub

	''' <summary>
	''' The centering converts both ways through twips. For example, a 330-pixel form on a
	''' 1024-pixel screen gets x = 347. Width and height are ignored because only Location is set.
	''' </summary>
	Private Sub frmBypassedPointStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'
		'Create an RPSFont object
		Dim Font As New RPSFont.clsFont
		
		'Get the Form's Font and adjust its size
		Call Font.SetFont(Me.Controls)
		
		'Set form caption, help file and help context ID
		Call VBLM_SetProperties()
		
		'Center the form on the screen
		Me.SetBounds(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(CDbl(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(CDbl(Width))) / 2), Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(CDbl(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(CDbl(Height))) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.Location)
		
		'Set the form's icon
		Icon = New System.Drawing.Icon(App_Icon)
		
	End Sub
End Class
