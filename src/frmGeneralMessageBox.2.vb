' Shows a row of buttons, records which one the user pressed, then closes; on load it centers
' itself on the primary screen. Every construction adds the new instance to the shared
' FormsCollection list. A shared DefInstance property creates a default instance on first use and
' creates it again once the previous one is disposed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmGeneralMessageBox
	Inherits System.Windows.Forms.Form
	'--------------------------------------------------------------------------------
	' frmGeneralMessageBox
	'   Generic message box interface between our DLL and VB Application
    '--------------------------------------------------------------------------------
	Private Sub cmdButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdButton.Click
		Dim Index As Short = cmdButton.GetIndex(eventSender)
		' The button's index in the cmdButton array becomes the response, so clicking index 2
		' stores 2.
		vUserResponse = Index
		Me.Close()
	End Sub
	Private Sub frmGeneralMessageBox_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		VBLM_SetProperties()
		' Centers the form through a twips round trip; only X and Y change. Example: a 1920-pixel
		' screen and a 400-pixel form give an X of 760.
		SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
	End Sub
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
        NET_CommEz200.FormsCollection.FormsList.Add(Me)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
	End Sub
	#Region "Upgrade Support "
	Public Shared Property DefInstance() As frmGeneralMessageBox
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' With this flag set, the constructor adopts the new form as the default instance.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmGeneralMessageBox()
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
