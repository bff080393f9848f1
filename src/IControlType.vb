' Implements _IControlType as a plain holder: each property reads and writes its own backing field
' with no checks or side effects, and every operation method has an empty body. A Visual Basic
' function that assigns no result returns its type's default, so the Integer methods all return 0
' and CallFinalizeMethod returns Nothing, whatever arguments are passed.
Option Strict Off
Option Explicit On

Friend Class IControlType
    Implements _IControlType

    ''' <summary>
    ''' Backing fields start at Nothing and False; only the properties below touch them, so setting
    ''' one flag never changes another.
    ''' </summary>
    Private Name_MemberVariable As String
    Private Remote_MemberVariable As Boolean
    Private CallbackSet_MemberVariable As Boolean
    Private Connected_MemberVariable As Boolean
    Private AbortPending_MemberVariable As Boolean
    Private AbortWorkInProgress_MemberVariable As Boolean

    Public Property Name() As String Implements _IControlType.Name
        Get
            Return Name_MemberVariable
        End Get
        Set(ByVal Value As String)
            Name_MemberVariable = Value
        End Set
    End Property
    Public Property Remote() As Boolean Implements _IControlType.Remote
        Get
            Return Remote_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            Remote_MemberVariable = Value
        End Set
    End Property
    Public Property CallbackSet() As Boolean Implements _IControlType.CallbackSet
        Get
            Return CallbackSet_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            CallbackSet_MemberVariable = Value
        End Set
    End Property
    Public Property Connected() As Boolean Implements _IControlType.Connected
        Get
            Return Connected_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            Connected_MemberVariable = Value
        End Set
    End Property
    Public Property AbortPending() As Boolean Implements _IControlType.AbortPending
        Get
            Return AbortPending_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            AbortPending_MemberVariable = Value
        End Set
    End Property
    Public Property AbortWorkInProgress() As Boolean Implements _IControlType.AbortWorkInProgress
        Get
            Return AbortWorkInProgress_MemberVariable
        End Get
        Set(ByVal Value As Boolean)
            AbortWorkInProgress_MemberVariable = Value
        End Set
    End Property
    ''' <summary>
    ''' The frm and bDisplay parameters are ByRef and Optional, yet none of these methods assigns
    ''' them, so a caller's variables come back unchanged and a caller that omits them gets Nothing
    ''' and True.
    ''' </summary>
    Public Function ControlInitialize(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlInitialize
    End Function
    Public Function ControlDisconnect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlDisconnect
    End Function
    Public Function ControlRinging(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.ControlRinging
    End Function
    Public Function PortPrep(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.PortPrep
    End Function
    Public Function Connect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Connect
    End Function
    Public Function Answer(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements _IControlType.Answer
    End Function
    ''' <summary>
    ''' Returns 0 and leaves msg as passed; no message is sent or stored.
    ''' </summary>
    Public Function SendData(ByRef msg As clsMessage) As Integer Implements _IControlType.SendData
    End Function
    ''' <summary>
    ''' Likewise returns 0 without touching msg, so incoming data given to this object is dropped.
    ''' </summary>
    Public Function DataReceived(ByRef msg As clsMessage) As Integer Implements _IControlType.DataReceived
    End Function
    ''' <summary>
    ''' Declared As Object with no assignment, so it returns Nothing and finalizes nothing.
    ''' </summary>
    Public Function CallFinalizeMethod() As Object Implements _IControlType.CallFinalizeMethod
    End Function
End Class
