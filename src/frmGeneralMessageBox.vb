' Shows a message box form whose buttons store the clicked button's index in vUserResponse and
' then close the form. A shared default instance is created on demand through DefInstance. Each
' construction also registers the form in FormsCollection.FormsList. On load, the first button's
' caption is set from GetMultiString and the form is centred on the primary screen.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmGeneralMessageBox
	Inherits System.Windows.Forms.Form

	Private Shared m_vb6FormDefInstance As frmGeneralMessageBox
	Private Shared m_InitializingDefInstance As Boolean

	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			' This flag is true only while the DefInstance getter is constructing, so that
			' instance becomes the default.
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		FormsCollection.FormsList.Add(Me)
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Public Shared Property DefInstance() As frmGeneralMessageBox
		Get
			' A closed and disposed default is replaced by a fresh form.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmGeneralMessageBox()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmGeneralMessageBox)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	'Defines which button was clicked for multi-response message boxs

    Private Sub cmdButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdButton.Click
        Dim Index As Short = cmdButton.GetIndex(eventSender)

        vUserResponse = Index
        Me.Close()
    End Sub

    Private Sub frmGeneralMessageBox_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call VBLM_SetProperties()
        'Center the Form.
        Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, BoundsSpecified.Location)
    End Sub

    Private Sub VBLM_SetProperties()
        ' Errors are ignored so that a failed caption lookup does not stop the form from loading.
        On Error Resume Next
        Me.cmdButton(0).Text = modGlobals.GetMultiString(109)
        On Error GoTo 0
    End Sub


End Class
