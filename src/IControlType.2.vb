Option Strict Off
Option Explicit On
Friend Class IControlType
    Implements _IControlType

    ''' <summary>
    ''' Backing fields start as Nothing or False, so a new instance reads local, disconnected and
    ''' with no abort requested.
    ''' </summary>
    Private Name_MemberVariable As String
    Private Remote_MemberVariable As Boolean
    Private CallbackSet_MemberVariable As Boolean
    Private Connected_MemberVariable As Boolean
    Private AbortPending_MemberVariable As Boolean
    Private AbortWorkInProgress_MemberVariable As Boolean

    '-- Name of the CommControl as specified in the comm control registration dialog
    Public Property Name() As String Implements _IControlType.Name
        Get
            Name = Name_MemberVariable
        End Get
        Set(ByVal Value As String)
            ' Stored as given, with no check for Nothing or an empty name.
            Name_MemberVariable = Value
        End Set
    End Property

    '-- Remote or local
    Public Property Remote() As Boolean Implements _IControlType.Remote
        Get
            Remote = Remote_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            Remote_MemberVariable = Value
        End Set
    End Property

    '-- This property will flag wether or not the callback routine has been setup.
    '-- This is generally done in the top level frames of the Comm Control Interface (CCI).
    Public Property CallbackSet() As Boolean Implements _IControlType.CallbackSet
        Get
            CallbackSet = CallbackSet_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            CallbackSet_MemberVariable = Value
        End Set
    End Property

    '-- This is 'true' if and when the comm control is connected.
    Public Property Connected() As Boolean Implements _IControlType.Connected
        Get
            Connected = Connected_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            ' Only callers change this flag; no method in this class reads or writes it, so it
            ' stays False until the host assigns it.
            Connected_MemberVariable = Value
        End Set
    End Property

    '-- Called when the user requests a disconnect with the cancel button on the CCI
    Public Property AbortPending() As Boolean Implements _IControlType.AbortPending
        Get
            AbortPending = AbortPending_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            ' AbortPending and AbortWorkInProgress are independent; setting one never changes the
            ' other or Connected.
            AbortPending_MemberVariable = Value
        End Set
    End Property

    '-- Called after user requests a disconnect. Set to false after control has finished 
    '-- disconnecting.
    Public Property AbortWorkInProgress() As Boolean Implements _IControlType.AbortWorkInProgress
        Get
            AbortWorkInProgress = AbortWorkInProgress_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            AbortWorkInProgress_MemberVariable = Value
        End Set
    End Property


    '-- Initialize/De-initialize comm port
    Public Function ControlInitialize(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlInitialize

    End Function

    ''' <summary>
    ''' When omitted, frm defaults to Nothing and bDisplay to True, as for every other control
    ''' action here.
    ''' </summary>
    Public Function ControlDisconnect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlDisconnect

    End Function

    '-- Is the comm control ringing
    Public Function ControlRinging(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlRinging

    End Function

    '-- Connect/Answer
    Public Function PortPrep(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.PortPrep

    End Function
    Public Function Connect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Connect

    End Function

    Public Function Answer(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Answer

    End Function

    '-- Send/Receive messages
    Public Function SendData(ByRef msg As clsMessage) As Integer Implements _IControlType.SendData

    End Function
    ''' <summary>
    ''' Because msg is ByRef, an implementation may replace the caller's message object, not only
    ''' change its contents.
    ''' </summary>
    Public Function DataReceived(ByRef msg As clsMessage) As Integer Implements _IControlType.DataReceived

    End Function

    Public Function CallFinalizeMethod() As Object Implements _IControlType.CallFinalizeMethod

    End Function

End Class
