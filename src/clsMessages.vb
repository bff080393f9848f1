Option Strict Off
Option Explicit On

Friend Class clsMessages
	
	'*********************************************************************************************
	'*  Source File Name: clsMessages.CLS                                                        *
	'*                                                                                           *
	'*  Project Name:     M200                                                                   *
	'*********************************************************************************************
	Private Const mcMODULE_NAME As String = "clsMessages"
	
	
	Private m_lMapViewPtr As IntPtr
	Private m_szGUID As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(38)
	Private m_lFileHandle As IntPtr = System.IntPtr.Zero
	
	Public Shared ReadOnly InvalidHandleValue As IntPtr = New System.IntPtr(-1)
	
	Public Function Create(ByVal sGUID As String) As Integer
		
		On Error GoTo cErrorHandler
		
		Dim lErr As Integer
		
		Dim nNoError As Integer
		
		' The identifier must be exactly 38 characters because it names the mapping and fills the
		' stored head.
		If Len(sGUID) <> 38 Then Err.Raise(160)
		
		m_szGUID.Value = sGUID
		
		' The mapping is backed by the paging file rather than a disk file, is read-write (&H4),
		' is 1024 bytes, and is named by the identifier so other processes can open it.
		m_lFileHandle = CreateFileMapping(InvalidHandleValue, System.IntPtr.Zero, &H4, 0, 1024, sGUID)
		
		If m_lFileHandle.Equals(System.IntPtr.Zero) Then
			'*** FAILED TO CREATE MAP
			nNoError = Err.LastDllError
		Else
			'*** SUCCESS
			If Err.LastDllError = 183 Then nNoError = 183 Else nNoError = 0
		End If
		
		If m_lFileHandle.Equals(System.IntPtr.Zero) Then Err.Raise(nNoError)
		
		'*** MAP A VIEW OF THAT FILE MAPPING INTO THIS MEMORY ADDRESS SPACE
		' READONLY = &H1
		' READWRITE = &H2
		' COPYONWRITE = &H6 //*** win 5.1 ***//
		' COPYONWRITE DOES NOT PASS THE MEMORY CHANGES BACK TO THE FILE MAP
		' UNMAP
		
		m_lMapViewPtr = MapViewOfFile(m_lFileHandle, 2, 0, 0, System.IntPtr.Zero)
		If m_lMapViewPtr.Equals(System.IntPtr.Zero) Then
			'*** FAILED TO MAP VIEW OF FILE
			CloseHandle(m_lFileHandle)
			
			Err.Raise(Err.LastDllError)
		End If
		
		If nNoError <> 183 Then
			' A new mapping gets the queue's own identifier as its head, which FirstMsg reads as
			' an empty queue.
			FirstMsgGUID = sGUID
			
		Else
			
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
		' Errors are logged and returned as the function's result instead of being raised, so
		' callers must check it.
		Resume Cleanup
		
		Resume
	End Function
	
	Public Function Load(ByVal sGUID As String) As Integer
		
		On Error GoTo cErrorHandler
		
		Dim lErr As Integer
		
		Dim nNoError As Integer
		
		If Len(sGUID) <> 38 Then Err.Raise(160)
		
		m_szGUID.Value = sGUID
		
		' This fails unless some process has already created the mapping under this identifier.
		m_lFileHandle = OpenFileMapping(2, False, sGUID)
		If m_lFileHandle.Equals(System.IntPtr.Zero) Then
			'*** FAILED TO OPEN MAP
			nNoError = Err.LastDllError
		Else
			'*** SUCCESS
			nNoError = 0
		End If
		
		If m_lFileHandle.Equals(System.IntPtr.Zero) Then Err.Raise(nNoError)
		'*** MAP A VIEW OF THAT FILE MAPPING INTO THIS MEMORY ADDRESS SPACE
		' READONLY = &H1
		' READWRITE = &H2
		' COPYONWRITE = &H6 //*** win 5.1 ***//
		' COPYONWRITE DOES NOT PASS THE MEMORY CHANGES BACK TO THE FILE MAP
		' UNMAP
		
		m_lMapViewPtr = MapViewOfFile(m_lFileHandle, 2, 0, 0, System.IntPtr.Zero)
		If m_lMapViewPtr.Equals(System.IntPtr.Zero) Then
			'*** FAILED TO MAP VIEW OF FILE
			CloseHandle(m_lFileHandle)
			
			Err.Raise(Err.LastDllError)
		End If
		
		lErr = nNoError
		
Cleanup: 
		On Error Resume Next
		
		Load = lErr
		
		Exit Function
		
cErrorHandler: 
		lErr = Err.Number
		If Err.Number Then
			With gErrObj
				.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Load()", "", 0, "", "", gWarningLevel, "")
				.AddlText = ""
				.LogError()
				.Clear()
			End With
		End If
		Resume Cleanup
		
		Resume
	End Function
	
	Private Sub Class_Terminate_Renamed()
		
		On Error Resume Next
		
		' The view is unmapped before its mapping handle is closed.
		UnmapViewOfFile(m_lMapViewPtr)
		
		CloseHandle(m_lFileHandle)
	End Sub
	
	Public Sub CallFinalizeMethod()
		Finalize()
		System.GC.SuppressFinalize(Me)
	End Sub
	
	Public Property FirstMsgGUID() As String
		Get
			' Error 13 is raised until Create or Load has mapped the view.
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			
			' 76 bytes is twice the 38-character identifier length, so the whole head identifier
			' is copied.
			CopyMemoryToStr(FirstMsgGUID, m_lMapViewPtr.ToInt64, 76)
		End Get
		Set(ByVal Value As String)
			If m_lFileHandle.Equals(System.IntPtr.Zero) Or m_lMapViewPtr.Equals(System.IntPtr.Zero) Then Err.Raise(13)
			If Len(Value) <> 38 Then Err.Raise(160)
			' Writes the same 76 bytes that the getter reads, so both sides must keep that length.
			CopyMemoryStr(m_lMapViewPtr.ToInt64, Value, 76)
		End Set
	End Property
	
	Public ReadOnly Property FirstMsg() As clsMessage
		Get
			
			On Error GoTo cErrorHandler
			
			'*** GET THE FIRST MESSAGE IN THE QUEUE
			Dim sGUID As String
			Dim cMsg As clsMessage
			
			Dim nErr As Integer
			
			sGUID = FirstMsgGUID
			' A head equal to the queue's own identifier means no message is queued, so Nothing is
			' returned.
			If sGUID <> m_szGUID.Value Then
				cMsg = New clsMessage
				nErr = cMsg.Load(sGUID)
				If nErr Then Err.Raise(nErr)
				FirstMsg = cMsg
			End If
			
Cleanup: 
			On Error Resume Next
			' This releases only the local reference; the returned message is still held by
			' FirstMsg.
			cMsg = Nothing
			
			Exit Property
			
cErrorHandler: 
			FirstMsg = Nothing
			With gErrObj
				.Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "FirstMsg[Get]", "", 0, "", "", gWarningLevel, "")
				.AddlText = ""
				.LogError()
				.Clear()
			End With
			
			Resume Cleanup
			
			Resume
		End Get
	End Property
	
	
End Class
