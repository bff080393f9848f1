Imports System.Collections.Generic

''' <summary>The connection window's other buttons: the two tests, the port check, Abort; and the heartbeat.</summary>
Public Class ConnectWindowTests

	''' <summary>Each line the window adds to its status pad (the pad is cleared when a test ends).</summary>
	Private Shared Function StatusLines(ByVal f As frmCommInterface) As List(Of String)
		' Each TextChanged records only the pad's last line, found by splitting on CRLF with empty
		' pieces dropped. When the pad is cleared, the split gives no parts and nothing is added.
		' The handler must be attached before a button is clicked, or the first lines are missed.
		' For example, a pad holding "a" CRLF "b" adds "b".
		Dim lines As New List(Of String)
		AddHandler f.txtPad.TextChanged, Sub()
			Dim parts() As String = f.txtPad.Text.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
			If parts.Length > 0 Then lines.Add(parts(parts.Length - 1))
		End Sub
		Return lines
	End Function

	''' <summary>
	''' An empty request matches every entry that starts with "-&gt; ", so a count of 0 means
	''' nothing at all was sent to the panel. The filter runs while the log is locked.
	''' </summary>
	Private Shared Function PanelCount(ByVal s As Session, ByVal request As String) As Integer
		SyncLock s.PanelLog
			Return s.PanelLog.FindAll(Function(l) l.StartsWith("-> " & request)).Count
		End SyncLock
	End Function

	<Fact>
	Public Sub TestNetworkReportsFourEchoes()
		Dim lines As List(Of String) = Nothing
		Using s As New Session(Nothing)
			' The handler runs when CommStartup shows the window. It has finished by the time
			' CommStartup returns, so it must be registered first, and the assertions below can
			' read the lines it captured.
			s.OnShown(Of frmCommInterface)(Sub(f)
				lines = StatusLines(f)
				f.cmdTestNetwork.PerformClick()
				f.Close()
			End Sub)
			Assert.Equal(0, s.Comm.CommStartup())
			' An ICMP echo to 127.0.0.1, one reply line (1487) each; nothing goes to the panel.
			Assert.Equal(New String() {GetMultiString(1487), GetMultiString(1487), GetMultiString(1487), GetMultiString(1487)}, lines.ToArray())
			' An empty prefix counts every outgoing request, so this proves the network test never
			' sent anything to the panel.
			Assert.Equal(0, PanelCount(s, ""))
		End Using
	End Sub

	<Fact>
	Public Sub TestPanelEchoesFiveTimesAndRebuildsTheQueue()
		Dim lines As List(Of String) = Nothing
		Dim queue As frmMsgQueue = Nothing
		Dim caption As String = Nothing
		Using s As New Session(Nothing)
			s.OnShown(Of frmCommInterface)(Sub(f)
				lines = StatusLines(f)
				f.cmdTestPanel.PerformClick()
				queue = FQueue
				' The test waits up to 15 for both conditions together: five lines of text 109,
				' and the cancel caption back at text 125. Waiting for the echoes alone could
				' close the window before the caption has changed.
				Session.Until(Function() lines.FindAll(Function(l) l = GetMultiString(109)).Count = 5 AndAlso f.cmdCancel.Text = GetMultiString(125), 15)
				caption = f.cmdCancel.Text
				f.Close()
			End Sub)
			Assert.Equal(0, s.Comm.CommStartup())
			Assert.Equal(1, PanelCount(s, "Establish Connection"))
			Assert.Equal(5, PanelCount(s, "Test Comm Path Integrity"))
			Assert.Equal(5, lines.FindAll(Function(l) l = GetMultiString(109)).Count)
			' Text 1361 is the line the silent-panel test waits for. It must not appear when all
			' five echoes arrive, and no Passcode Verification request may be sent.
			Assert.DoesNotContain(GetMultiString(1361), lines)
			Assert.Equal(0, PanelCount(s, "Passcode Verification"))
			' After the fifth echo the window is back to idle and the queue is a new one.
			Assert.Equal(GetMultiString(125), caption)
			Assert.NotSame(queue, FQueue)
		End Using
	End Sub

	<Fact>
	Public Sub TestPanelOnASilentPanelReportsTheMissingEcho()
		Dim lines As List(Of String) = Nothing
		' The panel answers Get Challenge and Establish Connection, then nothing: the echo request times out.
		Using s As New Session(New Dictionary(Of String, String) From {{"sTimeOut", "2"}}, "--silent-after", "2")
			s.OnShown(Of frmCommInterface)(Sub(f)
				lines = StatusLines(f)
				f.cmdTestPanel.PerformClick()
				Session.Until(Function() lines.Contains(GetMultiString(1361)), 30)
				f.Close()
			End Sub)
			Assert.Equal(0, s.Comm.CommStartup())
			Assert.Contains(GetMultiString(1361), lines)
		End Using
	End Sub

	<Fact>
	Public Sub APortOutOfRangeIsRefused()
		Dim message As String = Nothing, title As String = Nothing
		Dim stillOpen As Boolean
		Using s As New Session(Nothing)
			s.OnShown(Of Form)(Sub(f)
				' OnShown(Of Form) sees every form that opens, so only the message box is handled
				' here. The connection window has its own handler.
				If f.GetType().Name <> "MessageBoxForm" Then Exit Sub
				' Mono's message box draws its text; it keeps it in msgbox_text.
				message = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
				title = f.Text
				f.Close()
			End Sub)
			s.OnShown(Of frmCommInterface)(Sub(f)
				f.txtRemotePort.Text = "80"
				f.cmdConnect.PerformClick()
				' Visible is read after the click, so it shows that the refused port leaves the
				' window open.
				stillOpen = f.Visible
				f.Close()
			End Sub)
			Assert.Equal(0, s.Comm.CommStartup())
			Assert.Equal(GetMultiString(2025), message)
			Assert.Equal(GetMultiString(449), title)
			Assert.True(stillOpen)
			' With a condition that is never true, Until simply waits half a unit. This gives any
			' late send time to reach the log before the count is checked.
			Session.Until(Function() False, 0.5)
			Assert.Equal(0, PanelCount(s, ""))
		End Using
	End Sub

	<Fact>
	Public Sub AbortWhileConnectingStopsTheAttempt()
		Dim lines As List(Of String) = Nothing
		Dim caption As String = Nothing
		' The panel never answers, so the plug-in would ask again after the 2 s timeout.
		Using s As New Session(New Dictionary(Of String, String) From {{"sTimeOut", "2"}}, "--silent-after", "0")
			s.OnShown(Of frmCommInterface)(Sub(f)
				lines = StatusLines(f)
				f.cmdConnect.PerformClick()
				' The cancel caption is read only after Get Challenge has been seen, so it is the
				' caption shown while connecting (text 149).
				Session.Until(Function() s.PanelSaw("Get Challenge"), 5)
				caption = f.cmdCancel.Text
				f.cmdCancel.PerformClick()
			End Sub)
			Assert.Equal(0, s.Comm.CommStartup())
			Assert.Equal(GetMultiString(149), caption)
			Assert.Contains(GetMultiString(152), lines)
			Assert.Contains("DS_CONNECT_ERROR", s.Host.Events)
			' The wait of 3 is longer than the sTimeOut of 2. A request sent again after Abort
			' would therefore be in the log, and the count must stay at 1.
			Session.Until(Function() False, 3)
			Assert.Equal(1, PanelCount(s, "Get Challenge"))
		End Using
	End Sub

	<Fact>
	Public Sub TheHeartbeatKeepsTheSession()
		Dim old As Object
		' HBInterval is written before the session is created, and the previous value is kept. The
		' Finally block restores that value, or deletes the setting if there was none.
		Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RPS\Communications")
			old = key.GetValue("HBInterval")
			key.SetValue("HBInterval", "500")
		End Using
		Try
			Using s As New Session(Nothing)
				s.Connect()
				Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 20), String.Join(",", s.Host.Events))
				Dim before As Integer = PanelCount(s, "Keep Alive")
				' The baseline is taken after the sync check, so at least three new Keep Alive
				' requests within 5 show that the heartbeat keeps running.
				Assert.True(Session.Until(Function() PanelCount(s, "Keep Alive") >= before + 3, 5))
				s.OnShown(Of frmDisconnect)(Sub(f) f.cmdOK.PerformClick())
				Assert.Equal(0, s.Comm.CommShutdown())
				Assert.True(Session.Until(Function() s.PanelSaw("Panel Goodbye"), 10))
			End Using
		Finally
			Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RPS\Communications")
				If old Is Nothing Then key.DeleteValue("HBInterval", False) Else key.SetValue("HBInterval", old)
			End Using
		End Try
	End Sub
End Class
