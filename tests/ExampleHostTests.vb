Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports Xunit

Public Class ExampleHostTests

	' Runs the example host's connect job as its own process (same DISPLAY) until the plug-in,
	' created by its ProgId, has opened its connection window; then the process is killed, since
	' no panel answers yet.
	<Fact>
	Public Sub ConnectCreatesThePlugInByProgIdAndOpensTheConnectionWindow()
		Dim exe As String = GetType(ExampleHost.HostSettings).Assembly.Location
		Dim dir As String = Path.Combine(Path.GetTempPath(), "examplehost-" & Guid.NewGuid().ToString("N"))
		Directory.CreateDirectory(dir)
		Dim settings As String = Path.Combine(dir, "host.txt")
		File.WriteAllLines(settings, {"sOneTimeCode=5", "sRemoteHost=127.0.0.1", "sRemotePort=3001", "pif=" & Path.Combine(dir, "panel.pif")})

		Dim lines As New List(Of String)
		Dim opened As New ManualResetEventSlim(False)
		Dim psi As New ProcessStartInfo("mono", """" & exe & """ connect --settings """ & settings & """")
		psi.UseShellExecute = False
		psi.RedirectStandardOutput = True
		psi.WorkingDirectory = dir
		Using p As Process = Process.Start(psi)
			' The wait ends when the window opens or the output ends (the host stopped).
			AddHandler p.OutputDataReceived, Sub(sender, e)
				If e.Data IsNot Nothing Then
					SyncLock lines
						lines.Add(e.Data)
					End SyncLock
				End If
				If e.Data Is Nothing OrElse e.Data = "open: frmCommInterface" Then opened.Set()
			End Sub
			p.BeginOutputReadLine()
			opened.Wait(TimeSpan.FromSeconds(60))
			If Not p.HasExited Then p.Kill()
			p.WaitForExit()
			SyncLock lines
				Assert.True(lines.Contains("open: frmCommInterface"), "no connection window; output:" & vbLf & String.Join(vbLf, lines))
				Assert.Equal("created: NET_CommEz200.clsCommunication from NETCommEz200", lines(0))
			End SyncLock
		End Using
		Try
			Directory.Delete(dir, True)
		Catch
		End Try
	End Sub

End Class
