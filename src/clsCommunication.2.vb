Option Strict Off
Option Explicit On
Imports NET_RpsTLB
''' <summary>
''' The ProgId gives COM clients a fixed name to create this class by, separate from the .NET type
''' name.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsCommunication_NET.clsCommunication")> _
Public Class clsCommunication
    Inherits NET_RpsTLB.IDSComm

	Private Const mcMODULE_NAME As String = "clsCommunication"

	Private Sub Class_Initialize_Renamed()
		'-- Initialize globals
		InitApplicationVariables()
	End Sub

	Public Sub New()
		MyBase.New()
		' Runs after the base IDSComm constructor, once for every new instance.
		Class_Initialize_Renamed()
	End Sub


	'-- The control's interface to the RPS application
	Public Property CommControl() As Object
        Get

        End Get
		Set(ByVal Value As Object)

		End Set
	End Property

	'-- Will contain a short description of what the control does
	Public Property Description() As String
        Get

        End Get
		Set(ByVal Value As String)

		End Set
	End Property

	'-- The internal name of this control
	Public Property Name() As String
        Get

            ' Always answers with the executable name; assigned values are discarded.
            Name = CStr(Microsoft.VisualBasic.Compatibility.VB6.GetEXEName())
        End Get
		Set(ByVal Value As String)

		End Set
	End Property

	Public Overrides Sub DataArrival(ByRef Data() As Byte)

	End Sub

	Public Overrides Function DoUnattended(ByRef Actions As NET_RpsTLB.IDSComm.eUnattendedActions) As Integer

	End Function
End Class
