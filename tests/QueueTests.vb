Imports Xunit

''' <summary>
''' Both tests run clsMessage and frmMsgQueue without a panel or Session, so each global the queue
''' reads is set by hand first.
''' </summary>
Public Class QueueTests

	<Fact>
	Public Sub MessageCreatedIsSeenByLoadOfASecondInstance()
		' The braced GUID is the only link between the two instances: Create stores the message
		' under it, and Load on a fresh instance finds it.
		Dim szGUID As String = System.Guid.NewGuid.ToString("B")
		Dim first As New NET_CommEz200.clsMessage
		Assert.Equal(0, first.Create(szGUID))
		first.Name = "Keep Alive"
		first.Data = New Byte() {&H77, 0, 17, &H81}

		Dim second As New NET_CommEz200.clsMessage
		Assert.Equal(0, second.Load(szGUID))
		Assert.Equal("Keep Alive", second.Name)
		Dim bytes() As Byte = CType(second.Data, Byte())
		Assert.Equal(New Byte() {&H77, 0, 17, &H81}, bytes)
		' The test requires that Load hands back its own array: zeroing byte 0 of the loaded copy
		' must leave the first instance's Data starting with &H77.
		bytes(0) = 0
		Assert.Equal(CByte(&H77), CType(first.Data, Byte())(0))
	End Sub

	<Fact>
	Public Sub QueuedMessageIsSentOnceAndTimesOutWithoutReply()
		' The settings, GUID collection and error object must exist before Custom_Load.
		NET_CommEz200.modGlobals.gErrObj = New ErrorObject.clsErrorObject
		NET_CommEz200.modGlobals.gGUIDObjects = New Microsoft.VisualBasic.Collection
		' sTimeOut is a string of seconds, so "0.3" gives a short timeout that fits well inside
		' PumpUntil's 5-second limit.
		NET_CommEz200.modGlobals.gSettings = New TestSettings With {.sTimeOut = "0.3"}
		Dim link As New QueueLink
		' With QueueLink as the link, a send only counts and arms the timeout, and nothing reaches
		' a port.
		NET_CommEz200.modGlobals.gCommControl = link
		Dim q As New NET_CommEz200.frmMsgQueue
		NET_CommEz200.modGlobals.FQueue = q
		q.Custom_Load()

		Dim owner As New QueueOwner
		Dim oOwner As Object = owner
		NET_CommEz200.modGlobals.AddGUIDObject(oOwner)
		' A 20-byte frame: &H77 at byte 0, its length (20) at byte 2 and the command &H3F at byte
		' 14.
		Dim request(19) As Byte
		request(0) = &H77 : request(2) = 20 : request(14) = &H3F
		' Add_Renamed returns 0 when the message is queued; the owner's GUID and name tie the
		' reply to the object registered above.
		Assert.Equal(0, q.Add_Renamed(System.Guid.NewGuid.ToString("B"), owner.szGUID, owner.Name, "", "Get Challenge", 5S, False, CObj(request)))

		Assert.True(PumpUntil(Function() link.Sent > 0))
		Assert.Equal("Get Challenge", link.LastName)
		' TimeoutTimer is 0.3 s (gSettings.sTimeOut); no reply comes, so the queue times out and
		' frmMsgQueue hands "TIMEOUT" to the owner.
		Assert.True(PumpUntil(Function() owner.Replies.Count > 0))
		Assert.Equal("Get Challenge:TIMEOUT", owner.Replies(0))
		' Sent is still 1 after the timeout: the message went out once and was not sent again.
		' CurrentMessage is cleared, while LastSentMessage keeps it.
		Assert.Equal(1, link.Sent)
		Assert.Null(q.CurrentMessage)
		Assert.Equal("Get Challenge", q.LastSentMessage.Name)

		' Clearing the globals before Dispose keeps later tests from reaching this queue or link.
		NET_CommEz200.modGlobals.gCommControl = Nothing
		NET_CommEz200.modGlobals.FQueue = Nothing
		q.Dispose()
	End Sub

	''' <summary>
	''' DoEvents lets the WinForms timers fire on this thread. The final call to done() means a
	''' condition that becomes true at the deadline still counts.
	''' </summary>
	Private Shared Function PumpUntil(ByVal done As System.Func(Of Boolean)) As Boolean
		Dim sw As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
		Do Until done() OrElse sw.ElapsedMilliseconds > 5000
			System.Windows.Forms.Application.DoEvents()
			System.Threading.Thread.Sleep(10)
		Loop
		Return done()
	End Function

End Class

''' <summary>Owner of the queued message: frmMsgQueue calls ResponseReceived on it late bound.</summary>
Public Class QueueOwner
	Public szGUID As String = ""
	Public Name As String = "QueueOwner"
	Public Replies As New System.Collections.Generic.List(Of String)

	''' <summary>
	''' The reply's Data is decoded as ASCII, so a timeout is recorded as "Get Challenge:TIMEOUT".
	''' </summary>
	Public Sub ResponseReceived(ByRef msg As Object)
		Dim m As NET_CommEz200.clsMessage = CType(msg, NET_CommEz200.clsMessage)
		Replies.Add(m.Name & ":" & System.Text.Encoding.ASCII.GetString(CType(m.Data, Byte())))
	End Sub
End Class

''' <summary>The link: counts SendData and, like clsNetwork, starts the reply timeout.</summary>
Friend Class QueueLink
	Implements NET_CommEz200._IControlType
	Public Sent As Integer
	Public LastName As String

	''' <summary>
	''' Arming the queue's timeout here, as the link does after a send, is what lets the test's wait
	''' for a TIMEOUT reply end. Returning 0 reports the send as done.
	''' </summary>
	Public Function SendData(ByRef msg As NET_CommEz200.clsMessage) As Integer Implements NET_CommEz200._IControlType.SendData
		Sent += 1
		LastName = msg.Name
		NET_CommEz200.modGlobals.FQueue.TimeoutEnabled(True)
		Return 0
	End Function

	Public Property Name As String = "Network" Implements NET_CommEz200._IControlType.Name
	Public Property Remote As Boolean Implements NET_CommEz200._IControlType.Remote
	Public Property CallbackSet As Boolean Implements NET_CommEz200._IControlType.CallbackSet
	Public Property Connected As Boolean Implements NET_CommEz200._IControlType.Connected
	Public Property AbortPending As Boolean Implements NET_CommEz200._IControlType.AbortPending
	Public Property AbortWorkInProgress As Boolean Implements NET_CommEz200._IControlType.AbortWorkInProgress
	''' <summary>
	''' Like the properties, these members only return 0 or Nothing; SendData is the only member
	''' with behaviour.
	''' </summary>
	Public Function ControlInitialize(Optional ByRef frm As NET_CommEz200.frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements NET_CommEz200._IControlType.ControlInitialize
		Return 0
	End Function
	Public Function ControlDisconnect(Optional ByRef frm As NET_CommEz200.frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements NET_CommEz200._IControlType.ControlDisconnect
		Return 0
	End Function
	Public Function ControlRinging(Optional ByRef frm As NET_CommEz200.frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements NET_CommEz200._IControlType.ControlRinging
		Return 0
	End Function
	Public Function PortPrep(Optional ByRef frm As NET_CommEz200.frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements NET_CommEz200._IControlType.PortPrep
		Return 0
	End Function
	Public Function Connect(Optional ByRef frm As NET_CommEz200.frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements NET_CommEz200._IControlType.Connect
		Return 0
	End Function
	Public Function Answer(Optional ByRef frm As NET_CommEz200.frmCommInterface = Nothing, Optional ByRef bDisplay As Boolean = True) As Integer Implements NET_CommEz200._IControlType.Answer
		Return 0
	End Function
	Public Function DataReceived(ByRef msg As NET_CommEz200.clsMessage) As Integer Implements NET_CommEz200._IControlType.DataReceived
		Return 0
	End Function
	Public Function CallFinalizeMethod() As Object Implements NET_CommEz200._IControlType.CallFinalizeMethod
		Return Nothing
	End Function
End Class
