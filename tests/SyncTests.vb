Imports System.Collections.Generic
Imports System.IO
Imports System.Linq

Public Class SyncTests

	''' <summary>A configuration image with some bytes in every block.</summary>
	Private Shared Function Image() As Byte()
		Dim b(4095) As Byte
		For i As Integer = 23 To 4095
			b(i) = CByte((i * 7 + 1) Mod 251)
		Next
		Return b
	End Function

	''' <summary>Fills one of the 21 blocks (0 at 23, n at 195 * n, 20 holds 196 bytes).</summary>
	Private Shared Sub Fill(ByVal b() As Byte, ByVal block As Integer, ByVal value As Byte)
		Dim start As Integer = If(block = 0, 23, 195 * block)
		For i As Integer = start To If(block = 20, 4095, 195 * block + 194)
			b(i) = value
		Next
	End Sub

	''' <summary>A stand-in image file holding the given bytes.</summary>
	Private Shared Function ImageFile(ByVal b() As Byte) As String
		Dim f As String = Path.Combine(Path.GetTempPath(), "panel-" & Guid.NewGuid().ToString("N") & ".dat")
		File.WriteAllBytes(f, b)
		Return f
	End Function

	Private Shared Function Requests(ByVal s As Session, ByVal name As String) As Integer
		SyncLock s.PanelLog
			Return s.PanelLog.FindAll(Function(l) l.StartsWith("-> " & name)).Count
		End SyncLock
	End Function

	''' <summary>First session: Connect, OK on the UTC offset (hour, minute; Nothing keeps what the window shows), then the sync dialog's pick.</summary>
	Private Shared Sub Start(ByVal s As Session, ByVal pick As Func(Of frmPanelSyncro, RadioButton), Optional ByVal hour As String = "00", Optional ByVal minute As String = "00")
		s.OnShown(Of frmCommInterface)(Sub(f) f.cmdConnect.PerformClick())
		s.OnShown(Of frmTime)(Sub(f)
			If Not hour Is Nothing Then
				f.txtHour.Text = hour
				f.txtMinute.Text = minute
			End If
			f.cmdOK.PerformClick()
		End Sub)
		s.OnShown(Of frmPanelSyncro)(Sub(f)
			pick(f).Checked = True
			f.cmdOK.PerformClick()
		End Sub)
		Assert.Equal(0, s.Comm.CommStartup())
	End Sub

	''' <summary>How many minutes ahead of UTC the stand-in's clock was set.</summary>
	Private Shared Function ClockAhead(ByVal s As Session) As Double
		Dim clock As String
		SyncLock s.PanelLog
			clock = s.PanelLog.Find(Function(l) l.Contains("panel clock set to "))
		End SyncLock
		Return (Date.Parse(clock.Substring(clock.IndexOf(" to ") + 4)) - Date.UtcNow).TotalMinutes
	End Function

	<Fact>
	Public Sub AReceiveBringsThePanelsChangedBlocksIntoThePif()
		Dim panel() As Byte = Image()
		Fill(panel, 8, &H5A) ' a wireless block: its data brings the disconnect warning
		Fill(panel, 20, &HA5)
		Using s As New Session(Nothing, "--image", ImageFile(panel))
			s.Pif.PifInsert(Image(), 0)
			Dim warned As Boolean
			s.OnShown(Of frmDisconnectWarning)(Sub(f)
				warned = True
				f.cmdOK.PerformClick()
			End Sub)
			' The UTC offset -03:30 makes the panel clock UTC - 210 minutes.
			Start(s, Function(f) f.optRecvPanel, "-03", "30")
			Assert.True(Session.Until(Function() s.Host.Events.Contains("RECV_END"), 30), String.Join(",", s.Host.Events))

			Dim v As Object = Nothing
			s.Pif.GetParam(57, 0, 1, v)
			Assert.Equal("210", CStr(v))
			s.Pif.GetParam(58, 0, 1, v)
			Assert.Equal(1, CInt(v))
			Assert.InRange(ClockAhead(s) + 210, -2, 2)

			Assert.True(warned)
			' Block 8 is read once for its wireless data, then 8 and 20 are received.
			Assert.Equal(3, Requests(s, "RIB"))
			Assert.Equal(2, Requests(s, "Checksums and Timestamps"))
			Assert.Equal(panel, s.Pif.PifContents)
			Assert.Equal(panel, File.ReadAllBytes(Path.Combine(gRPSInstalledPath, "tempdat.000")).Take(4096).ToArray())
			Assert.Contains("deRecieve", s.Host.Events)
		End Using
	End Sub

	<Fact>
	Public Sub APositiveUtcOffsetPutsThePanelClockAheadOfUtc()
		Using s As New Session(Nothing)
			Start(s, Function(f) f.optNoUpdate, "03", "45")
			Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 30), String.Join(",", s.Host.Events))
			Assert.InRange(ClockAhead(s) - 225, -2, 2)
		End Using
	End Sub

	<Fact>
	Public Sub AStoredOffsetUnderAnHourWestOfUtcStaysWest()
		Using s As New Session(Nothing)
			' 30 minutes with the negative sign: the window shows -00:30, and OK keeps it.
			s.Pif.SetParam(57, 0, 1, "30")
			s.Pif.SetParam(58, 0, 1, 1)
			Start(s, Function(f) f.optNoUpdate, Nothing)
			Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 30), String.Join(",", s.Host.Events))
			Assert.InRange(ClockAhead(s) + 30, -2, 2)
		End Using
	End Sub

	<Fact>
	Public Sub ASendWritesThePifsChangedBlockToThePanel()
		Dim standIn As String = ImageFile(Image())
		Using s As New Session(Nothing, "--image", standIn)
			Dim pif() As Byte = Image()
			Fill(pif, 12, &H33)
			s.Pif.PifInsert(pif, 0)
			Start(s, Function(f) f.optSendPanel)
			Assert.True(Session.Until(Function() s.Host.Events.Contains("SEND_END"), 30), String.Join(",", s.Host.Events))
			Assert.Equal(1, Requests(s, "WIB"))
			' The checksums are asked again after the last block.
			Assert.Equal(2, Requests(s, "Checksums and Timestamps"))
			Assert.Equal(pif, File.ReadAllBytes(standIn))
			Assert.Equal(pif, File.ReadAllBytes(s.Pif.Datfile).Take(4096).ToArray())
		End Using
	End Sub

	<Fact>
	Public Sub AutoSyncTakesEachBlockFromTheNewerSide()
		Dim panel() As Byte = Image()
		Fill(panel, 6, &H66)
		Dim standIn As String = ImageFile(panel)
		Using s As New Session(Nothing, "--image", standIn)
			Dim pif() As Byte = Image()
			Fill(pif, 3, &H33)
			s.Pif.PifInsert(pif, 0)
			s.Pif.SetParam(55, 0, 2, "True")
			' Block times "MMDDYYYYHHNN" in hex: block 3 in the PIF is newer than the panel's, 6 older.
			s.Pif.SetParam(43, 3, 1, "010108330000") ' 2099
			s.Pif.SetParam(43, 6, 1, "010107D10000") ' 2001
			Try
				' The first session asks anyway; no update. The sync on the open session is automatic.
				Start(s, Function(f) f.optNoUpdate)
				Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 30), String.Join(",", s.Host.Events))
				Assert.Equal(0, Requests(s, "WIB"))
				Assert.Equal(0, s.Comm.CommSendReceive())
				Assert.True(Session.Until(Function() s.Host.Events.Contains("AUTO_SYNC_COMPLETE"), 30), String.Join(",", s.Host.Events))
			Finally
				gAutoSync = False
			End Try
			Dim both() As Byte = Image()
			Fill(both, 3, &H33)
			Fill(both, 6, &H66)
			Assert.Equal(both, File.ReadAllBytes(standIn))
			Assert.Equal(both, s.Pif.PifContents)
			Assert.Equal(both, File.ReadAllBytes(Path.Combine(gRPSInstalledPath, "tempdat.000")).Take(4096).ToArray())
		End Using
	End Sub

	<Fact>
	Public Sub AbortStopsTheTransfer()
		Dim panel() As Byte = Image()
		For Each b As Integer In New Integer() {1, 2, 3, 4, 5, 6, 7, 16, 17, 18, 19, 20}
			Fill(panel, b, CByte(b))
		Next
		Using s As New Session(Nothing, "--image", ImageFile(panel))
			s.Pif.PifInsert(Image(), 0)
			Dim work As frmWorkInProgress = Nothing
			s.OnShown(Of frmWorkInProgress)(Sub(f) work = f)
			Start(s, Function(f) f.optRecvPanel)
			Assert.True(Session.Until(Function() Requests(s, "RIB") >= 2 And work IsNot Nothing, 30), String.Join(",", s.Host.Events))
			work.cmdAbort.PerformClick()
			Assert.True(Session.Until(Function() s.Host.Events.Contains("deSend"), 10), String.Join(",", s.Host.Events))
			Session.Until(Function() False, 2)
			Assert.InRange(Requests(s, "RIB"), 2, 5)
			Assert.Equal(1, Requests(s, "Checksums and Timestamps"))
			Assert.DoesNotContain("RECV_END", s.Host.Events)
			Assert.DoesNotContain("deRecieve", s.Host.Events)
		End Using
	End Sub
End Class
