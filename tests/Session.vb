Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' What the tests of a session need: the panel stand-in as a process on a free port, the plug-in
''' set up as the example host sets it up, the events the host receives, and a driver that acts
''' on the plug-in's windows as a user would.
''' </summary>
Friend Class Session
	Implements IDisposable

	Public ReadOnly Comm As NET_CommEz200.clsCommunication
	Public ReadOnly Host As New RecordingHost
	Public ReadOnly Pif As ExampleHost.HostPif
	Public ReadOnly Dir As String
	Public ReadOnly Panel As Process
	Public ReadOnly PanelLog As New List(Of String)
	Private ReadOnly mWatches As New List(Of Timer)

	Public Sub New(ByVal settings As Dictionary(Of String, String), ParamArray panelArgs() As String)
		Dir = Path.Combine(Path.GetTempPath(), "session-" & Guid.NewGuid().ToString("N"))
		Directory.CreateDirectory(Path.Combine(Dir, "Lib"))
		Dim port As Integer = FreePort()
		Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(Session).Assembly.Location), "PanelStandIn.exe")
		Dim psi As New ProcessStartInfo("mono", """" & exe & """ --port " & port & " --passcode 123456 --product 3B " & String.Join(" ", panelArgs))
		psi.UseShellExecute = False
		psi.RedirectStandardOutput = True
		Panel = Process.Start(psi)
		AddHandler Panel.OutputDataReceived, Sub(s, e)
			If e.Data IsNot Nothing Then SyncLock PanelLog : PanelLog.Add(e.Data) : End SyncLock
		End Sub
		Panel.BeginOutputReadLine()
		If Not Until(Function() PanelLog.Count > 0, 60) Then Throw New TimeoutException("the panel stand-in did not start")

		Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RPS\Setup")
			key.SetValue("RPSPath", Dir)
			key.SetValue("Icon", Path.Combine(Path.GetDirectoryName(GetType(Session).Assembly.Location), "blank.ico"))
		End Using
		Dim values As New Dictionary(Of String, String) From {
			{"sOneTimeCode", "5"}, {"sRemoteHost", "127.0.0.1"}, {"sRemotePort", CStr(port)}, {"sTempPasscode", "123456"},
			{"ProductID", "3B"}, {"sTimeOut", "10"}, {"EncryptionType", "0"}, {"sEncryptionKey", ""},
			{"CommPort", "1"}, {"InitString", "ATZ"}, {"ResetString", "ATZ"}, {"sDataPhone", ""}, {"sVoicePhone", ""},
			{"DataBits", "8"}, {"Parity", "N"}, {"StopBits", "1"}, {"sPostDialString", ""}, {"lPanelType", "59"},
			{"szPanelGUID", "{00000000-0000-0000-0000-000000000000}"}, {"sPanelName", "Test panel"}, {"Remote", "False"}}
		If settings IsNot Nothing Then
			For Each kv As KeyValuePair(Of String, String) In settings
				values(kv.Key) = kv.Value
			Next
		End If
		Comm = New NET_CommEz200.clsCommunication
		Pif = New ExampleHost.HostPif(Path.Combine(Dir, "panel.pif"))
		Comm.Settings = New ExampleHost.HostSettings(values)
		Comm.Pif = Pif
		Comm.SetCallBack(Host)
		' A message box that no test answers within 5 s would hold the whole run: it is written to
		' the output and closed.
		Dim boxes As New Dictionary(Of Form, DateTime)
		Dim closer As New Timer With {.Interval = 500}
		AddHandler closer.Tick, Sub()
			For Each f As Form In Application.OpenForms
				If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
					If Not boxes.ContainsKey(f) Then boxes(f) = Now
					If Now > boxes(f).AddSeconds(5) Then
						Console.WriteLine("Unanswered message box: " & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
						f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
					End If
				End If
			Next
		End Sub
		closer.Start()
		mWatches.Add(closer)
	End Sub

	''' <summary>Connect as a user does: Connect in the connection window, OK on the UTC offset.</summary>
	Public Sub Connect()
		OnShown(Of frmCommInterface)(Sub(f) f.cmdConnect.PerformClick())
		OnShown(Of frmTime)(Sub(f) f.cmdOK.PerformClick())
		Assert.Equal(0, Comm.CommStartup())
	End Sub

	''' <summary>A parameter of the PIF as its file holds it (what the plug-in saved).</summary>
	Public Function SavedParam(ByVal param As Integer, ByVal index As Integer, ByVal field As Integer) As String
		Dim saved As New ExampleHost.HostPif(Pif.Datfile)
		saved.LoadPIF(Pif.Datfile)
		Dim v As Object = Nothing
		saved.GetParam(param, index, field, v)
		Return CStr(v)
	End Function

	''' <summary>Each time a form of type T becomes visible, action runs on it once (from the message loop).</summary>
	Public Sub OnShown(Of T As Form)(ByVal action As Action(Of T))
		Dim seen As New List(Of Form)
		Dim watch As New Timer With {.Interval = 100}
		AddHandler watch.Tick, Sub()
			For Each f As Form In Application.OpenForms
				If TypeOf f Is T AndAlso f.Visible AndAlso Not seen.Contains(f) Then
					seen.Add(f)
					Dim form As T = CType(f, T)
					f.BeginInvoke(New MethodInvoker(Sub() action(form)))
				End If
			Next
		End Sub
		watch.Start()
		mWatches.Add(watch)
	End Sub

	''' <summary>Pumps the message loop until the condition holds or the time is up.</summary>
	Public Shared Function Until(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
		Dim endAt As DateTime = Now.AddSeconds(seconds)
		Do Until condition()
			If Now > endAt Then Return False
			Application.DoEvents()
			Threading.Thread.Sleep(20)
		Loop
		Return True
	End Function

	Public Function PanelSaw(ByVal text As String) As Boolean
		SyncLock PanelLog
			Return PanelLog.Exists(Function(l) l.Contains(text))
		End SyncLock
	End Function

	Private Shared Function FreePort() As Integer
		Using u As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
			Return CType(u.Client.LocalEndPoint, IPEndPoint).Port
		End Using
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' A test that ends right after CommShutdown leaves the Goodbye to be sent or its reply to be
		' handled: in the next test, that would go through the next test's link or close its queue.
		' A test may also end with its session open: its heartbeat would go on the same way.
		If PanelSaw("Panel Goodbye") OrElse Host.Events.Contains("e_COMEVTDisconnectValidate") Then Until(Function() FQueue Is Nothing, 5)
		If FQueue IsNot Nothing Then FQueue.HeartbeatEnabled(False)
		For Each w As Timer In mWatches
			w.Dispose()
		Next
		If Not Panel.HasExited Then Panel.Kill()
		Panel.WaitForExit()
	End Sub
End Class

''' <summary>The host's callback: records each event by name and each named callback.</summary>
Public Class RecordingHost
	Implements IWin32Window
	Private ReadOnly mOwner As New Form With {.ShowInTaskbar = False}
	Public ReadOnly Events As New List(Of String)

	Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
		Get
			Return mOwner.Handle
		End Get
	End Property

	Public Sub DSCommEvent(ByRef EventCode As Object, Optional ByRef EventData As Object = Nothing, Optional ByRef EventOwner As Object = Nothing)
		If CInt(EventCode) = 5 Then
			Events.Add(CStr(EventData(0)))
		Else
			Events.Add(CType(CInt(EventCode), NET_RpsTLB.IDSComm.eEventCodes).ToString())
		End If
	End Sub
End Class
