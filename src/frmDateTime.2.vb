' A date-time form keeps one shared default instance, which DefInstance creates on first use and
' again after disposal. Each new form adds itself to FormsCollection.FormsList and registers
' through AddGUIDObject. Its event handlers are attached only after InitializeComponent has run.
' Cancel hides the form instead of closing it, so the same instance can be shown again.
Option Strict Off
Option Explicit On

Friend Class frmDateTime
	Inherits System.Windows.Forms.Form
    '
    '============================================================================
    Private Const mcMODULE_NAME As String = "frmDateTime"
    '
    '============================================================================
    '
    Private mDate As Object
    '
    Public szGUID As String
    '
    Private Shared m_vb6FormDefInstance As frmDateTime
    ''' <summary>
    ''' True only while the DefInstance getter builds a form, so that the constructor stores itself
    ''' as the default.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean
    '
    '=============================================================
    '
    Public Sub New()
        MyBase.New()
        FormsCollection.FormsList.Add(Me)
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' A form also becomes the default when its type declares the program entry
                    ' point; any failure here is ignored by the empty Catch.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
        Form_Initialize_Renamed()
        AddHandler Me.Closed, AddressOf frmDateTime_Closed
        AddHandler Me.Load, AddressOf frmDateTime_Load
        AddHandler Timer1.Tick, AddressOf Timer1_Tick
        AddHandler cmdOK.Click, AddressOf cmdOK_Click
        AddHandler cmdGetCurrentDateTimeFromPanel.Click, AddressOf cmdGetCurrentDateTimeFromPanel_Click
    End Sub
    '
    Public Shared Property DefInstance() As frmDateTime
        Get
            ' For example, once the form is closed and disposed, the next access builds a fresh
            ' one.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmDateTime
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmDateTime)
            m_vb6FormDefInstance = Value
        End Set
    End Property
    '
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        '
        Me.Hide() 'Modeless

    End Sub
    '
    Private Sub Form_Initialize_Renamed()
        '
        'Assign GUID to this form.
        Call AddGUIDObject(Me)
        '
    End Sub
    '
End Class
