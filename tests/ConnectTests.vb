Imports System.Collections.Generic

Public Class ConnectTests

	<Fact>
	Public Sub ConnectGoesThroughTheHandshakeAndEndsWithGoodbye()
		Using s As New Session(Nothing)
			s.Connect()
			Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 20), String.Join(",", s.Host.Events))
			Assert.Equal(New String() {"SET_CONNECTION_TYPE", "SET_CONNECTION_TYPE", "GET_REV", "cpInProgress"}, s.Host.Events.GetRange(0, 4).ToArray())
			' The version reply (3.2.5, 16 info bytes from 16) is in the PIF and its file, each byte
			' as at least two digits.
			Assert.Equal("03", s.SavedParam(0, 0, 2))
			Assert.Equal("02", s.SavedParam(0, 0, 3))
			Assert.Equal("0005", s.SavedParam(0, 0, 4))
			Assert.Equal("16171819", s.SavedParam(0, 0, 6))
			Assert.True(s.PanelSaw("Change Panel Date"))

			s.OnShown(Of frmDisconnect)(Sub(f) f.cmdOK.PerformClick())
			Assert.Equal(0, s.Comm.CommShutdown())
			Assert.True(Session.Until(Function() s.PanelSaw("Panel Goodbye"), 10))
			Assert.Contains("evRPSDisconnecting", s.Host.Events)
		End Using
	End Sub

	''' <summary>A panel that has new events when the call comes in: the connect ends as usual,
	''' then the new-events window opens, and Continue resets the alert.</summary>
	<Fact>
	Public Sub NewEventsAtTheConnectAreShownOnceTheConnectHasEnded()
		Using s As New Session(Nothing, "--new-events")
			Dim returned, shown As Boolean
			s.OnShown(Of frmPanelEventWarning)(Sub(f)
				shown = True
				Assert.True(returned)
				GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.lblContinue, New Object() {EventArgs.Empty})
			End Sub)
			s.Connect()
			returned = True
			Assert.Contains("cpInProgress", s.Host.Events)
			Assert.True(Session.Until(Function() s.PanelSaw("reset event alert modifier 0"), 20), String.Join(",", s.Host.Events))
			Assert.True(shown)
			s.OnShown(Of frmDisconnect)(Sub(f) f.cmdOK.PerformClick())
			Assert.Equal(0, s.Comm.CommShutdown())
		End Using
	End Sub

	<Fact>
	Public Sub AWrongPasscodeIsRefused()
		Using s As New Session(New Dictionary(Of String, String) From {{"sTempPasscode", "654321"}})
			' The panel refuses the answer made from the wrong passcode; the plug-in logs access
			' denied and drops the link, and the user closes the window.
			s.OnShown(Of frmCommInterface)(Sub(f)
				f.cmdConnect.PerformClick()
				Session.Until(Function() s.PanelSaw("NAK reason &H2F to Establish Connection"), 20)
				Session.Until(Function() False, 1)
				f.Close()
			End Sub)
			' Unloading the queue shows that error; the user closes the box.
			s.OnShown(Of Form)(Sub(f) If f.GetType().Name = "MessageBoxForm" Then f.Close())
			Dim errorFile As String = gErrObj.AppErrorFile
			Assert.Equal(0, s.Comm.CommStartup())
			Assert.Contains("Error " & (vbObjectError + 25053) & " in clsNetwork.ProcessReceive()", IO.File.ReadAllText(errorFile))
			Assert.False(s.PanelSaw("Passcode Verification"))
			Assert.Contains("DS_CONNECT_ERROR", s.Host.Events)
			Assert.DoesNotContain("GET_REV", s.Host.Events)
		End Using
	End Sub

	<Fact>
	Public Sub AReplyWithABadCrcIsRejectedAndTheRequestSentAgain()
		' The fourth request is Get Version Information.
		Using s As New Session(Nothing, "--bad-crc", "4")
			s.Connect()
			Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 20), String.Join(",", s.Host.Events))
			SyncLock s.PanelLog
				Assert.Equal(2, s.PanelLog.FindAll(Function(l) l.StartsWith("-> Get Version Information")).Count)
			End SyncLock
			Assert.Contains("GET_REV", s.Host.Events)
		End Using
	End Sub
End Class
