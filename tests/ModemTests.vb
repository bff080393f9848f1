Imports System.Diagnostics
Imports System.IO

''' <summary>
''' The modem link: the plug-in's serial port 1 (COMM_PORT_1) and the panel stand-in's --serial
''' mode on the two ends of a pseudo-terminal pair made by socat.
''' </summary>
Public Class ModemTests

	''' <summary>The pair of linked pseudo-terminals; the plug-in's port 1 is one end.</summary>
	Private Class Line
		Implements IDisposable
		Public ReadOnly PluginEnd As String = Path.Combine(Path.GetTempPath(), "ttyA-" & Guid.NewGuid().ToString("N"))
		Public ReadOnly PanelEnd As String = Path.Combine(Path.GetTempPath(), "ttyB-" & Guid.NewGuid().ToString("N"))
		Private ReadOnly mSocat As Process

		Public Sub New()
			Dim psi As New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & PluginEnd & " pty,raw,echo=0,link=" & PanelEnd)
			psi.UseShellExecute = False
			mSocat = Process.Start(psi)
			Assert.True(Session.Until(Function() File.Exists(PluginEnd) And File.Exists(PanelEnd), 10), "socat made no pty pair")
			Environment.SetEnvironmentVariable("COMM_PORT_1", PluginEnd)
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Environment.SetEnvironmentVariable("COMM_PORT_1", Nothing)
			If Not mSocat.HasExited Then mSocat.Kill()
			mSocat.WaitForExit()
			File.Delete(PluginEnd) ' a killed socat leaves its links
			File.Delete(PanelEnd)
		End Sub
	End Class

	''' <summary>
	''' A connect of the given type on port 1, as a user does: the type, Connect (for Modem dial,
	''' 2, then the Modem button), OK on the UTC offset. The per-character timeout of the modem
	''' frames (55/0/5) is a new panel's.
	''' </summary>
	Private Shared Sub Connect(ByVal type As Integer, ByVal check As Action(Of Session), ParamArray panelArgs() As String)
		Using l As New Line, s As New Session(New Dictionary(Of String, String) From {{"sOneTimeCode", "0"}, {"sDataPhone", "5551234"}}, Serial(l, panelArgs))
			s.OnShown(Of frmCommInterface)(Sub(f)
				f.cmbConnect.SelectedIndex = type
				f.cmdConnect.PerformClick()
				If type = 2 Then f.cmdModemdial.PerformClick()
			End Sub)
			s.OnShown(Of frmTime)(Sub(f) f.cmdOK.PerformClick())
			' A failed connect shows its error in a message box; closing it lets the test fail.
			s.OnShown(Of Form)(Sub(f) If f.GetType().Name = "MessageBoxForm" Then f.Close())
			Assert.Equal(0, s.Comm.CommStartup())
			Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 30), String.Join(",", s.Host.Events))
			check(s)
			s.OnShown(Of frmDisconnect)(Sub(f) f.cmdOK.PerformClick())
			Assert.Equal(0, s.Comm.CommShutdown())
			' Goodbye, then the modem hangs up and the port closes.
			Assert.True(Session.Until(Function() s.Host.Events.Contains("evRPSDisconnecting"), 20), String.Join(",", s.Host.Events))
			Assert.True(s.PanelSaw("<- ACK Panel Goodbye"))
			Assert.True(s.PanelSaw("-> ATH"))
		End Using
	End Sub

	Private Shared Function Serial(ByVal l As Line, ByVal panelArgs() As String) As String()
		Dim args As New List(Of String) From {"--serial", l.PanelEnd}
		args.AddRange(panelArgs)
		Return args.ToArray()
	End Function

	<Fact>
	Public Sub AnAutomaticConnectOverTheModemEndsConnected()
		Connect(0, Sub(s)
			' Dialled with the tone groups, then straight to the passcode: no challenge.
			Assert.True(s.PanelSaw("-> ATDT5551234,#*#,#*#,#*#,#*#,#*#,#*#"))
			Assert.True(s.PanelSaw("<- ACK Passcode Verification"))
			Assert.False(s.PanelSaw("Get Challenge"))
			Assert.Contains("GET_REV", s.Host.Events)
			Assert.Equal("0005", s.SavedParam(0, 0, 4))
			Assert.Equal("16171819", s.SavedParam(0, 0, 6))
			Assert.Equal(" 1200,N, 8, 1", CType(gCommControl, clsModem).CommControl.Settings)
		End Sub)
	End Sub

	<Fact>
	Public Sub AModemDialConnectOpensThePortAt9600()
		Dim logged As Func(Of Long) = Function() If(File.Exists("Comm.err"), New FileInfo("Comm.err").Length, 0)
		Dim before As Long = logged()
		Connect(2, Sub(s)
			' A voice call to the number, then the Modem button dials the panel.
			Assert.True(s.PanelSaw("-> ATDT5551234;"))
			Assert.True(s.PanelSaw("<- ACK Passcode Verification"))
			Assert.Equal(" 9600,N, 8, 1", CType(gCommControl, clsModem).CommControl.Settings)
			Assert.Equal(before, logged())
		End Sub)
	End Sub

	<Fact>
	Public Sub ABusyLineIsDialledAgainAndConnects()
		Dim retries As String = ReadFromRegistry("RPS", "Communications", "NumOfRetryForModemBusy", Nothing)
		Dim wait As String = ReadFromRegistry("RPS", "Communications", "WaitTimeForModemBusy", Nothing)
		Try
			WriteToRegistry("RPS", "Communications", "NumOfRetryForModemBusy", "1")
			WriteToRegistry("RPS", "Communications", "WaitTimeForModemBusy", "1")
			Connect(0, Sub(s)
				Assert.True(s.PanelSaw("<- BUSY"))
				SyncLock s.PanelLog
					Assert.Equal(2, s.PanelLog.FindAll(Function(x) x.StartsWith("-> ATDT")).Count)
				End SyncLock
				Assert.Contains("GET_REV", s.Host.Events)
			End Sub, "--busy", "1")
		Finally
			Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RPS\Communications")
				If retries Is Nothing Then key.DeleteValue("NumOfRetryForModemBusy", False) Else key.SetValue("NumOfRetryForModemBusy", retries)
				If wait Is Nothing Then key.DeleteValue("WaitTimeForModemBusy", False) Else key.SetValue("WaitTimeForModemBusy", wait)
			End Using
		End Try
	End Sub
End Class
