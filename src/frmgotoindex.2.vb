' Acts as a lazily created, reusable dialog: callers reach it through the shared default instance,
' the load handler centres it on the primary screen and sets its icon, and Cancel records status 2
' before hiding.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmGotoIndex
	Inherits System.Windows.Forms.Form
	
	Public Shared Property DefInstance() As frmGotoIndex
		Get
			' A new form is built when none exists or the stored one was disposed, and the flag is
			' raised only while its constructor runs.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmGotoIndex()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmGotoIndex)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	''' <summary>
	''' Hiding rather than closing keeps the instance alive, so its status stays readable
	''' afterwards.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		' Set the Status property back to "cancel"
		m_iStatus = 2
		
		' Hide the form
		Me.Hide()
	End Sub
	
	''' <summary>
	''' Centring example: a 1920-pixel-wide screen and a 400-pixel form give a left edge of (1920 -
	''' 400) / 2 = 760.
	''' </summary>
	Private Sub frmGotoIndex_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		VBLM_SetProperties()
		
		' Set form location on screen
        Me.SetBounds(CInt(Support.TwipsToPixelsX((Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - Support.PixelsToTwipsX(Me.Width)) / 2)), CInt(Support.TwipsToPixelsY((Support.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - Support.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.Location)
		
		' Set form icon
		Me.Icon = New System.Drawing.Icon(App_Icon)
	End Sub

End Class
