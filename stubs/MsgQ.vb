' Stand-in for the MsgQ library (message-queue engine clsMsgQueue and the shared settings of its
' frmMsgQueue), which can't be had here. The plug-in's frmMsgQueue creates one clsMsgQueue and
' drives it: it adds clsMessage records to the work queue, the engine sends them one at a time
' (SendData), times out the unanswered one (Timeout) and raises Heartbeat, DiagRefresh and
' InactiveSession. The engine works directly on the plug-in's shared records through the named
' memory blocks of Win32.Kernel32; the layout is the one documented in src/clsMessage.vb:
'   queue head: 1024 bytes named by the queue GUID, first message GUID (38 UTF-16 chars) at 0,
'     the queue's own GUID there = empty;
'   message: named by its GUID, 7 fields of 128 UTF-16 chars at n * 256 (0 szGUID, 1 Name,
'     2 OwnerName, 3 OwnerGUID, 4 ClientGUID, 5 HeadGUID, 6 NextMsgGUID), Priority Int16 at 1792,
'     Auto Int16 at 1794, data length Int32 at 1796 (-1 = Nothing), data bytes from 1800.
Imports System.Runtime.InteropServices
Imports System.Text
Imports Win32

Namespace MsgQ

	''' <summary>Settings the plug-in hands to the library for the network link.</summary>
	Public Class frmMsgQueue
		''' <summary>True while the network (UDP) link is chosen: requests are then scrambled before SendData.</summary>
		Public Shared bIsNetwork As Boolean
		''' <summary>The panel passcode; its last two characters, read as hex, key the scramble.</summary>
		Public Shared Passcode As String
		' Keys of the latest reply; the plug-in's own OutputBuffer already hashes bytes 18/19 with them.
		Public Shared key1 As Double
		Public Shared key2 As Double
		Public Shared statKey As Object
	End Class

	''' <summary>A timer with VB6 Timer semantics: Interval 0 never ticks; Enabled and Interval set late-bound.</summary>
	Public Class QueueTimer
		Public Event Tick()
		Private WithEvents m_Timer As New System.Windows.Forms.Timer
		Private m_iInterval As Integer
		Private m_bEnabled As Boolean

		Public Property Interval() As Integer
			Get
				Return m_iInterval
			End Get
			Set(ByVal Value As Integer)
				m_iInterval = Value
				If Value > 0 Then m_Timer.Interval = Value
				m_Timer.Enabled = m_bEnabled And m_iInterval > 0
			End Set
		End Property

		Public Property Enabled() As Boolean
			Get
				Return m_bEnabled
			End Get
			Set(ByVal Value As Boolean)
				m_bEnabled = Value
				m_Timer.Enabled = m_bEnabled And m_iInterval > 0
			End Set
		End Property

		Friend Sub Dispose()
			m_bEnabled = False
			m_Timer.Dispose()
		End Sub

		Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
			RaiseEvent Tick()
		End Sub
	End Class

	''' <summary>
	''' The engine. Three queues (work, current, last sent), each a head block it creates. While no
	''' message is current, the worker moves the first work message to the current queue and raises
	''' SendData; the plug-in sends it and enables TimeoutTimer, and on the reply (or timeout
	''' handling) its ReceiveComplete moves it on to the last-sent queue, which frees the worker.
	''' </summary>
	Public Class clsMsgQueue
		Public Event SendData()
		Public Event Heartbeat()
		Public Event Timeout()
		Public Event DiagRefresh()
		Public Event InactiveSession()

		Private Const HEAD_SIZE As Integer = 1024
		Private Const FIELD_BYTES As Integer = 256
		Private Const FIELD_HEADGUID As Integer = 5
		Private Const FIELD_NEXTMSGGUID As Integer = 6
		Private Const AUTO_OFFSET As Integer = 1794
		Private Const DATALEN_OFFSET As Integer = 1796
		Private Const DATA_OFFSET As Integer = 1800

		Private ReadOnly m_szGUID(2) As String      ' 0 work, 1 current, 2 last sent
		Private ReadOnly m_hHead(2) As IntPtr
		Private ReadOnly m_pHead(2) As IntPtr

		Private WithEvents m_Worker As New QueueTimer
		Private WithEvents m_Heartbeat As New QueueTimer
		Private WithEvents m_Timeout As New QueueTimer
		Private WithEvents m_DiagRefresh As New QueueTimer
		Private WithEvents m_Inactivity As New QueueTimer

		Private m_iInactivityTimeout As Short
		Private m_bPanelEventWarning As Boolean
		Private m_dtLastActivity As Date = Date.UtcNow
		Private m_bInactive As Boolean
		Private m_bBusy As Boolean
		Private m_bUnloaded As Boolean

		Public Disconnecting As Boolean
		Public Unattended As Boolean

		Public Sub New()
			Dim i As Integer
			For i = 0 To 2
				m_szGUID(i) = Guid.NewGuid.ToString("B")
				m_hHead(i) = CreateFileMapping(New IntPtr(-1), IntPtr.Zero, &H4, 0, HEAD_SIZE, m_szGUID(i))
				If m_hHead(i) = IntPtr.Zero Then Throw New OutOfMemoryException("MsgQ: queue " & m_szGUID(i))
				m_pHead(i) = MapViewOfFile(m_hHead(i), 2, 0, 0, IntPtr.Zero)
				WriteStr(m_pHead(i), 0, m_szGUID(i), 38)
			Next
			m_Worker.Interval = 50
			m_Worker.Enabled = True
			m_Timeout.Interval = 10000
			m_Inactivity.Interval = 1000
			m_Inactivity.Enabled = True
		End Sub

		Public ReadOnly Property WorkQueueGUID() As String
			Get
				Return m_szGUID(0)
			End Get
		End Property

		Public ReadOnly Property CurrentMsgGUID() As String
			Get
				Return m_szGUID(1)
			End Get
		End Property

		Public ReadOnly Property LastSentMsgGUID() As String
			Get
				Return m_szGUID(2)
			End Get
		End Property

		''' <summary>Moves work to the current queue and raises SendData (50 ms, enabled).</summary>
		Public ReadOnly Property WorkerTimer() As QueueTimer
			Get
				Return m_Worker
			End Get
		End Property

		''' <summary>Raises Heartbeat when the work queue is empty (off until enabled).</summary>
		Public ReadOnly Property HeartbeatTimer() As QueueTimer
			Get
				Return m_Heartbeat
			End Get
		End Property

		''' <summary>One-shot: raises Timeout if a message is still current when it runs out.</summary>
		Public ReadOnly Property TimeoutTimer() As QueueTimer
			Get
				Return m_Timeout
			End Get
		End Property

		''' <summary>Raises DiagRefresh when the work queue is empty (off until enabled).</summary>
		Public ReadOnly Property DiagRefreshTimer() As QueueTimer
			Get
				Return m_DiagRefresh
			End Get
		End Property

		''' <summary>Seconds without a non-automatic message before InactiveSession; 0 = never.</summary>
		Public Property InactivityTimeout() As Short
			Get
				Return m_iInactivityTimeout
			End Get
			Set(ByVal Value As Short)
				m_iInactivityTimeout = Value
				m_dtLastActivity = Date.UtcNow
			End Set
		End Property

		''' <summary>True while the plug-in shows its panel-event warning; no InactiveSession then.</summary>
		Public Property PanelEventWarning() As Boolean
			Get
				Return m_bPanelEventWarning
			End Get
			Set(ByVal Value As Boolean)
				m_bPanelEventWarning = Value
				m_dtLastActivity = Date.UtcNow
			End Set
		End Property

		''' <summary>The user answered the inactivity prompt: the inactivity clock starts again.</summary>
		Public Sub InactivityComplete()
			m_bInactive = False
			m_dtLastActivity = Date.UtcNow
		End Sub

		''' <summary>Stops the timers and lets go of the queue heads.</summary>
		Public Sub UnloadQueue()
			Dim i As Integer
			If m_bUnloaded Then Exit Sub
			m_bUnloaded = True
			m_Worker.Dispose()
			m_Heartbeat.Dispose()
			m_Timeout.Dispose()
			m_DiagRefresh.Dispose()
			m_Inactivity.Dispose()
			For i = 0 To 2
				UnmapViewOfFile(m_pHead(i))
				CloseHandle(m_hHead(i))
			Next
		End Sub

		Private Function QueueEmpty(ByVal i As Integer) As Boolean
			Dim s As String = ReadStr(m_pHead(i), 0, 38)
			Return s = m_szGUID(i) Or s = ""
		End Function

		Private Sub m_Worker_Tick() Handles m_Worker.Tick
			Dim sGUID As String
			Dim h, p As IntPtr
			If m_bUnloaded Or m_bBusy Then Exit Sub
			If Not QueueEmpty(1) Or QueueEmpty(0) Then Exit Sub
			m_bBusy = True
			Try
				sGUID = ReadStr(m_pHead(0), 0, 38)
				h = OpenFileMapping(2, False, sGUID)
				If h = IntPtr.Zero Then
					' The record is gone, and with it the rest of the list: the work queue is dropped.
					WriteStr(m_pHead(0), 0, m_szGUID(0), 38)
					Exit Sub
				End If
				p = MapViewOfFile(h, 2, 0, 0, IntPtr.Zero)
				WriteStr(m_pHead(0), 0, ReadStr(p, FIELD_NEXTMSGGUID * FIELD_BYTES, 128), 38)
				WriteStr(p, FIELD_NEXTMSGGUID * FIELD_BYTES, m_szGUID(1), 128)
				WriteStr(p, FIELD_HEADGUID * FIELD_BYTES, m_szGUID(1), 128)
				WriteStr(m_pHead(1), 0, sGUID, 38)
				If Marshal.ReadInt16(p, AUTO_OFFSET) = 0 Then m_dtLastActivity = Date.UtcNow
				If frmMsgQueue.bIsNetwork Then Scramble(p)
				UnmapViewOfFile(p)
				CloseHandle(h)
				RaiseEvent SendData()
			Finally
				m_bBusy = False
			End Try
		End Sub

		Private Sub m_Timeout_Tick() Handles m_Timeout.Tick
			m_Timeout.Enabled = False
			If Not m_bUnloaded AndAlso Not QueueEmpty(1) Then RaiseEvent Timeout()
		End Sub

		Private Sub m_Heartbeat_Tick() Handles m_Heartbeat.Tick
			If Not m_bUnloaded AndAlso Not Disconnecting AndAlso QueueEmpty(0) Then RaiseEvent Heartbeat()
		End Sub

		Private Sub m_DiagRefresh_Tick() Handles m_DiagRefresh.Tick
			If Not m_bUnloaded AndAlso Not Disconnecting AndAlso QueueEmpty(0) Then RaiseEvent DiagRefresh()
		End Sub

		Private Sub m_Inactivity_Tick() Handles m_Inactivity.Tick
			If m_bUnloaded Or m_bInactive Or m_iInactivityTimeout <= 0 Then Exit Sub
			If Disconnecting Or Unattended Or m_bPanelEventWarning Then Exit Sub
			If (Date.UtcNow - m_dtLastActivity).TotalSeconds >= m_iInactivityTimeout Then
				m_bInactive = True
				RaiseEvent InactiveSession()
			End If
		End Sub

		''' <summary>
		''' Network encoding of a request (the plug-in's re-send paths do the same): bytes 14 .. L-3
		''' XOR (transaction id + last two passcode hex digits) And &amp;HFF, then the CRC-16/ARC of
		''' bytes 0 .. L-3 into L-2 (high), L-1 (low).
		''' </summary>
		Private Sub Scramble(ByVal p As IntPtr)
			Dim nLen As Integer = Marshal.ReadInt32(p, DATALEN_OFFSET)
			Dim bytes() As Byte
			Dim i, iKey, iCrc As Integer
			If nLen < 17 Then Exit Sub
			ReDim bytes(nLen - 1)
			Marshal.Copy(IntPtr.Add(p, DATA_OFFSET), bytes, 0, nLen)
			iKey = (bytes(13) + CInt(Val("&H" & Right(frmMsgQueue.Passcode, 2)))) And &HFF
			For i = 14 To nLen - 3
				bytes(i) = bytes(i) Xor CByte(iKey)
			Next
			iCrc = Crc16(bytes, nLen - 2)
			bytes(nLen - 2) = CByte(iCrc >> 8)
			bytes(nLen - 1) = CByte(iCrc And &HFF)
			Marshal.Copy(bytes, 0, IntPtr.Add(p, DATA_OFFSET), nLen)
		End Sub

		''' <summary>CRC-16/ARC (reflected polynomial &amp;HA001, start 0) of the first n bytes.</summary>
		Private Shared Function Crc16(ByVal bytes() As Byte, ByVal n As Integer) As Integer
			Dim i, j, iCrc As Integer
			For i = 0 To n - 1
				iCrc = iCrc Xor bytes(i)
				For j = 1 To 8
					If (iCrc And 1) <> 0 Then iCrc = (iCrc >> 1) Xor &HA001 Else iCrc = iCrc >> 1
				Next
			Next
			Return iCrc
		End Function

		Private Shared Function ReadStr(ByVal p As IntPtr, ByVal offset As Integer, ByVal nChars As Integer) As String
			Dim s As String = Marshal.PtrToStringUni(IntPtr.Add(p, offset), nChars)
			Dim i As Integer = s.IndexOf(Chr(0))
			If i >= 0 Then s = s.Substring(0, i)
			Return s
		End Function

		Private Shared Sub WriteStr(ByVal p As IntPtr, ByVal offset As Integer, ByVal s As String, ByVal nChars As Integer)
			Dim bytes() As Byte = Encoding.Unicode.GetBytes(Left(s & New String(Chr(0), nChars), nChars))
			Marshal.Copy(bytes, 0, IntPtr.Add(p, offset), bytes.Length)
		End Sub
	End Class

End Namespace
