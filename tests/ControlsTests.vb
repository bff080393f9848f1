Imports Xunit

Public Class ControlsTests

	''' <summary>
	''' frmDiag's Form_Initialize titles the panel grid; DisplayPanelStatus then writes each Panel cell
	''' into the grid through AdjustColor, a pending edit in bold red and a clean value in plain black.
	''' </summary>
	<Fact>
	Public Sub PanelStatusIsShownInTheDiagGrid()
		NET_CommEz200.modGlobals.gErrObj = New ErrorObject.clsErrorObject
		Dim f As New NET_CommEz200.frmDiag
		Try
			Assert.Equal("" & NET_CommEz200.modGlobals.GetMultiString(234), f.vsPanelStat.TextMatrix(0, 0))
			Assert.Equal("" & NET_CommEz200.modGlobals.GetMultiString(235), f.vsPanelStat.TextMatrix(0, 1))

			f.DPages = New NET_CommEz200.clsDiagPages
			Assert.Equal(0, f.DefinePanelPanel())
			Dim page As NET_CommEz200.clsDiagPage = f.DPages.Item("Panel")
			Dim ac As NET_CommEz200.clsDiagCell = page.DiagParams.Item("ACPower").DiagCells.Item("1")
			ac.DisplayValue = "OK"
			ac.Dirty = False
			Dim battery As NET_CommEz200.clsDiagCell = page.DiagParams.Item("Battery").DiagCells.Item("1")
			battery.DisplayValue = "Low"
			battery.Dirty = True

			Dim display As System.Reflection.MethodInfo = GetType(NET_CommEz200.frmDiag).GetMethod("DisplayPanelStatus", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
			Assert.Equal(0, CInt(display.Invoke(f, Nothing)))

			With f.vsPanelStat
				' Row 1 is AC Power and row 2 Battery; column 1 is the panel's only cell.
				Assert.Equal("OK", .TextMatrix(1, 1))
				Assert.Equal("Low", .TextMatrix(2, 1))
				.Row = 2
				.Col = 1
				Assert.Equal("Low", .Text)
				Assert.Equal(System.Drawing.Color.Red.ToArgb(), .CellForeColor.ToArgb())
				Assert.True(.CellFontBold)
				.Row = 1
				Assert.Equal(System.Drawing.Color.Black.ToArgb(), .CellForeColor.ToArgb())
				Assert.False(.CellFontBold)
			End With
		Finally
			f.Dispose()
		End Try
	End Sub

	''' <summary>
	''' clsNetwork opens frmMsgQueue's socket when it is made; SendData sends the message's bytes to
	''' RemoteHost:RemotePort, here a UdpClient on the loopback address.
	''' </summary>
	<Fact>
	Public Sub NetworkSendDataSendsTheDatagram()
		ThroughNetwork(New TestSettings With {.sTimeOut = "5", .sRemoteHost = "127.0.0.1"},
			Sub(send, peer)
				Dim sender As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)
				send()
				Assert.Equal(New Byte() {&H77, 0, 4, &H81}, peer.Receive(sender))
				Assert.Equal("127.0.0.1", sender.Address.ToString())
			End Sub)
	End Sub

	''' <summary>
	''' With TwoFish chosen, a datagram that is no whole number of cipher blocks is dropped and the
	''' link stays encrypted: the next message still goes out as IV, length and one block.
	''' </summary>
	<Fact>
	Public Sub AnUnalignedDatagramLeavesTheLinkEncrypted()
		ThroughNetwork(New TestSettings With {.sTimeOut = "5", .sRemoteHost = "127.0.0.1", .sEncryptionKey = "00112233445566778899AABBCCDDEEFF",
				.EncryptionType = NET_RpsTLB.ICommSettings.eEncryptionTypes.ettwo_fish},
			Sub(send, peer)
				Dim sender As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)
				send()
				Assert.Equal(18 + 16, peer.Receive(sender).Length)
				peer.Send(New Byte() {&H44, 0, 9}, 3, sender)
				Session.Until(Function() False, 1)
				send()
				Assert.Equal(18 + 16, peer.Receive(sender).Length)
			End Sub)
	End Sub

	''' <summary>A clsNetwork on frmMsgQueue's socket, encrypting when the settings choose TwoFish; send sends a Keep Alive to peer, a UdpClient on the loopback address.</summary>
	Private Shared Sub ThroughNetwork(ByVal settings As TestSettings, ByVal action As Action(Of Action, System.Net.Sockets.UdpClient))
		NET_CommEz200.modGlobals.gErrObj = New ErrorObject.clsErrorObject
		NET_CommEz200.modGlobals.gGUIDObjects = New Microsoft.VisualBasic.Collection
		NET_CommEz200.modGlobals.gSettings = settings
		NET_CommEz200.modGlobals.gTwoFish = settings.EncryptionType <> NET_RpsTLB.ICommSettings.eEncryptionTypes.eNone
		Dim q As New NET_CommEz200.frmMsgQueue
		NET_CommEz200.modGlobals.FQueue = q
		Dim net As NET_CommEz200._IControlType = Nothing
		Using peer As New System.Net.Sockets.UdpClient(New System.Net.IPEndPoint(System.Net.IPAddress.Loopback, 0))
			peer.Client.ReceiveTimeout = 5000
			Try
				Dim network As New NET_CommEz200.clsNetwork
				net = network
				network.RemoteHost = "127.0.0.1"
				network.RemotePort = CStr(CType(peer.Client.LocalEndPoint, System.Net.IPEndPoint).Port)

				' A panel message registers itself under a new GUID.
				Dim panelMsg As New NET_CommEz200.clsPanelMsg
				panelMsg.MsgType = NET_CommEz200.modGlobals.eMsgType.mtEXEC
				panelMsg.TimeOut = 5
				Dim msg As New NET_CommEz200.clsMessage
				Assert.Equal(0, msg.Create(System.Guid.NewGuid.ToString("B")))
				msg.Name = "Keep Alive"
				msg.ClientGUID = panelMsg.szGUID
				msg.Data = New Byte() {&H77, 0, 4, &H81}

				action(Sub() net.SendData(msg), peer)
			Finally
				If net IsNot Nothing Then net.ControlDisconnect()
				NET_CommEz200.modGlobals.FQueue = Nothing
				q.Dispose()
			End Try
		End Using
	End Sub

End Class
