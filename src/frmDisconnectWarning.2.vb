' Notice form whose OK button only hides it; the constructor attaches the click handler for
' cmdMoreInfo. DefInstance builds a new shared instance when none exists or the previous one was
' disposed. The constructor adopts itself as that instance when it is built through DefInstance or
' when this class declares the entry point.
Option Strict Off
Option Explicit On
Friend Class frmDisconnectWarning
    Inherits System.Windows.Forms.Form
    Private Const mcMODULE_NAME As String = "frmDisconnectWarning"

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmDisconnectWarning
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmDisconnectWarning
		Get
			' A disposed form cannot be shown again, so a closed default instance is replaced with
			' a new one.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmDisconnectWarning
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		' Hiding rather than closing keeps the form undisposed, so DefInstance hands back this
		' same instance next time.
		Hide()
	End Sub
	
    Private Sub frmDisconnectWarning_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		VBLM_SetProperties()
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
        FormsCollection.FormsList.Add(Me)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This click handler is attached in code rather than through a Handles clause.
        AddHandler cmdMoreInfo.Click, AddressOf cmdMoreInfo_Click
    End Sub

End Class
