' OK/Cancel form that records which button was pressed in m_iStatus and hides itself instead of
' closing. DefInstance creates a shared default instance on demand, and the constructor adopts
' itself as that instance. On load it applies fonts to its controls, calls VBLM_SetProperties, and
' centres itself on the primary screen.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmDisconnect
    Inherits System.Windows.Forms.Form
    Private Const mcMODULE_NAME As String = "frmDisconnect"

	''' <summary>
	''' 1 after OK, 2 after Cancel, and 0 (the Short default) until either is clicked; nothing
	''' resets it, so an earlier answer persists.
	''' </summary>
	Private m_iStatus As Short
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmDisconnect
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmDisconnect
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' The flag tells the constructor that this New call comes from DefInstance, so the
				' constructor stores itself as the default instance.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmDisconnect
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

		m_iStatus = 2
		' Hiding leaves the form undisposed, so DefInstance returns this same object and m_iStatus
		' stays readable.
		Hide()
	End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		m_iStatus = 1
		Hide()
	End Sub
	
    Public Sub New()
        MyBase.New()
        FormsCollection.FormsList.Add(Me)
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' EntryPoint is Nothing when the assembly has no entry point, so DeclaringType
                ' throws; the empty Catch then leaves no default instance.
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
        AddHandler Me.Closed, AddressOf frmDisconnect_Closed
    End Sub

    Private Sub frmDisconnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        '---- Set all specified fonts in this form.

        Dim cFont As New RPSFont.clsFont
        cFont.SetFont(Controls)

        VBLM_SetProperties()

        ' Converts the screen and form widths to twips, halves the difference and converts back;
        ' for example, a 1920-pixel screen and a 400-pixel form give a left edge of 760.
        ' Location-only bounds ignore the zero width and height.
        SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Size.Width) - VB6.PixelsToTwipsX(Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Size.Height) - VB6.PixelsToTwipsY(Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.Location)

    End Sub

End Class
