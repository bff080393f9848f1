Imports System.Collections.Generic

Public Class DisconnectTests

	''' <summary>Connect as a user does: Connect in the connection window, OK on the UTC offset; waits for the sync check.</summary>
	Private Shared Sub Connect(ByVal s As Session)
		' The test waits up to 20 for the sync check to end. On failure, the events so far are
		' joined into the message.
		s.Connect()
		Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 20), String.Join(",", s.Host.Events))
	End Sub

	<Fact>
	Public Sub CancelKeepsTheSessionAndOkWithPanelResetSendsTheResetAndGoodbye()
		Using s As New Session(Nothing)
			Connect(s)
			' The same handler serves both CommShutdown calls. It reads answer each time the
			' window shows, so the first call cancels and the second resets.
			Dim answer As String = "cancel"
			s.OnShown(Of frmDisconnect)(Sub(f)
				If answer = "cancel" Then
					f.cmdCancel.PerformClick()
				Else
					f.chkPanelReset.Checked = True
					f.cmdOK.PerformClick()
				End If
			End Sub)
			Assert.Equal(0, s.Comm.CommShutdown())
			Assert.Contains("e_COMEVTDisconnectValidate", s.Host.Events)
			Assert.Contains("e_COMEVTDisconnectCanceled", s.Host.Events)
			' After a cancel, the connection stays up and no goodbye is sent.
			Assert.True(gCommControl.Connected)
			Assert.False(s.PanelSaw("Panel Goodbye"))

			answer = "reset"
			' The queue is kept before shutdown, so the test can check that this form left the
			' forms list even after FQueue is cleared.
			Dim queue As frmMsgQueue = FQueue
			Assert.Equal(0, s.Comm.CommShutdown())
			Assert.True(Session.Until(Function() s.PanelSaw("Panel Goodbye"), 10))
			Assert.True(s.PanelSaw("goodbye force &HFF"))
			Assert.Contains("PANEL_RESET", s.Host.Events)
			Assert.True(Session.Until(Function() s.Host.Events.Contains("evRPSDisconnecting"), 10), String.Join(",", s.Host.Events))
			' The queue is unloaded with its windows, and the session's objects are let go.
			Assert.Null(FQueue)
			Assert.Null(gCommControl)
			Assert.DoesNotContain(queue, FormsCollection.FormsList.Cast(Of Form))
			Assert.Null(gLog)
			Assert.Null(gIntDiagsLog)
		End Using
	End Sub

	<Fact>
	Public Sub AForcedShutdownSaysGoodbyeWithoutAWindow()
		Using s As New Session(Nothing)
			Connect(s)
			Dim asked As Boolean
			s.OnShown(Of frmDisconnect)(Sub(f)
				asked = True
				f.cmdCancel.PerformClick()
			End Sub)
			Assert.Equal(0, s.Comm.CommShutdown(True))
			' Goodbye without the reset; for the network link no reply is awaited and the socket closes.
			Assert.True(Session.Until(Function() s.PanelSaw("goodbye force &H0 reason &H31"), 10))
			Assert.True(Session.Until(Function() Not gCommControl.Connected, 5))
			Assert.False(asked)
			Assert.Null(gLog)
			Assert.Null(gIntDiagsLog)
		End Using
	End Sub

	<Fact>
	Public Sub ARequestNeverAnsweredIsSentNumOfNaksTimesMoreThenTheSessionEnds()
		' The old NumOfNaks is read before it is set to "2". The Finally block writes it back, or
		' writes "5" when there was none.
		Dim naks As Object = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\RPS\Communications", "NumOfNaks", Nothing)
		Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\RPS\Communications", "NumOfNaks", "2")
		Try
			' The tenth request, Request Total CRC, is never answered.
			Using s As New Session(New Dictionary(Of String, String) From {{"sTimeOut", "1"}}, "--silent-after", "9")
				s.OnShown(Of frmCommInterface)(Sub(f) f.cmdConnect.PerformClick())
				s.OnShown(Of frmTime)(Sub(f) f.cmdOK.PerformClick())
				' Unloading the queue shows the error that ended the session; the user closes the box.
				s.OnShown(Of Form)(Sub(f) If f.GetType().Name = "MessageBoxForm" Then f.Close())
				Dim errorFile As String = gErrObj.AppErrorFile
				Dim logged As Integer = If(IO.File.Exists(errorFile), IO.File.ReadAllText(errorFile).Length, 0)
				Assert.Equal(0, s.Comm.CommStartup())
				Assert.True(Session.Until(Function() s.Host.Events.Contains("evRPSDisconnecting"), 20), String.Join(",", s.Host.Events))
				SyncLock s.PanelLog
					' Three sends means the first request plus NumOfNaks (2) repeats. After that,
					' the session ends with a goodbye.
					Assert.Equal(3, s.PanelLog.FindAll(Function(l) l.StartsWith("-> Keep Alive / Total CRC")).Count)
				End SyncLock
				Assert.True(s.PanelSaw("Panel Goodbye"))
				Assert.True(Session.Until(Function() FQueue Is Nothing, 10))
				Dim errors As String = IO.File.ReadAllText(errorFile).Substring(logged)
				' The same error number, vbObjectError + 5025, must be logged from both the timer
				' and the queue's unload.
				Assert.Contains("Error " & (vbObjectError + 5025) & " in frmMsgQueue.tmrTimeout_Timer()", errors)
				Assert.Contains("Error " & (vbObjectError + 5025) & " in frmMsgQueue.Form_Unload()", errors)
			End Using
		Finally
			Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\RPS\Communications", "NumOfNaks", If(naks, "5"))
		End Try
	End Sub
End Class
