Imports System.IO
Imports Microsoft.Win32

Public Class DiagTests

	''' <summary>
	''' Connects as ConnectTests does, then DiagStartup: work runs on the diagnostics window as a
	''' user would use it, then Done closes it and the link is shut down. The host's PIF names the
	''' points (40) and outputs (41); each point's low-signal setting (52), which the Points tab
	''' reads for every enabled point, is a new panel's.
	''' </summary>
	Private Shared Sub RunDiag(ByVal s As Session, ByVal work As Action(Of frmDiag))
		Dim failure As Exception = Nothing
		For i As Integer = 0 To 31
			s.Pif.SetParam(40, i, 1, "Point " & (i + 1))
		Next
		For i As Integer = 0 To 7
			s.Pif.SetParam(41, i, 1, "Output " & (i + 1))
		Next
		s.Connect()
		Assert.True(Session.Until(Function() s.Host.Events.Contains("EventSyncCheckEnd"), 20), String.Join(",", s.Host.Events))
		Dim run As Action(Of frmDiag) = Nothing
		run = Sub(f)
			' Run inside the plug-in's send (it pumps messages before it sends), the work would hold
			' that send until it ends: it starts a moment later instead.
			If New Diagnostics.StackTrace().ToString().Contains("_IControlType_SendData") Then
				Dim later As New Timer With {.Interval = 100, .Enabled = True}
				AddHandler later.Tick, Sub()
					later.Dispose()
					run(f)
				End Sub
				Exit Sub
			End If
			Try
				work(f)
			Catch ex As Exception
				failure = ex
			End Try
			f.cmdDone.PerformClick()
			' A window left disabled (Done does nothing then) fails the test instead of hanging it.
			If f.Visible Then
				If failure Is Nothing Then failure = New Xunit.Sdk.XunitException("Done did not close the window")
				f.Enabled = True
				f.Close()
			End If
		End Sub
		s.OnShown(run)
		Assert.Equal(0, s.Comm.DiagStartup())
		If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
		Assert.Contains("edcFormClose", s.Host.Events)
		s.OnShown(Of frmDisconnect)(Sub(f) f.cmdOK.PerformClick())
		Assert.Equal(0, s.Comm.CommShutdown())
	End Sub

	''' <summary>A double-click on a grid cell: the click makes it the current cell.</summary>
	Private Shared Sub DoubleClick(ByVal grid As AxVSFlex8U.AxVSFlexGrid, ByVal row As Integer, ByVal col As Integer)
		grid.Row = row
		grid.Col = col
		GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {EventArgs.Empty})
	End Sub

	Private Shared Function Count(ByVal s As Session, ByVal request As String) As Integer
		SyncLock s.PanelLog
			Return s.PanelLog.FindAll(Function(l) l.StartsWith("-> " & request)).Count
		End SyncLock
	End Function

	''' <summary>
	''' The Data Bus tab asks the version and the bus devices; the control centres, the wired point
	''' expanders and the wireless hub fill their grids, and the version reply is written back to the
	''' PIF and its file.
	''' </summary>
	<Fact>
	Public Sub TheDataBusTabShowsTheBusDevicesAndRewritesThePifVersion()
		Using s As New Session(Nothing)
			RunDiag(s, Sub(f)
				s.Pif.SetParam(0, 0, 6, "old")
				f.SSTab1.SelectedIndex = 1
				Assert.True(Session.Until(Function() f.vsWireless.TextMatrix(7, 1) <> "", 10))
				' Control centre 1 is present (status 0), 2 to 4 are not; expander 1 is enabled and
				' normal, 2 and 3 are disabled; the hub is enabled and OK.
				Assert.Equal(GetMultiString(205), f.vsControlcentre.TextMatrix(1, 1))
				Assert.Equal("---", f.vsControlcentre.TextMatrix(2, 1))
				Assert.Equal(GetMultiString(380), f.vsWpe.TextMatrix(1, 1))
				Assert.Equal(GetMultiString(379), f.vsWpe.TextMatrix(2, 1))
				Assert.Equal("---", f.vsWpe.TextMatrix(1, 2))
				Assert.Equal(GetMultiString(380), f.vsWireless.TextMatrix(2, 1))
				Assert.Equal(GetMultiString(379), f.vsWireless.TextMatrix(3, 1))
			End Sub)
			Assert.Equal("16171819", s.SavedParam(0, 0, 6))
		End Using
	End Sub

	''' <summary>
	''' Output 3 switched on through frmOutputStates (headed with its number, text 1846) is sent
	''' with Send Changes (Set Output); the host is told RELAY_SET, and the next read shows the
	''' stand-in's output 3 on.
	''' </summary>
	<Fact>
	Public Sub SendChangesSwitchesTheOutputOnThePanel()
		Using s As New Session(Nothing)
			Dim heading As String = Nothing
			s.OnShown(Of frmOutputStates)(Sub(d)
				heading = d.Text
				d.optStates(1).Checked = True
				d.cmdOk.PerformClick()
			End Sub)
			RunDiag(s, Sub(f)
				f.SSTab1.SelectedIndex = 3
				Assert.True(Session.Until(Function() f.vsOutputsStat.TextMatrix(8, 2) <> "", 10))
				Assert.Equal(GetMultiString(392), f.vsOutputsStat.TextMatrix(3, 3))
				DoubleClick(f.vsOutputsStat, 3, 2)
				Assert.Equal(ReplaceVariable(GetMultiString(1846), "OUTPUT", "3"), heading)
				Assert.True(f.cmdSendChanges.Visible)
				f.cmdSendChanges.PerformClick()
				Assert.True(Session.Until(Function() s.Host.Events.Contains("RELAY_SET"), 10), String.Join(",", s.Host.Events))
				Assert.Equal(1, Count(s, "Set Output"))
				f.cmdGetCurrent.PerformClick()
				Assert.True(Session.Until(Function() f.vsOutputsStat.TextMatrix(3, 3) = GetMultiString(399), 10))
				Assert.Equal(GetMultiString(392), f.vsOutputsStat.TextMatrix(2, 3))
				Assert.Equal(GetMultiString(392), f.vsOutputsStat.TextMatrix(4, 3))
			End Sub)
		End Using
	End Sub

	''' <summary>
	''' The Points tab shows eight points a page: &lt;&lt; from the first page wraps to the last (25 to
	''' 32, disabled on the stand-in), &gt;&gt; from the last wraps to the first, and Goto with "2",
	''' "x", "0" typed (the x refused) shows the page of point 20, 17 to 24.
	''' </summary>
	<Fact>
	Public Sub ThePointPagesWrapAroundAndGotoFindsThePage()
		Using s As New Session(Nothing)
			s.OnShown(Of frmGotoPoint)(Sub(d)
				' Each key reaches the box as a typed character does.
				Dim wndProc As Reflection.MethodInfo = GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
				For Each c As Char In "2x0"
					wndProc.Invoke(d.txtValue, New Object() {Message.Create(d.txtValue.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)})
				Next
				d.cmdOK.PerformClick()
			End Sub)
			RunDiag(s, Sub(f)
				f.SSTab1.SelectedIndex = 2
				Assert.True(Session.Until(Function() f.vsPointsStat.TextMatrix(1, 1) = "Point 1", 10))
				Assert.True(f.cmdPreviousIndex.Visible)

				f.cmdPreviousIndex.PerformClick()
				Assert.True(Session.Until(Function() f.vsPointsStat.TextMatrix(1, 8) = "Point 32", 10))
				Assert.Equal("25", f.vsPointsStat.TextMatrix(0, 1))
				Assert.Equal(GetMultiString(380), f.vsPointsStat.TextMatrix(2, 1))

				f.cmdNextIndex.PerformClick()
				Assert.True(Session.Until(Function() f.vsPointsStat.TextMatrix(1, 8) = "Point 8", 10))
				Assert.Equal("1", f.vsPointsStat.TextMatrix(0, 1))
				Assert.Equal(GetMultiString(379), f.vsPointsStat.TextMatrix(2, 1))
				' Point 3 is in trouble on the stand-in.
				Assert.Equal(GetMultiString(380), f.vsPointsStat.TextMatrix(5, 3))

				f.cmdGotoIndex.PerformClick()
				Assert.True(Session.Until(Function() f.vsPointsStat.TextMatrix(1, 8) = "Point 24", 10))
				Assert.Equal("17", f.vsPointsStat.TextMatrix(0, 1))
				Assert.InRange(Count(s, "Get Point Status"), 3, 6)
			End Sub)
		End Using
	End Sub

	''' <summary>
	''' Yes in frmYesNoStates on the Reset Sensors row becomes that row's cell: value 1, shown
	''' "Yes" in bold red as a pending change, Send Changes shown and the continuous refresh off.
	''' The Armed State row's dialog, cancelled, is headed with the row's name (text 1844).
	''' </summary>
	<Fact>
	Public Sub ADialogChoiceBecomesThePendingCell()
		Using s As New Session(Nothing)
			Dim heading As String = Nothing
			s.OnShown(Of frmArmedStates)(Sub(d)
				heading = d.Text
				d.cmdCancel.PerformClick()
			End Sub)
			s.OnShown(Of frmYesNoStates)(Sub(d)
				d.optStates(1).Checked = True
				d.cmdOk.PerformClick()
			End Sub)
			RunDiag(s, Sub(f)
				Assert.True(Session.Until(Function() f.vsAreaStat.TextMatrix(10, 1) <> "", 10))
				Assert.True(f.chkAutoRefresh.Checked)
				DoubleClick(f.vsAreaStat, 1, 1)
				Assert.Equal(ReplaceVariable(GetMultiString(1844), "ITEM_NAME", "Armed State"), heading)
				DoubleClick(f.vsAreaStat, 11, 1)
				Dim cell As clsDiagCell = f.DPages.Item("Area").DiagParams.Item("ResetSensors").DiagCells.Item("1")
				Assert.Equal(1, CInt(cell.Value))
				Assert.True(cell.Dirty)
				With f.vsAreaStat
					Assert.Equal("Yes", .TextMatrix(11, 1))
					.Row = 11
					.Col = 1
					Assert.Equal(Drawing.Color.Red.ToArgb(), .CellForeColor.ToArgb())
					Assert.True(.CellFontBold)
				End With
				Assert.Equal("", f.vsAreaStat.TextMatrix(5, 1))
				Assert.True(f.cmdSendChanges.Visible)
				Assert.False(f.chkAutoRefresh.Checked)
			End Sub)
		End Using
	End Sub

	''' <summary>
	''' With Communications\InternalDiagsEnable = "Yes" the Internal flags tab reads the 38 flags
	''' into its two grids and logs the microprocessor id and the internal diagnostics; the third
	''' flag of the second grid, switched on in its dialog (headed "Flag Status", text 1844), is
	''' sent as flag 22 and reads back on there alone.
	''' </summary>
	<Fact>
	Public Sub AFlagOfTheSecondGridIsSentWithItsOwnNumber()
		Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\RPS\Communications")
		Dim old As Object = key.GetValue("InternalDiagsEnable")
		key.SetValue("InternalDiagsEnable", "Yes")
		key.Close()
		Try
			Using s As New Session(Nothing)
				Dim heading As String = Nothing
				s.OnShown(Of frmOnOffStates)(Sub(d)
					heading = d.Text
					d.optStates(1).Checked = True
					d.cmdOk.PerformClick()
				End Sub)
				RunDiag(s, Sub(f)
					Assert.Equal(5, f.SSTab1.TabPages.Count)
					f.SSTab1.SelectedIndex = 4
					Assert.True(Session.Until(Function() f.vsFlagstat2.TextMatrix(19, 1) <> "", 10))
					Assert.Equal(GetMultiString(283), f.vsFlagstat2.TextMatrix(3, 1))
					DoubleClick(f.vsFlagstat2, 3, 1)
					Assert.Equal(ReplaceVariable(GetMultiString(1844), "ITEM_NAME", "Flag Status"), heading)
					f.cmdSendChanges.PerformClick()
					Assert.True(Session.Until(Function() Count(s, "Set Flag mode") = 1, 10))
					' Send Changes blanks the sent cell ("---") but leaves the grid as it was; the next read
					' fills both.
					Dim cell As clsDiagCell = f.DPages.Item("Internalflags2").DiagParams.Item(3).DiagCells.Item(1)
					Assert.Equal("---", cell.DisplayValue)
					f.cmdGetCurrent.PerformClick()
					Assert.True(Session.Until(Function() cell.DisplayValue <> "---", 10))
					Assert.Equal(GetMultiString(282), f.vsFlagstat2.TextMatrix(3, 1))
					Assert.Equal(GetMultiString(283), f.vsFlagstat1.TextMatrix(3, 1))
				End Sub)
				' CommShutdown closed the log.
				Dim log As String = File.ReadAllText(Path.Combine(s.Dir, "Lib", "internal_diags.log"))
				Assert.Contains(GetMultiString(1898), log)
				Assert.Contains(GetMultiString(1899), log)
			End Using
		Finally
			key = Registry.CurrentUser.CreateSubKey("Software\RPS\Communications")
			If old Is Nothing Then key.DeleteValue("InternalDiagsEnable", False) Else key.SetValue("InternalDiagsEnable", old)
			key.Close()
		End Try
	End Sub

	''' <summary>
	''' With "Refresh continuously" checked, the DiagRefresh timer reads the open tab again by
	''' itself (the refresh interval shortened to a second for the test).
	''' </summary>
	<Fact>
	Public Sub RefreshContinuouslyReadsTheOpenTabAgain()
		Using s As New Session(Nothing)
			gDiagRefreshInterval = 1000
			RunDiag(s, Sub(f)
				Assert.True(Session.Until(Function() f.vsAreaStat.TextMatrix(10, 1) <> "", 10))
				Dim n As Integer = Count(s, "Get Area Status")
				Assert.True(f.chkAutoRefresh.Checked)
				Assert.True(Session.Until(Function() Count(s, "Get Area Status") >= n + 2, 10), "reads: " & Count(s, "Get Area Status"))
			End Sub)
		End Using
	End Sub
End Class
