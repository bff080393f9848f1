' The plug-in keeps its state in shared globals (gErrObj, gSettings, FQueue, ...), so the tests
' run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Connection settings of the tests: no encryption, each test sets what it needs.</summary>
Friend Class TestSettings
	Implements NET_RpsTLB.ICommSettings
	''' <summary>
	''' The time-out is held as text, as the interface declares it, and "0.3" is the only non-empty
	''' default of any string setting here.
	''' </summary>
	Public Property sTimeOut As String = "0.3" Implements NET_RpsTLB.ICommSettings.sTimeOut
	''' <summary>
	''' String settings start as empty text rather than Nothing, so code reading any of them gets a
	''' string even when a test sets none.
	''' </summary>
	Public Property szPanelGUID As String = "" Implements NET_RpsTLB.ICommSettings.szPanelGUID
	Public Property sPanelName As String = "" Implements NET_RpsTLB.ICommSettings.sPanelName
	Public Property sEncryptionKey As String = "" Implements NET_RpsTLB.ICommSettings.sEncryptionKey
	''' <summary>
	''' EncryptionType, Remote, lPanelType, DataBits and StopBits have no initializer, so they hold
	''' their type's zero or False value until a test assigns them.
	''' </summary>
	Public Property EncryptionType As NET_RpsTLB.ICommSettings.eEncryptionTypes Implements NET_RpsTLB.ICommSettings.EncryptionType
	Public Property Remote As Boolean Implements NET_RpsTLB.ICommSettings.Remote
	Public Property CommPort As String = "" Implements NET_RpsTLB.ICommSettings.CommPort
	Public Property InitString As String = "" Implements NET_RpsTLB.ICommSettings.InitString
	Public Property ResetString As String = "" Implements NET_RpsTLB.ICommSettings.ResetString
	Public Property sPostDialString As String = "" Implements NET_RpsTLB.ICommSettings.sPostDialString
	Public Property sDataPhone As String = "" Implements NET_RpsTLB.ICommSettings.sDataPhone
	Public Property sVoicePhone As String = "" Implements NET_RpsTLB.ICommSettings.sVoicePhone
	Public Property sTempPasscode As String = "" Implements NET_RpsTLB.ICommSettings.sTempPasscode
	Public Property sRemoteHost As String = "" Implements NET_RpsTLB.ICommSettings.sRemoteHost
	Public Property sRemotePort As String = "" Implements NET_RpsTLB.ICommSettings.sRemotePort
	Public Property sOneTimeCode As String = "" Implements NET_RpsTLB.ICommSettings.sOneTimeCode
	Public Property ProductID As String = "" Implements NET_RpsTLB.ICommSettings.ProductID
	''' <summary>
	''' The Integer and Short types follow the interface's declarations, so each property's type has
	''' to match it for Implements to compile.
	''' </summary>
	Public Property lPanelType As Integer Implements NET_RpsTLB.ICommSettings.lPanelType
	Public Property DataBits As Short Implements NET_RpsTLB.ICommSettings.DataBits
	Public Property Parity As String = "" Implements NET_RpsTLB.ICommSettings.Parity
	Public Property StopBits As Short Implements NET_RpsTLB.ICommSettings.StopBits
End Class
