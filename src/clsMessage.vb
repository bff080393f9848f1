Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

Friend Class clsMessage
	
	'*********************************************************************************************
	'*  Source File Name: clsMessage.CLS                                                         *
	'*                                                                                           *
	'*  Project Name:     M200                                                                   *
	'*********************************************************************************************
	' One queued message. Like the queue head of clsMessages, the record lives in a named file
	' mapping named by the message's 38-character GUID, so every object that Loads that GUID (and
	' the MsgQ engine, which works on the same memory) sees the same fields.
	'
	' Record layout (mcRECORD_SIZE bytes, all strings UTF-16, zero padded, no terminator needed):
	'   field n at n * 256 bytes, 128 characters each:
	'     0 szGUID, 1 Name, 2 OwnerName, 3 OwnerGUID, 4 ClientGUID, 5 HeadGUID, 6 NextMsgGUID
	'   1792  Priority      Int16
	'   1794  Auto          Int16 (0 = False, 1 = True)
	'   1796  data length   Int32 (-1 = Data is Nothing)
	'   1800  data bytes    up to 65535 bytes
	' A queue head (clsMessages) is a 1024-byte mapping named by the queue GUID holding the first
	' message's GUID (38 characters) at offset 0; the queue's own GUID there means "empty". The
	' last message of a queue has NextMsgGUID = HeadGUID = the queue's GUID.
	Private Const mcMODULE_NAME As String = "clsMessage"
	
	Private Const mcFIELD_CHARS As Integer = 128
	Private Const mcFIELD_BYTES As Integer = 256
	Private Const mcFIELD_GUID As Integer = 0
	Private Const mcFIELD_NAME As Integer = 1
	Private Const mcFIELD_OWNERNAME As Integer = 2
	Private Const mcFIELD_OWNERGUID As Integer = 3
	Private Const mcFIELD_CLIENTGUID As Integer = 4
	Private Const mcFIELD_HEADGUID As Integer = 5
	Private Const mcFIELD_NEXTMSGGUID As Integer = 6
	Private Const mcPRIORITY_OFFSET As Integer = 1792
	Private Const mcAUTO_OFFSET As Integer = 1794
	Private Const mcDATALEN_OFFSET As Integer = 1796
	Private Const mcDATA_OFFSET As Integer = 1800
	Private Const mcMAX_DATA As Integer = 65535
	Private Const mcRECORD_SIZE As Integer = mcDATA_OFFSET + mcMAX_DATA
	
	Private m_lMapViewPtr As IntPtr
	Private m_szGUID As String = ""
	Private m_lFileHandle As IntPtr = System.IntPtr.Zero
	
	Private Shared ReadOnly InvalidHandleValue As IntPtr = New System.IntPtr(-1)
	
	Public Function Create(ByVal sGUID As String) As Integer
		
		On Error GoTo cErrorHandler
		
		Dim lErr As Integer
		
		Dim nNoError As Integer
		
		If Len(sGUID) <> 38 Then Err.Raise(160)
		
		' Backed by memory, read-write (&H4), named by the GUID so a Load elsewhere finds it.
		m_lFileHandle = CreateFileMapping(InvalidHandleValue, System.IntPtr.Zero, &H4, 0, mcRECORD_SIZE, sGUID)
		
		' 183 = the record already existed; the object is attached to it and nothing is reset.
		nNoError = GetLastError()
		
		If m_lFileHandle.Equals(System.IntPtr.Zero) Then Err.Raise(nNoError)
		
		m_lMapViewPtr = MapViewOfFile(m_lFileHandle, 2, 0, 0, System.IntPtr.Zero)
		If m_lMapViewPtr.Equals(System.IntPtr.Zero) Then
			'*** FAILED TO MAP VIEW OF FILE
			CloseHandle(m_lFileHandle)
			m_lFileHandle = System.IntPtr.Zero
			
			Err.Raise(GetLastError())
		End If
		
		m_szGUID = sGUID
		
		If nNoError <> 183 Then
			' A new record starts with its own GUID and no data.
			SetField(mcFIELD_GUID, sGUID)
			Data = Nothing
		End If
		
		lErr = nNoError
		
Cleanup: 
		On Error Resume Next
		
		Create = lErr
		
		Exit Function
		
cErrorHandler: 
		lErr = Err.Number
		With gErrObj
			.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Create()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		Resume Cleanup
		
		Resume
	End Function
	
	Public Function Load(ByVal sGUID As String) As Integer
		
		On Error GoTo cErrorHandler
		
		Dim lErr As Integer
		
		If Len(sGUID) <> 38 Then Err.Raise(160)
		
		' This fails unless the record was created under this GUID and is still held by someone.
		m_lFileHandle = OpenFileMapping(2, False, sGUID)
		If m_lFileHandle.Equals(System.IntPtr.Zero) Then Err.Raise(GetLastError())
		
		m_lMapViewPtr = MapViewOfFile(m_lFileHandle, 2, 0, 0, System.IntPtr.Zero)
		If m_lMapViewPtr.Equals(System.IntPtr.Zero) Then
			'*** FAILED TO MAP VIEW OF FILE
			CloseHandle(m_lFileHandle)
			m_lFileHandle = System.IntPtr.Zero
			
			Err.Raise(GetLastError())
		End If
		
		m_szGUID = sGUID
		
		lErr = 0
		
Cleanup: 
		On Error Resume Next
		
		Load = lErr
		
		Exit Function
		
cErrorHandler: 
		lErr = Err.Number
		If Err.Number Then
			With gErrObj
				.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Load()", "", 0, "", "", gWarningLevel, "")
				.AddlText = "GUID=" & sGUID
				.LogError()
				.Clear()
			End With
		End If
		Resume Cleanup
		
		Resume
	End Function
	
	Private Sub Class_Terminate_Renamed()
		
		On Error Resume Next
		
		' The record itself goes when the last object holding it lets go.
		If Not m_lMapViewPtr.Equals(System.IntPtr.Zero) Then UnmapViewOfFile(m_lMapViewPtr)
		If Not m_lFileHandle.Equals(System.IntPtr.Zero) Then CloseHandle(m_lFileHandle)
		m_lMapViewPtr = System.IntPtr.Zero
		m_lFileHandle = System.IntPtr.Zero
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
	
	Public Sub CallFinalizeMethod()
		Finalize()
		System.GC.SuppressFinalize(Me)
	End Sub
	
	Private Function GetField(ByVal nField As Integer) As String
		Dim s As String
		
		' Error 13 is raised until Create or Load has mapped the view.
		If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
		
		CopyMemoryToStr(s, m_lMapViewPtr.ToInt64 + nField * mcFIELD_BYTES, mcFIELD_BYTES)
		GetField = Left(s, InStr(s & Chr(0), Chr(0)) - 1)
	End Function
	
	Private Sub SetField(ByVal nField As Integer, ByVal Value As String)
		If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
		
		' Padded with Chr(0) to the whole field, so a shorter value leaves nothing of the old one.
		CopyMemoryStr(m_lMapViewPtr.ToInt64 + nField * mcFIELD_BYTES, Left(Value & New String(Chr(0), mcFIELD_CHARS), mcFIELD_CHARS), mcFIELD_BYTES)
	End Sub
	
	Public ReadOnly Property szGUID() As String
		Get
			szGUID = m_szGUID
		End Get
	End Property
	
	Public Property Name() As String
		Get
			Name = GetField(mcFIELD_NAME)
		End Get
		Set(ByVal Value As String)
			SetField(mcFIELD_NAME, Value)
		End Set
	End Property
	
	Public Property OwnerName() As String
		Get
			OwnerName = GetField(mcFIELD_OWNERNAME)
		End Get
		Set(ByVal Value As String)
			SetField(mcFIELD_OWNERNAME, Value)
		End Set
	End Property
	
	Public Property OwnerGUID() As String
		Get
			OwnerGUID = GetField(mcFIELD_OWNERGUID)
		End Get
		Set(ByVal Value As String)
			SetField(mcFIELD_OWNERGUID, Value)
		End Set
	End Property
	
	Public Property ClientGUID() As String
		Get
			ClientGUID = GetField(mcFIELD_CLIENTGUID)
		End Get
		Set(ByVal Value As String)
			SetField(mcFIELD_CLIENTGUID, Value)
		End Set
	End Property
	
	Public Property HeadGUID() As String
		Get
			HeadGUID = GetField(mcFIELD_HEADGUID)
		End Get
		Set(ByVal Value As String)
			SetField(mcFIELD_HEADGUID, Value)
		End Set
	End Property
	
	Public Property NextMsgGUID() As String
		Get
			NextMsgGUID = GetField(mcFIELD_NEXTMSGGUID)
		End Get
		Set(ByVal Value As String)
			SetField(mcFIELD_NEXTMSGGUID, Value)
		End Set
	End Property
	
	Public Property Priority() As Short
		Get
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			Priority = Marshal.ReadInt16(m_lMapViewPtr, mcPRIORITY_OFFSET)
		End Get
		Set(ByVal Value As Short)
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			Marshal.WriteInt16(m_lMapViewPtr, mcPRIORITY_OFFSET, Value)
		End Set
	End Property
	
	Public Property Auto_Renamed() As Boolean
		Get
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			Auto_Renamed = (Marshal.ReadInt16(m_lMapViewPtr, mcAUTO_OFFSET) <> 0)
		End Get
		Set(ByVal Value As Boolean)
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			Marshal.WriteInt16(m_lMapViewPtr, mcAUTO_OFFSET, If(Value, 1S, 0S))
		End Set
	End Property
	
	' A Byte() or Nothing. Every read returns a new copy of the stored bytes, and a write copies
	' the caller's bytes in, so changing an array afterwards never changes the message.
	Public Property Data() As Object
		Get
			Dim nLen As Integer
			
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			
			nLen = Marshal.ReadInt32(m_lMapViewPtr, mcDATALEN_OFFSET)
			If nLen < 0 Then
				Data = Nothing
			Else
				Dim bytes(nLen - 1) As Byte
				Marshal.Copy(System.IntPtr.Add(m_lMapViewPtr, mcDATA_OFFSET), bytes, 0, nLen)
				Data = bytes
			End If
		End Get
		Set(ByVal Value As Object)
			Dim bytes() As Byte
			
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			
			If IsNothing(Value) Then
				Marshal.WriteInt32(m_lMapViewPtr, mcDATALEN_OFFSET, -1)
			Else
				bytes = Value
				' More than the record holds (the largest buffer the links read is 65535 bytes).
				If bytes.Length > mcMAX_DATA Then Err.Raise(7)
				Marshal.Copy(bytes, 0, System.IntPtr.Add(m_lMapViewPtr, mcDATA_OFFSET), bytes.Length)
				Marshal.WriteInt32(m_lMapViewPtr, mcDATALEN_OFFSET, bytes.Length)
			End If
		End Set
	End Property
	
	Public ReadOnly Property NextMessage() As clsMessage
		Get
			
			On Error GoTo cErrorHandler
			
			'*** GET THE NEXT MESSAGE IN THE SAME QUEUE
			Dim sGUID As String
			Dim cMsg As clsMessage
			
			Dim nErr As Integer
			
			sGUID = NextMsgGUID
			' The last message links back to its queue, so Nothing ends the list.
			If sGUID <> HeadGUID And sGUID <> "" Then
				cMsg = New clsMessage
				nErr = cMsg.Load(sGUID)
				If nErr Then Err.Raise(nErr)
				NextMessage = cMsg
			End If
			
Cleanup: 
			On Error Resume Next
			cMsg = Nothing
			
			Exit Property
			
cErrorHandler: 
			NextMessage = Nothing
			With gErrObj
				.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "NextMessage[Get]", "", 0, "", "", gWarningLevel, "")
				.AddlText = ""
				.LogError()
				.Clear()
			End With
			
			Resume Cleanup
			
			Resume
		End Get
	End Property
	
End Class
