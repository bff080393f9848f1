' Stand-in for the Windows DLL functions, other than kernel32's, that the plug-in declares, which
' don't exist outside Windows: qpro32's bit shifts, the ping of icmp.dll and wsock32, the Twofish
' payload cipher of cbx_enc.dll, user32's window order and display calls and dnsapi's cache flush.
' Same names and parameters as the Declares, so that the calls bind here once a Declare is gone.
' Two calls differ from the DLL: VB_blockEncrypt takes the arrays themselves (the DLL took their
' first byte), and gethostbyname gives the address itself (the DLL gave a HOSTENT pointer).
Imports System.Collections.Generic
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Modes
Imports Org.BouncyCastle.Crypto.Parameters

Namespace Win32

	Public Module Qpro32

		''' <summary>Value shifted left by numbits, as a 32-bit integer.</summary>
		Public Function ShiftIL(ByVal Value As Short, ByVal numbits As Integer) As Integer
			Return CInt(Value) << numbits
		End Function

		''' <summary>Value shifted left by numbits.</summary>
		Public Function ShiftLL(ByVal Value As Integer, ByVal numbits As Integer) As Integer
			Return Value << numbits
		End Function

		''' <summary>Value shifted right by numbits, filling with zero bits.</summary>
		Public Function ShiftLR(ByVal Value As Integer, ByVal numbits As Integer) As Integer
			If numbits = 0 Then Return Value
			Return (Value >> numbits) And (Integer.MaxValue >> (numbits - 1))
		End Function

	End Module

	Public Module Icmp

		' One Ping per handle from IcmpCreateFile, until IcmpCloseHandle.
		Private ReadOnly m_Pings As New Dictionary(Of Integer, Ping)
		Private m_LastHandle As Integer = 0

		Public Function IcmpCreateFile() As Integer
			SyncLock m_Pings
				m_LastHandle += 1
				m_Pings.Add(m_LastHandle, New Ping())
				Return m_LastHandle
			End SyncLock
		End Function

		Public Function IcmpCloseHandle(ByVal HANDLE As Integer) As Boolean
			Dim p As Ping = Nothing
			SyncLock m_Pings
				If Not m_Pings.TryGetValue(HANDLE, p) Then Return False
				m_Pings.Remove(HANDLE)
			End SyncLock
			p.Dispose()
			Return True
		End Function

		''' <summary>
		''' Sends one echo of RequestData to DestinationAddress (network byte order) with the TTL and
		''' flags of RequestOptions (an IP_OPTION_INFORMATION) and waits up to Timeout ms. The reply is
		''' written into ReplyBuffer (an IP_ECHO_REPLY) as the DLL writes it: Address, Status,
		''' RoundTripTime and DataSize at offsets 0, 4, 8 and 12. Returns the number of replies, 0
		''' when none came.
		''' </summary>
		Public Function IcmpSendEcho(Of TOptions, TReply)(ByVal IcmpHandle As IntPtr, ByVal DestinationAddress As Integer, ByVal RequestData As String, ByVal RequestSize As Integer, ByRef RequestOptions As TOptions, ByRef ReplyBuffer As TReply, ByVal ReplySize As Integer, ByVal Timeout As Integer) As Integer
			Dim p As Ping = Nothing
			SyncLock m_Pings
				If Not m_Pings.TryGetValue(IcmpHandle.ToInt32(), p) Then Return 0
			End SyncLock

			' Ttl and Flags are bytes 0 and 2 of IP_OPTION_INFORMATION; flag 2 is don't-fragment.
			Dim Options As New PingOptions()
			Dim Mem As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(TOptions)))
			Try
				Marshal.StructureToPtr(RequestOptions, Mem, False)
				If Marshal.ReadByte(Mem, 0) <> 0 Then Options.Ttl = Marshal.ReadByte(Mem, 0)
				Options.DontFragment = (Marshal.ReadByte(Mem, 2) And 2) <> 0
			Finally
				Marshal.FreeHGlobal(Mem)
			End Try

			Dim Reply As PingReply
			Try
				Reply = p.Send(New IPAddress(DestinationAddress And &HFFFFFFFFL), Timeout, Text.Encoding.ASCII.GetBytes(Left(RequestData, RequestSize)), Options)
			Catch ex As PingException
				Return 0
			End Try
			If Reply.Status = IPStatus.TimedOut Then Return 0

			Dim Size As Integer = Marshal.SizeOf(GetType(TReply))
			Mem = Marshal.AllocHGlobal(Size)
			Try
				Marshal.Copy(New Byte(Size - 1) {}, 0, Mem, Size)
				If Reply.Address IsNot Nothing Then Marshal.WriteInt32(Mem, 0, BitConverter.ToInt32(Reply.Address.GetAddressBytes(), 0))
				Marshal.WriteInt32(Mem, 4, CInt(Reply.Status))
				Marshal.WriteInt32(Mem, 8, CInt(Reply.RoundtripTime))
				If Reply.Buffer IsNot Nothing Then Marshal.WriteInt16(Mem, 12, CShort(Reply.Buffer.Length))
				ReplyBuffer = DirectCast(Marshal.PtrToStructure(Mem, GetType(TReply)), TReply)
			Finally
				Marshal.FreeHGlobal(Mem)
			End Try
			Return 1
		End Function

	End Module

	Public Module Wsock32

		Private Const INADDR_NONE As Integer = -1

		''' <summary>The IPv4 address written in addr, in network byte order; -1 when it is none.</summary>
		Public Function inet_addr(ByVal addr As String) As Integer
			Dim Address As IPAddress = Nothing
			If addr Is Nothing OrElse Not IPAddress.TryParse(addr.TrimEnd(Chr(0)), Address) Then Return INADDR_NONE
			If Address.AddressFamily <> AddressFamily.InterNetwork Then Return INADDR_NONE
			Return BitConverter.ToInt32(Address.GetAddressBytes(), 0)
		End Function

		''' <summary>
		''' The first IPv4 address of the host named HostName (trailing nulls ignored), in network
		''' byte order; 0 when the name can't be resolved. (The DLL returned a HOSTENT pointer.)
		''' </summary>
		Public Function GetHostByName(ByVal HostName As String) As Integer
			Dim Address As IPAddress
			Try
				For Each Address In Dns.GetHostAddresses(HostName.TrimEnd(Chr(0)))
					If Address.AddressFamily = AddressFamily.InterNetwork Then Return BitConverter.ToInt32(Address.GetAddressBytes(), 0)
				Next Address
			Catch ex As SocketException
			End Try
			Return 0
		End Function

	End Module

	Public Module CbxEnc

		''' <summary>
		''' Twofish in CBC mode over the first |VBbytes| bytes of VBtext (a multiple of 16), in place:
		''' VBbytes &gt; 0 encrypts, &lt; 0 decrypts. VBcipher is the 16-byte IV and holds the last
		''' ciphertext block afterwards, so a following call carries on the chain. VBkey is the key
		''' as 32 hex digits (128 bits). VBRijndael is not used: the cipher is always Twofish.
		''' </summary>
		Public Sub VB_blockEncrypt(ByVal VBcipher() As Byte, ByVal VBkey As String, ByVal VBbytes As Integer, ByVal VBtext() As Byte, ByVal VBRijndael As Byte)
			Dim Encrypt As Boolean = VBbytes > 0
			Dim Count As Integer = Math.Abs(VBbytes)
			Dim Key(15) As Byte
			Dim i As Integer
			For i = 0 To 15
				Key(i) = Convert.ToByte(VBkey.Substring(i * 2, 2), 16)
			Next i
			Dim Cipher As New CbcBlockCipher(New TwofishEngine())
			Cipher.Init(Encrypt, New ParametersWithIV(New KeyParameter(Key), VBcipher))
			Dim LastBlock(15) As Byte
			For i = 0 To Count - 16 Step 16
				If Not Encrypt Then Array.Copy(VBtext, i, LastBlock, 0, 16)
				Cipher.ProcessBlock(VBtext, i, VBtext, i)
				If Encrypt Then Array.Copy(VBtext, i, LastBlock, 0, 16)
			Next i
			If Count >= 16 Then Array.Copy(LastBlock, VBcipher, 16)
		End Sub

	End Module

	Public Module User32

		Private Function FormOf(ByVal hWnd As Integer) As Form
			Return TryCast(Control.FromHandle(New IntPtr(hWnd)), Form)
		End Function

		''' <summary>
		''' Window order, place and size of the form whose handle is hWnd. hWndInsertAfter -1 and -2
		''' (HWND_TOPMOST, HWND_NOTOPMOST) set TopMost; flags 1, 2, 4 (SWP_NOSIZE, SWP_NOMOVE,
		''' SWP_NOZORDER) keep size, place or order. Returns 0 when hWnd is no form.
		''' </summary>
		Public Function SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
			Dim frm As Form = FormOf(hWnd)
			If frm Is Nothing Then Return 0
			If (wFlags And 4) = 0 Then
				If hWndInsertAfter = -1 Then frm.TopMost = True
				If hWndInsertAfter = -2 Then frm.TopMost = False
			End If
			If (wFlags And 2) = 0 Then frm.Location = New Point(X, Y)
			If (wFlags And 1) = 0 Then frm.Size = New Size(cx, cy)
			Return 1
		End Function

		''' <summary>Activates the form whose handle is hWnd. Returns 0 when hWnd is no form.</summary>
		Public Function SetForegroundWindow(ByVal hWnd As Integer) As Integer
			Dim frm As Form = FormOf(hWnd)
			If frm Is Nothing Then Return 0
			frm.Activate()
			Return 1
		End Function

		''' <summary>
		''' nCmdShow 0 (SW_HIDE) hides the form whose handle is hWnd; 2, 6, 7 show it minimized, 3
		''' maximized, 1 and 9 restored, any other (as 5, SW_SHOW) as it is. Returns 1 when the form
		''' was visible before.
		''' </summary>
		Public Function ShowWindow(ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer
			Dim frm As Form = FormOf(hWnd)
			If frm Is Nothing Then Return 0
			Dim WasVisible As Boolean = frm.Visible
			Select Case nCmdShow
				Case 0
					frm.Hide()
				Case 2, 6, 7
					frm.WindowState = FormWindowState.Minimized
				Case 3
					frm.WindowState = FormWindowState.Maximized
				Case 1, 9
					frm.WindowState = FormWindowState.Normal
			End Select
			If nCmdShow <> 0 Then frm.Show()
			Return If(WasVisible, 1, 0)
		End Function

	End Module

	Public Module DnsApi

		''' <summary>
		''' Nothing to flush: name lookups here go to the system resolver each time, with no cache
		''' of the program's own. Returns 1, success.
		''' </summary>
		Public Function DnsFlushResolverCache() As Long
			Return 1
		End Function

	End Module

End Namespace
