' Stand-in for the MSComm serial-port ActiveX control (AxMSCommLib.AxMSComm, MSCommLib), which can't
' be had here: it is the plug-in's modem link. It drives the serial device with
' System.IO.Ports.SerialPort. CommPort n opens the device named by the environment variable
' COMM_PORT_<n> (e.g. COMM_PORT_1=/tmp/ttyV0), else /dev/ttyS<n-1>. A device without modem control
' lines (a pseudo-terminal, e.g. one end of a socat pty pair) can't be opened by Mono's SerialPort,
' which always sets DTR; such a device is used as a plain file, its line settings left as they are.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports
Imports System.Text

Namespace MSCommLib

	Public Enum InputModeConstants
		comInputModeText = 0
		comInputModeBinary = 1
	End Enum

End Namespace

Namespace AxMSCommLib

	Public Class AxMSComm
		Inherits Control
		Implements ISupportInitialize

		Private Declare Function ioctl Lib "libc" (ByVal fd As Integer, ByVal request As Integer, ByRef count As Integer) As Integer
		Private Declare Function tcflush Lib "libc" (ByVal fd As Integer, ByVal queue As Integer) As Integer
		Private Const FIONREAD As Integer = &H541B
		Private Const TIOCOUTQ As Integer = &H5411
		Private Const TCIFLUSH As Integer = 0

		' Text mode passes bytes 0-255 one to one to and from characters.
		Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

		Private ReadOnly m_Serial As New SerialPort()
		Private m_File As FileStream
		Private m_CommPort As Short = 1
		Private m_Settings As String = "9600,n,8,1"

		''' <summary>The designer's saved ActiveX state; there is none to restore.</summary>
		Public Property OcxState As AxHost.State
		''' <summary>How many characters Input takes at most; 0 takes all that are waiting.</summary>
		Public Property InputLen As Integer
		''' <summary>Whether Input gives a String or a Byte array.</summary>
		Public Property InputMode As MSCommLib.InputModeConstants
		''' <summary>Receive-event threshold. No OnComm event is offered, so it is only kept.</summary>
		Public Property RThreshold As Integer

		Public Sub BeginInit() Implements ISupportInitialize.BeginInit
		End Sub

		Public Sub EndInit() Implements ISupportInitialize.EndInit
		End Sub

		Public Property CommPort As Short
			Get
				Return m_CommPort
			End Get
			Set(ByVal Value As Short)
				If PortOpen Then Throw New InvalidOperationException("Port already open")
				m_CommPort = Value
			End Set
		End Property

		''' <summary>"baud,parity,data bits,stop bits", e.g. "9600,n,8,1"; blanks around the parts are allowed.</summary>
		Public Property Settings As String
			Get
				Return m_Settings
			End Get
			Set(ByVal Value As String)
				Dim parts As String() = Value.Split(","c)
				If parts.Length <> 4 Then Throw New ArgumentException("Invalid Settings: " & Value)
				Dim par As Parity
				Select Case parts(1).Trim().ToUpperInvariant()
					Case "N" : par = Parity.None
					Case "E" : par = Parity.Even
					Case "O" : par = Parity.Odd
					Case "M" : par = Parity.Mark
					Case "S" : par = Parity.Space
					Case Else : Throw New ArgumentException("Invalid Settings: " & Value)
				End Select
				Dim stops As StopBits
				Select Case parts(3).Trim()
					Case "1" : stops = StopBits.One
					Case "1.5" : stops = StopBits.OnePointFive
					Case "2" : stops = StopBits.Two
					Case Else : Throw New ArgumentException("Invalid Settings: " & Value)
				End Select
				m_Serial.BaudRate = Integer.Parse(parts(0).Trim())
				m_Serial.Parity = par
				m_Serial.DataBits = Integer.Parse(parts(2).Trim())
				m_Serial.StopBits = stops
				m_Settings = Value
			End Set
		End Property

		Public Property RTSEnable As Boolean
			Get
				Return m_Serial.RtsEnable
			End Get
			Set(ByVal Value As Boolean)
				If m_File Is Nothing Then m_Serial.RtsEnable = Value
			End Set
		End Property

		Public Property PortOpen As Boolean
			Get
				Return m_Serial.IsOpen OrElse m_File IsNot Nothing
			End Get
			Set(ByVal Value As Boolean)
				If Value = PortOpen Then
					If Value Then Throw New InvalidOperationException("Port already open")
					Exit Property
				End If
				If Not Value Then
					If m_File IsNot Nothing Then
						m_File.Close()
						m_File = Nothing
					Else
						m_Serial.Close()
					End If
					Exit Property
				End If
				Dim device As String = Environment.GetEnvironmentVariable("COMM_PORT_" & m_CommPort)
				If String.IsNullOrEmpty(device) Then device = "/dev/ttyS" & (m_CommPort - 1)
				m_Serial.PortName = device
				Try
					m_Serial.Open()
				Catch ex As IOException When Environment.OSVersion.Platform = PlatformID.Unix AndAlso File.Exists(device)
					' No modem control lines: read and write the device directly.
					m_File = New FileStream(device, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
				End Try
			End Set
		End Property

		''' <summary>Bytes received and not yet taken. Setting 0 throws them away.</summary>
		Public Property InBufferCount As Integer
			Get
				CheckOpen()
				If m_File Is Nothing Then Return m_Serial.BytesToRead
				Dim count As Integer
				ioctl(Descriptor(), FIONREAD, count)
				Return count
			End Get
			Set(ByVal Value As Integer)
				CheckOpen()
				If Value <> 0 Then Exit Property
				If m_File Is Nothing Then
					m_Serial.DiscardInBuffer()
				Else
					tcflush(Descriptor(), TCIFLUSH)
				End If
			End Set
		End Property

		''' <summary>Bytes written and not yet sent.</summary>
		Public ReadOnly Property OutBufferCount As Integer
			Get
				CheckOpen()
				If m_File Is Nothing Then Return m_Serial.BytesToWrite
				Dim count As Integer
				ioctl(Descriptor(), TIOCOUTQ, count)
				Return count
			End Get
		End Property

		''' <summary>
		''' Takes what has been received, up to InputLen bytes (all when 0): a String in text mode, a Byte
		''' array in binary mode. Never waits; gives "" or an empty array when nothing is there.
		''' </summary>
		Public ReadOnly Property Input As Object
			Get
				Dim count As Integer = InBufferCount
				If InputLen > 0 AndAlso count > InputLen Then count = InputLen
				Dim data(count - 1) As Byte
				Dim got As Integer = 0
				Do While got < count
					If m_File Is Nothing Then
						got += m_Serial.Read(data, got, count - got)
					Else
						got += m_File.Read(data, got, count - got)
					End If
				Loop
				If InputMode = MSCommLib.InputModeConstants.comInputModeBinary Then Return data
				Return Latin1.GetString(data)
			End Get
		End Property

		''' <summary>Sends a String (one byte per character) or a Byte array.</summary>
		Public WriteOnly Property Output As Object
			Set(ByVal Value As Object)
				CheckOpen()
				Dim data As Byte()
				If TypeOf Value Is Byte() Then
					data = CType(Value, Byte())
				Else
					data = Latin1.GetBytes(CStr(Value))
				End If
				If m_File Is Nothing Then
					m_Serial.Write(data, 0, data.Length)
				Else
					m_File.Write(data, 0, data.Length)
					m_File.Flush()
				End If
			End Set
		End Property

		Private Sub CheckOpen()
			If Not PortOpen Then Throw New InvalidOperationException("Operation valid only when the port is open")
		End Sub

		Private Function Descriptor() As Integer
			Return m_File.SafeFileHandle.DangerousGetHandle().ToInt32()
		End Function

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				PortOpen = False
				m_Serial.Dispose()
			End If
			MyBase.Dispose(disposing)
		End Sub
	End Class

End Namespace
