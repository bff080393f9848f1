Public Class HistoryTests

	''' <summary>The host's callback for these tests: passes each event on to the session's host,
	''' keeps the records that arrive with DSC_EVENT_RECEIVED and then runs OnRecords once.</summary>
	Public Class RecordKeeper
		Implements IWin32Window
		Private ReadOnly mHost As RecordingHost
		Public ReadOnly Records As New List(Of Byte())
		Public OnRecords As Action

		Public Sub New(ByVal host As RecordingHost)
			mHost = host
		End Sub

		Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
			Get
				Return mHost.Handle
			End Get
		End Property

		Public Sub DSCommEvent(ByRef EventCode As Object, Optional ByRef EventData As Object = Nothing, Optional ByRef EventOwner As Object = Nothing)
			If CInt(EventCode) = NET_RpsTLB.IDSComm.eEventCodes.DSC_EVENT_RECEIVED Then
				Dim data() As Byte = EventData
				For i As Integer = 0 To data.Length - 1 Step 12
					Dim r(11) As Byte
					Array.Copy(data, i, r, 0, 12)
					Records.Add(r)
				Next
			End If
			mHost.DSCommEvent(EventCode, EventData, EventOwner)
			If CInt(EventCode) = NET_RpsTLB.IDSComm.eEventCodes.DSC_EVENT_RECEIVED AndAlso OnRecords IsNot Nothing Then
				Dim action As Action = OnRecords
				OnRecords = Nothing
				action()
			End If
		End Sub
	End Class

	''' <summary>Connects as a user does and waits for the sync check to end.</summary>
	Private Shared Function Connect(ByVal s As Session) As RecordKeeper
		Dim keeper As New RecordKeeper(s.Host)
		s.Comm.SetCallBack(keeper)
		s.Connect()
		Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 20), String.Join(",", s.Host.Events))
		Return keeper
	End Function

	''' <summary>Opens the history window, picks all or current events and OK, and waits until the
	''' window has hidden itself.</summary>
	Private Shared Sub ReadHistory(ByVal s As Session, ByVal all As Boolean)
		Dim done As Boolean
		s.OnShown(Of frmHistory)(Sub(f)
			If done Then Exit Sub
			done = True
			If all Then f.optAll.Checked = True Else f.optCurrent.Checked = True
			f.cmdOK.PerformClick()
		End Sub)
		Assert.Equal(0, s.Comm.HistoryStartup())
	End Sub

	Private Shared Function Stamp(ByVal r() As Byte) As String
		Return BitConverter.ToString(r, 8, 4).Replace("-", "")
	End Function

	<Fact>
	Public Sub AllEventsBringsEveryPanelEventToTheHostInOrder()
		Using s As New Session(Nothing)
			Dim keeper As RecordKeeper = Connect(s)
			Dim start As Integer = s.Host.Events.Count
			ReadHistory(s, True)
			Assert.Equal(New String() {"DSC_DISPLAY_MODE", "HISTORY_ALL", "DSC_EVENT_RECEIVED", "DSC_EVENT_RECEIVED", "HISTORY_END", "DSC_EXIT_MODE"},
				s.Host.Events.GetRange(start, s.Host.Events.Count - start).ToArray())
			' The stand-in's 24 events (code &H10 + i Mod 4, point i Mod 16 for i = 24 down to 1,
			' oldest first) come in two replies of 16 and 8.
			Assert.Equal(24, keeper.Records.Count)
			For k As Integer = 0 To 23
				Assert.Equal(CByte(&H10 + (24 - k) Mod 4), keeper.Records(k)(0))
				Assert.Equal(CByte((24 - k) Mod 16), keeper.Records(k)(2))
				If k > 0 Then Assert.True(String.CompareOrdinal(Stamp(keeper.Records(k)), Stamp(keeper.Records(k - 1))) > 0)
			Next
			SyncLock s.PanelLog
				Assert.Equal(2, s.PanelLog.FindAll(Function(l) l.StartsWith("-> Get Eventlog")).Count)
			End SyncLock
			' The newest time is parameter 56 of the PIF the plug-in saved.
			Dim saved As New ExampleHost.HostPif(IO.Path.Combine(s.Dir, "tempdat.000"))
			Dim v As Object = Nothing
			Assert.Equal(0, saved.LoadPIF(saved.Datfile))
			saved.GetParam(56, 0, 1, v)
			Assert.Equal(Stamp(keeper.Records(23)), CStr(v))
		End Using
	End Sub

	<Fact>
	Public Sub CurrentEventsBringsOnlyTheNewerOnes()
		Using s As New Session(Nothing)
			Dim keeper As RecordKeeper = Connect(s)
			' The first history after a first connect can only read all events.
			ReadHistory(s, True)
			Dim all As New List(Of Byte())(keeper.Records)
			keeper.Records.Clear()
			' The host keeps the last read time in its panel file, which the window loads; here it
			' is the time of the 20th event.
			s.Pif.SetParam(56, 0, 1, Stamp(all(19)))
			s.Pif.SavePIF(s.Pif.Datfile)
			Dim start As Integer = s.Host.Events.Count
			ReadHistory(s, False)
			Assert.Equal(New String() {"DSC_DISPLAY_MODE", "HISTORY_CURRENT", "DSC_EVENT_RECEIVED", "HISTORY_END", "DSC_EXIT_MODE"},
				s.Host.Events.GetRange(start, s.Host.Events.Count - start).ToArray())
			Assert.Equal(4, keeper.Records.Count)
			For k As Integer = 0 To 3
				Assert.Equal(all(20 + k), keeper.Records(k))
			Next
			Dim v As Object = Nothing
			s.Pif.GetParam(56, 0, 1, v)
			Assert.Equal(Stamp(all(23)), CStr(v))
		End Using
	End Sub

	''' <summary>On a session that is not the panel's first, Current events with no read time in
	''' the host's panel data reads from the start.</summary>
	<Fact>
	Public Sub CurrentEventsWithNoReadTimeBringsEveryEvent()
		Using s As New Session(Nothing)
			s.Connect()
			s.OnShown(Of frmDisconnect)(Sub(f) f.cmdOK.PerformClick())
			Assert.Equal(0, s.Comm.CommShutdown())
			Assert.True(Session.Until(Function() FQueue Is Nothing, 10))
			' The host creates the plug-in anew for the next session.
			Dim comm As New NET_CommEz200.clsCommunication With {.Settings = gSettings, .Pif = s.Pif}
			Dim keeper As New RecordKeeper(s.Host)
			comm.SetCallBack(keeper)
			Dim start As Integer = s.Host.Events.Count
			Assert.Equal(0, comm.CommStartup())
			Assert.True(Session.Until(Function() s.Host.Events.LastIndexOf("EventSyncCheckEnd") >= start, 20), String.Join(",", s.Host.Events))
			start = s.Host.Events.Count
			ReadHistory(s, False)
			Assert.Equal(New String() {"DSC_DISPLAY_MODE", "HISTORY_CURRENT", "DSC_EVENT_RECEIVED", "DSC_EVENT_RECEIVED", "HISTORY_END", "DSC_EXIT_MODE"},
				s.Host.Events.GetRange(start, s.Host.Events.Count - start).ToArray())
			Assert.Equal(24, keeper.Records.Count)
		End Using
	End Sub

	<Fact>
	Public Sub CancelWaitsForTheOutstandingReplyAndAsksNoMore()
		Using s As New Session(Nothing)
			Dim keeper As RecordKeeper = Connect(s)
			Dim history As frmHistory = Nothing
			' Cancel while the first block is being handled: its reply is still the current one.
			keeper.OnRecords = Sub() history.cmdCancel.PerformClick()
			s.OnShown(Of frmHistory)(Sub(f)
				history = f
				f.optAll.Checked = True
				f.cmdOK.PerformClick()
			End Sub)
			Dim start As Integer = s.Host.Events.Count
			Assert.Equal(0, s.Comm.HistoryStartup())
			Assert.Equal(New String() {"DSC_DISPLAY_MODE", "HISTORY_ALL", "DSC_EVENT_RECEIVED", "DSC_EXIT_MODE"},
				s.Host.Events.GetRange(start, s.Host.Events.Count - start).ToArray())
			Assert.Equal(16, keeper.Records.Count)
			' No second request is sent for the cancelled retrieval.
			Session.Until(Function() False, 1)
			SyncLock s.PanelLog
				Assert.Equal(1, s.PanelLog.FindAll(Function(l) l.StartsWith("-> Get Eventlog")).Count)
			End SyncLock
		End Using
	End Sub
End Class
