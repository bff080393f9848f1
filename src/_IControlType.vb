''' <summary>
''' Declares the contract a communication control implements: a name, remote and callback flags,
''' connection and abort state properties, and Integer-returning operations from initialization
''' through disconnect. Each of those operations optionally takes a frmCommInterface and a display
''' flag, both by reference. Messages are passed as clsMessage through SendData and DataReceived,
''' and CallFinalizeMethod returns an untyped Object.
''' </summary>
Friend Interface _IControlType
	
	Property Name() As String
    Property Remote As Boolean
    Property CallbackSet As Boolean
    Property Connected() As Boolean
	Property AbortPending() As Boolean
	Property AbortWorkInProgress() As Boolean
	
	Function ControlInitialize(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer
	Function ControlDisconnect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer
    Function ControlRinging(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer
	Function PortPrep(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer
	Function Connect(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer
	Function Answer(Optional ByRef frm As frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer
	Overloads Function SendData(ByRef msg As clsMessage) As Integer
	Overloads Function DataReceived(ByRef msg As clsMessage) As Integer
    Overloads Function CallFinalizeMethod() As Object
End Interface
