Imports System.Collections.Generic
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class LogsTests

	Private Shared Function Count(ByVal lines As IEnumerable(Of String), ByVal test As Func(Of String, Boolean)) As Integer
		Dim n As Integer
		For Each l As String In lines
			If test(l) Then n += 1
		Next
		Return n
	End Function

	<Fact>
	Public Sub TheSessionLogHoldsTheFramesOfAConnectAndIsClosedAtTheEnd()
		' A session an earlier test left open keeps its log, which a new connect would go on using.
		If gLog IsNot Nothing Then gLog.CloseLog() : gLog = Nothing
		Using s As New Session(Nothing)
			s.Connect()
			Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 20), String.Join(",", s.Host.Events))
			s.OnShown(Of frmDisconnect)(Sub(f) f.cmdOK.PerformClick())
			Assert.Equal(0, s.Comm.CommShutdown())
			Assert.True(Session.Until(Function() s.PanelSaw("Panel Goodbye"), 10))

			' The log is where the registry names it, and closed: it opens for exclusive use.
			Dim logFile As String = Path.Combine(s.Dir, "Lib", ReadFromRegistry("RPS", "Communications", "SessionLogName", "session.log"))
			Dim lines() As String
			Using reader As New StreamReader(New FileStream(logFile, FileMode.Open, FileAccess.Read, FileShare.None))
				lines = reader.ReadToEnd().Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
			End Using
			' One entry for each frame sent (328) and received (330), up to the goodbye, which
			' is sent after the disconnect has closed the log.
			Dim panel As List(Of String)
			SyncLock s.PanelLog
				panel = s.PanelLog.GetRange(0, s.PanelLog.FindIndex(Function(l) l.Contains("Panel Goodbye")))
			End SyncLock
			Dim sent As Integer = Count(panel, Function(l) l.StartsWith("-> "))
			Assert.True(sent >= 10, String.Join(vbLf, panel))
			Assert.Equal(sent, Count(lines, Function(l) l.StartsWith(GetMultiString(328) & ", ") Or l.StartsWith(GetMultiString(329) & ", ")))
			Assert.Equal(Count(panel, Function(l) l.StartsWith("<- ")), Count(lines, Function(l) l.StartsWith(GetMultiString(330) & ", ")))
			' The first reply is the challenge, 28 bytes.
			Dim first As Integer = Array.FindIndex(lines, Function(l) l.StartsWith(GetMultiString(330) & ", "))
			Assert.StartsWith("[44][00][1C]", lines(first + 1))
		End Using
	End Sub

	<Fact>
	Public Sub TheDebugWindowsShowTheMessageWaitingForItsReply()
		Dim saved As New Dictionary(Of String, Object)
		Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RPS\SavedSettings")
			For Each name As String In New String() {"Debug", "Immediate"}
				saved(name) = key.GetValue(name)
				key.SetValue(name, "Yes")
			Next
		End Using
		Dim dump As String = Path.Combine(VB6.GetPath(), "immediate.log")
		File.Delete(dump)
		Try
			' The panel answers the nine requests up to Change Panel Date; Request Total CRC then
			' waits for its reply (30 s before a retry).
			Using s As New Session(New Dictionary(Of String, String) From {{"sTimeOut", "30"}}, "--silent-after", "9")
				s.Connect()
				Assert.True(Session.Until(Function() s.PanelSaw("(silent)"), 20), String.Join(",", s.Host.Events))
				Dim q As frmMsgQueue = FQueue
				Dim labels As New Dictionary(Of String, String)
				s.OnShown(Of frmMsgDetail)(Sub(f)
					For Each c As Control In f.Controls
						labels(c.Name) = c.Text
					Next
					f.cmdClose.PerformClick()
				End Sub)
				' The user refreshes the lists, picks the current message and asks for its details.
				q.cmdRefresh.PerformClick()
				Assert.Equal(1, q.lstCurrentMsg.Items.Count)
				q.lstCurrentMsg.Select()
				q.cmdDetails.PerformClick()
				Assert.True(Session.Until(Function() labels.Count > 0, 5))

				Dim msg As clsMessage = q.CurrentMessage
				Assert.Equal("Request Total CRC  " & msg.szGUID, CStr(q.lstCurrentMsg.Items(0)))
				Assert.Equal(msg.szGUID, labels("lblID"))
				Assert.Equal("5", labels("lblPriority"))
				Assert.Equal("Request Total CRC", labels("lblName"))
				Assert.Equal("frmPanelSyncro", labels("lblOwner"))
				Assert.Equal("Request Total CRC", labels("lblDescription"))
				' Panel data: the frame as it went out (scrambled); RPS data: the frame as built,
				' command &H28 at byte 14.
				Assert.Equal(DebugConvert(msg.Data), labels("lblPanelData"))
				Assert.Equal(25 * 4, labels("lblRPSData").Length)
				Assert.Equal("[28]", labels("lblRPSData").Substring(14 * 4, 4))
				Assert.NotEqual(labels("lblPanelData"), labels("lblRPSData"))
				Assert.True(IsDate(labels("lblTimeStamp")), labels("lblTimeStamp"))
				' The immediate window shows the frame as it was sent.
				Assert.Contains("Send: " & labels("lblPanelData"), FImmediate.txtDebug.Text)

				' End: hang up without waiting, then close the queue window, which ends the session
				' and closes the immediate window, which writes its lines to its file.
				Assert.Equal(0, s.Comm.CommShutdown(True))
				q.Close()
				Assert.Null(FQueue)
				Assert.Contains("Send: " & labels("lblPanelData"), File.ReadAllText(dump))
			End Using
		Finally
			File.Delete(dump)
			Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RPS\SavedSettings")
				For Each kv As KeyValuePair(Of String, Object) In saved
					If kv.Value Is Nothing Then key.DeleteValue(kv.Key, False) Else key.SetValue(kv.Key, kv.Value)
				Next
			End Using
		End Try
	End Sub
End Class
