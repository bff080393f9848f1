' Keeps one shared default instance of this form and registers every new instance in
' FormsCollection.FormsList and through AddGUIDObject. On load it applies fonts, runs
' VBLM_SetProperties, sets the icon and centers the form on the primary screen.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmWorkInProgress
	
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			' While DefInstance is building a form, the flag makes that form the default.
			' Otherwise only a form of the entry point's type takes the slot, and any exception
			' from that check is swallowed.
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
		FormsCollection.FormsList.Add(Me)
		Form_Initialize_Renamed()
		AddHandler Me.Closed, AddressOf frmWorkInProgress_Closed
	End Sub

	Public Shared Property DefInstance() As frmWorkInProgress
		Get
			' A disposed default is replaced.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmWorkInProgress()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmWorkInProgress)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	'UPGRADE_NOTE: Form_Initialize was upgraded to Form_Initialize_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Sub Form_Initialize_Renamed()
        AddGUIDObject(Me)
	End Sub

	Private Sub frmWorkInProgress_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim oFont As New RPSFont.clsFont
        oFont.SetFont(Me.Controls)
        VBLM_SetProperties()
        Me.Icon = New System.Drawing.Icon(App_Icon)
        ' For a 1920-pixel screen and a 400-pixel form, X is (1920 − 400) / 2 = 760. Only X and Y
        ' are applied, so the zero size is ignored.
        SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
	End Sub
End Class
