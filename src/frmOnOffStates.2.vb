' A dialog that records whether the user chose OK or Cancel in m_iStatus and hides itself instead
' of closing. DefInstance lazily creates one shared form, and the Load handler centres it on the
' primary screen and sets its icon. A caller can show the shared form and read the status once it
' is hidden.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmOnOffStates
	Inherits System.Windows.Forms.Form
	'************************************************************************************
	' frmOnOffStates
	'************************************************************************************
	'
	' This form is used to set the state of a module
	'************************************************************************************

	' ****************************************************************************************
	' Local Variables and Methods used by this module Only
	'******************************************************************************************

	' User return value

	Public Shared Property DefInstance() As frmOnOffStates
		Get
			' A new form is built when none exists or the last one was disposed, so DefInstance
			' never hands back a dead form; the initializing flag is true only while the
			' constructor runs.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmOnOffStates()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmOnOffStates)
			' Setting Nothing makes the next Get build a fresh form.
			m_vb6FormDefInstance = Value
		End Set
	End Property

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        '---------------------------------
        ' Handle the user pressing cancel

        m_iStatus = modEnumerations.EGUIStatus.egsCancel
        ' Hiding keeps the form alive so m_iStatus stays readable after the dialog returns.
        Me.Hide()

    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        '---------------------------------
        ' Handle the user pressing OK

        m_iStatus = modEnumerations.EGUIStatus.egsOK
        Me.Hide()

    End Sub
    Private Sub frmOnOffStates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        '---------------------------------
        ' Place the window where we want it and add the icon

        VBLM_SetProperties()
        ' Only X and Y change; the zero width and height are ignored. For a 1920-pixel screen and
        ' a 400-pixel form, X = (1920 - 400) / 2 = 760.
        Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(CDbl(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) - VB6.PixelsToTwipsX(CDbl(Me.Width))) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(CDbl(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) - VB6.PixelsToTwipsY(CDbl(Me.Height))) / 2)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        ' A new Icon is built from App_Icon on every load.
        Me.Icon = New System.Drawing.Icon(App_Icon)

    End Sub
End Class
