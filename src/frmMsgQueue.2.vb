''' <summary>
''' Shows three message queue lists (work queue, current message and last sent message), each tied
''' to a GUID field that RefreshQueue uses to reload that list. The Refresh button reloads all
''' three, and the Details button and a double-click on any list share ShowDetails. As with a VB6
''' form, shared fields keep one default instance, which DefInstance returns and rebuilds when the
''' old one is missing or disposed. The constructor registers the form, builds its controls, obtains
''' the UDP socket and wires the remaining handlers.
''' </summary>
Friend Class frmMsgQueue
	Inherits System.Windows.Forms.Form

    Private Shared m_vb6FormDefInstance As frmMsgQueue
    ''' <summary>
    ''' True only while the DefInstance getter is constructing a form, which tells New to adopt that
    ''' form as the default instance.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean
	
    Const mcMODULE_NAME As String = "frmMsgQueue"


    Private WithEvents CQueue As MsgQ.clsMsgQueue

    Dim m_szWorkQueueGUID As String
    Dim m_szCurrentMsgGUID As String
    Dim m_szLastSentMsgGUID As String
    Dim m_szDetailsGUID As String


    Dim DiagRefreshTimer
    Dim HeartbeatTimer
    Dim TimeoutTimer
    Dim WorkerTimer

    Dim m_bUnload As Boolean
    Dim m_bError As Boolean

    Dim m_bTimeoutInProgress As Boolean
    Dim m_bReceiveInProgress As Boolean

    Public NewEventPkt As Integer
    Public IgnoreNewEvents As Boolean

    Public szGUID As String

    Friend WithEvents Socket As AxDartSock.AxUdp

    Public Sub New()
        MyBase.New()
        FormsCollection.FormsList.Add(Me)
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Outside DefInstance, a new form becomes the default only when this type declares
                ' the program's entry point. Any reflection failure is ignored and leaves no
                ' default set.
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
        ' Runs after InitializeComponent so the controls already exist, and registers the form
        ' through AddGUIDObject.
        Form_Initialize_Renamed()
        ' The UDP socket comes from DartSockWrapper.GetUdpComm, not from the designer code above.
        Socket = DartSockWrapper.GetUdpComm()
        AddHandler Me.Load, AddressOf frmMsgQueue_Load
        AddHandler Me.Closed, AddressOf frmMsgQueue_Closed
        AddHandler tmrTimeout.Tick, AddressOf tmrTimeout_Tick
        AddHandler tmrInactivity.Tick, AddressOf tmrInactivity_Tick
        AddHandler lstCurrentMsg.Enter, AddressOf lstCurrentMsg_Enter
        AddHandler lstLastSentMsg.Enter, AddressOf lstLastSentMsg_Enter
        AddHandler tmrWarning.Tick, AddressOf tmrWarning_Tick
        AddHandler lstWorkQueue.Enter, AddressOf lstWorkQueue_Enter
    End Sub

    Public Shared Property DefInstance() As frmMsgQueue
        Get
            ' Reuses the stored form unless it is missing or disposed. The flag set around New
            ' makes the constructor adopt the fresh form as the default.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMsgQueue()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMsgQueue)
            m_vb6FormDefInstance = Value
        End Set
    End Property


    ''' <summary>
    ''' Reloads each list from the queue named by its own GUID field, in work, current and last-sent
    ''' order.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        Call RefreshQueue(m_szWorkQueueGUID, lstWorkQueue)
        Call RefreshQueue(m_szCurrentMsgGUID, lstCurrentMsg)
        Call RefreshQueue(m_szLastSentMsgGUID, lstLastSentMsg)

    End Sub

    Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
        Call ShowDetails()
    End Sub

    Private Sub lstCurrentMsg_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCurrentMsg.DoubleClick
        Call ShowDetails()
    End Sub

    Private Sub lstWorkQueue_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstWorkQueue.DoubleClick
        Call ShowDetails()
    End Sub

    Private Sub lstLastSentMsg_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstLastSentMsg.DoubleClick
        Call ShowDetails()
    End Sub

    Private Sub Form_Initialize_Renamed()
        Call AddGUIDObject(Me)
    End Sub
End Class
