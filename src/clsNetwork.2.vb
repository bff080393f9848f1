' Implements _IControlType for a network control, mostly through thin wrappers. The Remote,
' Connected, CallbackSet, AbortPending and AbortWorkInProgress properties each read and write a
' matching m_ field, so a value one caller sets is the value the next caller reads. InitStr and
' PingStr return fixed strings, and PingStr identifies the caller of Wait4Response. Construction
' runs Class_Initialize_Renamed, and CallFinalizeMethod lets a caller run finalization on demand.
Partial Friend Class clsNetwork
    Implements _IControlType

    Private Const MAX_BUFFER_SIZE As Integer = 65535

    '-------------------
    'Networking Info
    '-------------------

    '---------------------
    'Comm Control takes other attributes set to.  In LanRam.ini file.
    '----------------------

    'Standard Items

    ' Used for checking and reporting a real ezLink device response timeout. i.e. not waiting for the response

#Region "_IControlType functions"
    Private Function PortPrep(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.PortPrep
        Dim lRetCode As Integer
    End Function
    Private Function ControlInitialize(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlInitialize

        Dim lRetCode As Integer

    End Function
    ''' <summary>
    ''' Returns the fixed text "LANRAM" typed as Object, so callers receive a boxed string.
    ''' </summary>
    ReadOnly Property InitStr() As Object
        Get
            InitStr = "LANRAM"
        End Get
    End Property

    ReadOnly Property PingStr() As Object
        Get
            PingStr = "LOCAL_CONN"    'To signify caller of Wait4Response
        End Get
    End Property
    Private Property Remote() As Boolean Implements _IControlType.Remote
        Get
            Remote = m_bRemote
        End Get
        Set(ByVal Value As Boolean)
            m_bRemote = Value
        End Set
    End Property
    Private Property Connected() As Boolean Implements _IControlType.Connected
        Get
            Connected = m_bConnected
        End Get
        Set(ByVal Value As Boolean)
            m_bConnected = Value
        End Set
    End Property

    Private Property CallbackSet() As Boolean Implements _IControlType.CallbackSet
        Get
            CallbackSet = m_bCallbackSet
        End Get
        Set(ByVal Value As Boolean)
            m_bCallbackSet = Value
        End Set
    End Property

    Private Property AbortPending() As Boolean Implements _IControlType.AbortPending
        Get
            AbortPending = m_bAbortPending
        End Get
        Set(ByVal Value As Boolean)
            m_bAbortPending = Value
        End Set
    End Property

    Private Property AbortWorkInProgress() As Boolean Implements _IControlType.AbortWorkInProgress
        Get
            AbortWorkInProgress = m_bAbortWorkInProgress
        End Get
        Set(ByVal Value As Boolean)
            m_bAbortWorkInProgress = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the text GetMultiString gives for entry 1356 whenever the stored name is empty, so
    ''' assigning an empty string restores that default. In VB a Nothing string also compares equal
    ''' to "" here.
    ''' </summary>
    Private Property Name() As String Implements _IControlType.Name
        Get

            If m_sName = "" Then
                Name = GetMultiString(1356)
            Else
                Name = m_sName

            End If

        End Get
        Set(ByVal Value As String)
            m_sName = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Runs the finalizer explicitly, then SuppressFinalize removes the object from the collector's
    ''' finalization queue so the same cleanup does not run a second time.
    ''' </summary>
    Public Function CallFinalizeMethod() Implements _IControlType.CallFinalizeMethod
        Me.Finalize()
        GC.SuppressFinalize(Me)
    End Function

    ''' <summary>
    ''' All setup work happens in Class_Initialize_Renamed, which runs on every construction.
    ''' </summary>
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub
End Class
