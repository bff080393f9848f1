Option Strict Off
Option Explicit On
Partial Friend Class clsPanelMsg
	
	' Packed common Panel Comms message structure (variable length)
	Private MsgReserve8(7) As Byte 'BYTES - Transparent to panels, but may be reserved in the SMC
	Private MsgReserve4(3) As Byte 'Transparent to panels, but may be reserved in the SMC
	' This is the added item for GUID support in the C++ version.
	'Stuff below this comment is user data
	
	Public Sub New()
		MyBase.New()
		' Every new record runs Class_Initialize_Renamed, so whatever it sets applies to each
		' message.
		Class_Initialize_Renamed()
	End Sub
	
End Class
