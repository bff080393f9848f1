' Keeps one shared default instance of this form, which is either built lazily through DefInstance
' or taken from the constructor, and wires the button Click handlers as each instance is built.
' The constructor and DefInstance coordinate through the shared m_InitializingDefInstance flag.
Option Strict Off
Option Explicit On
Partial Friend Class frmMsgDetail
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		' Only the first instance becomes the default; later constructions leave an existing
		' default untouched.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' Reading EntryPoint.DeclaringType throws if there is no entry point; the empty
				' Catch just leaves the default unset.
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
		AddHandler Load, AddressOf frmMsgDetail_Load
		AddHandler cmdOwner.Click, AddressOf cmdOwner_Click
		AddHandler cmdName.Click, AddressOf cmdName_Click
		AddHandler cmdDescription.Click, AddressOf cmdDescription_Click
		AddHandler cmdPanelData.Click, AddressOf cmdPanelData_Click
		AddHandler cmdRPSData.Click, AddressOf cmdRPSData_Click
	End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
#Region "Upgrade Support "
	Public Shared Property DefInstance() As frmMsgDetail
		Get
			' A disposed default, for example after cmdClose, is replaced, so the next access
			' recreates the form.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' The flag makes the constructor adopt this instance directly, skipping the
				' start-up-form check.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMsgDetail()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			' Assigning Nothing forces the next Get to construct a fresh form.
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
End Class
