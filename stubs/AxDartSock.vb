' Stand-in for the Dart PowerTCP UDP ActiveX control (AxDartSock.AxUdp), which can't be had here: it
' is the plug-in's network link to the panel. Datagrams go out and come in through a UdpClient bound
' to a free local port; each one that arrives is queued by a background thread and announced with
' ReceiveEvent on the thread that opened the control, where Receive hands it over.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace AxDartSock

	''' <summary>Arguments of AxUdp.Error: the socket error that stopped the receiving.</summary>
	Public Class _IUdpEvents_ErrorEvent
		Public number As Integer
		Public description As String

		Public Sub New(ByVal number As Integer, ByVal description As String)
			Me.number = number
			Me.description = description
		End Sub
	End Class

	Public Class AxUdp
		Inherits Control
		Implements ISupportInitialize

		Private m_Client As UdpClient
		Private ReadOnly m_Queue As New Queue(Of KeyValuePair(Of Byte(), IPEndPoint))

		''' <summary>Raised once for each datagram received; the handler takes it with Receive.</summary>
		Public Event ReceiveEvent As EventHandler
		Public Event [Error](ByVal sender As Object, ByVal e As _IUdpEvents_ErrorEvent)

		''' <summary>The designer's saved ActiveX state; there is none to restore.</summary>
		Public Property OcxState As AxHost.State

		Public Sub BeginInit() Implements ISupportInitialize.BeginInit
		End Sub

		Public Sub EndInit() Implements ISupportInitialize.EndInit
		End Sub

		''' <summary>
		''' Binds the socket to a free local port and starts receiving. The control's window handle is
		''' made here, so the events can be raised on this thread although the host form is never shown.
		''' </summary>
		Public Sub Open()
			If m_Client IsNot Nothing Then Exit Sub
			If Not IsHandleCreated Then CreateHandle()
			m_Client = New UdpClient(0)
			Dim receiver As New Thread(AddressOf ReceiveLoop)
			receiver.IsBackground = True
			receiver.Start(m_Client)
		End Sub

		''' <summary>
		''' Sends Data (a Byte array) to Host:Port. The last two arguments are taken as the callers
		''' pass them and change nothing: the datagram is handed to the network before Send returns.
		''' </summary>
		Public Sub Send(ByVal Data As Object, ByVal Host As String, ByVal Port As Integer, _
			Optional ByVal Reserved As Integer = 0, Optional ByVal Wait As Boolean = True)
			If m_Client Is Nothing Then Throw New InvalidOperationException("The socket is not open.")
			Dim bytes As Byte() = CType(Data, Byte())
			m_Client.Send(bytes, bytes.Length, Host, Port)
		End Sub

		''' <summary>
		''' Takes the oldest received datagram: Data gets its bytes, Host the sender's address and Port
		''' the sender's port. Returns the number of bytes, 0 when nothing is waiting.
		''' </summary>
		Public Function Receive(ByRef Data As Object, ByRef Host As Object, ByRef Port As Object) As Integer
			Dim item As KeyValuePair(Of Byte(), IPEndPoint)
			SyncLock m_Queue
				If m_Queue.Count = 0 Then Return 0
				item = m_Queue.Dequeue()
			End SyncLock
			Data = item.Key
			Host = item.Value.Address.ToString()
			Port = item.Value.Port
			Return item.Key.Length
		End Function

		''' <summary>Closes the socket; datagrams not yet taken are dropped.</summary>
		Public Sub Close()
			If m_Client Is Nothing Then Exit Sub
			m_Client.Close()
			m_Client = Nothing
			SyncLock m_Queue
				m_Queue.Clear()
			End SyncLock
		End Sub

		Private Sub ReceiveLoop(ByVal state As Object)
			Dim client As UdpClient = CType(state, UdpClient)
			Do
				Dim sender As New IPEndPoint(IPAddress.Any, 0)
				Dim data As Byte()
				Try
					data = client.Receive(sender)
				Catch ex As SocketException When ex.SocketErrorCode = SocketError.ConnectionReset
					' An earlier datagram was refused by its destination; keep listening.
					Continue Do
				Catch ex As Exception
					' Close ends the loop; any other failure is reported.
					If client Is m_Client Then
						Dim code As Integer = If(TypeOf ex Is SocketException, CType(ex, SocketException).ErrorCode, 0)
						Post(New Action(Of _IUdpEvents_ErrorEvent)(AddressOf RaiseError), New _IUdpEvents_ErrorEvent(code, ex.Message))
					End If
					Exit Sub
				End Try
				If client IsNot m_Client Then Exit Sub
				SyncLock m_Queue
					m_Queue.Enqueue(New KeyValuePair(Of Byte(), IPEndPoint)(data, sender))
				End SyncLock
				Post(New MethodInvoker(AddressOf RaiseReceive))
			Loop
		End Sub

		''' <summary>Runs an event on the thread that owns the control, unless the control has gone.</summary>
		Private Sub Post(ByVal method As [Delegate], ByVal ParamArray args As Object())
			Try
				BeginInvoke(method, args)
			Catch ex As InvalidOperationException
				' The handle is gone (ObjectDisposedException is one of these).
			End Try
		End Sub

		Private Sub RaiseReceive()
			RaiseEvent ReceiveEvent(Me, EventArgs.Empty)
		End Sub

		Private Sub RaiseError(ByVal e As _IUdpEvents_ErrorEvent)
			RaiseEvent [Error](Me, e)
		End Sub

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then Close()
			MyBase.Dispose(disposing)
		End Sub
	End Class

End Namespace
