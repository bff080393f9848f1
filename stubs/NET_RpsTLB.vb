' Stand-in for NET_RpsTLB, the host program's type library, which can't be had here. It holds
' only what the plug-in calls: the base class IDSComm that clsCommunication inherits, the PIF and
' settings interfaces the host hands in, and the empty IString class.
Namespace NET_RpsTLB

	''' <summary>The base of every communication plug-in; the host calls these jobs.</summary>
	Public MustInherit Class IDSComm

		''' <summary>Codes of the events a plug-in raises on the host's callback.</summary>
		Public Enum eEventCodes
			cpInProgress = 1
			cpInternetConnect = 2
			evUserStatus = 3
			evCallDisconnected = 4
			' 5 is the code of a named callback (MakeCallback).
			evRPSDisconnecting = 6
			evSaveCompleted = 7
			RemoteDisconnect = 8
			PanelUpdate = 9
			DS_CONNECT_ERROR = 10
			EventSyncCheck = 11
			EventSyncCheckEnd = 12
			deRecieve = 13
			deSend = 14
			DSC_DISPLAY_MODE = 15
			DSC_EXIT_MODE = 16
			DSC_EVENT_RECEIVED = 17
			IDSEcDiag = 18
			edcFormOpen = 19
			edcFormClose = 20
			e_COMEVTDisconnectValidate = 21
			e_COMEVTDisconnectCanceled = 22
			EVENT_MESSAGE_SENT = 23
		End Enum

		''' <summary>Actions the host asks for in unattended mode.</summary>
		Public Enum eUnattendedActions
			euaNone = 0
		End Enum

		Public MustOverride Function CommStartup() As Integer
		Public MustOverride Function CommSendReceive() As Integer
		Public MustOverride Function CommShutdown(Optional ByRef Force As Boolean = False) As Integer
		Public MustOverride Function DiagStartup() As Integer
		Public MustOverride Function HistoryStartup() As Integer
		Public MustOverride Function DoUnattended(ByRef Actions As eUnattendedActions) As Integer
		Public MustOverride Sub DataArrival(ByRef Data() As Byte)
		Public MustOverride Sub SetCallBack(ByRef Obj As Object)
	End Class

	''' <summary>The host's panel data: parameters by id, index and field, and the configuration image.</summary>
	Public Interface IPifDef
		Function GetParam(ByVal ParamID As Integer, ByVal Index As Integer, ByVal Field As Integer, ByRef Value As Object) As Integer
		Function SetParam(ByVal ParamID As Integer, ByVal Index As Integer, ByVal Field As Integer, ByVal Value As Object) As Integer
		ReadOnly Property Datfile() As String
		ReadOnly Property PifContents() As Byte()
		Function PifInsert(ByVal Data() As Byte, ByVal Offset As Integer) As Integer
		Function LoadPIF(ByVal FileName As String) As Integer
		Function SavePIF(ByVal FileName As String) As Integer
	End Interface

	''' <summary>The host's connection settings for one panel.</summary>
	Public Interface ICommSettings
		Enum eEncryptionTypes
			eNone = 0
			ettwo_fish = 1
		End Enum

		ReadOnly Property szPanelGUID() As String
		ReadOnly Property sPanelName() As String
		ReadOnly Property sEncryptionKey() As String
		ReadOnly Property EncryptionType() As eEncryptionTypes
		Property Remote() As Boolean
		ReadOnly Property CommPort() As String
		ReadOnly Property InitString() As String
		ReadOnly Property ResetString() As String
		ReadOnly Property sPostDialString() As String
		ReadOnly Property sDataPhone() As String
		ReadOnly Property sVoicePhone() As String
		ReadOnly Property sTempPasscode() As String
		ReadOnly Property sRemoteHost() As String
		ReadOnly Property sRemotePort() As String
		ReadOnly Property sOneTimeCode() As String
		ReadOnly Property ProductID() As String
		ReadOnly Property sTimeOut() As String
		ReadOnly Property lPanelType() As Integer
		ReadOnly Property DataBits() As Short
		ReadOnly Property Parity() As String
		ReadOnly Property StopBits() As Short
	End Interface

	''' <summary>A host string object; the plug-in only creates its default instance.</summary>
	Public Class IString
	End Class

End Namespace
