' Stand-in for the kernel32.dll functions the plug-in declares, which don't exist outside Windows:
' named file mappings (the shared-memory message queue of clsMessages/clsMessage and MsgQ), the INI
' reader GetPrivateProfileString and the locale calls of the Calendar. A named mapping here is a
' block of unmanaged memory shared inside the process: opening a name gives the block created under
' it, and the block is freed when its last handle and view are gone.
' Where the Declare took a ByVal String buffer for the API to fill, the parameter is ByRef here,
' so the caller's variable receives the text as the API would have written it.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Win32

	Public Module Kernel32

		Private Class Block
			Public Name As String
			Public Ptr As IntPtr
			Public Size As Integer
			Public HandleCount As Integer
			Public ViewCount As Integer
		End Class

		Private ReadOnly m_Lock As New Object
		Private ReadOnly m_Names As New Dictionary(Of String, Block)
		Private ReadOnly m_Handles As New Dictionary(Of Long, Block)
		Private ReadOnly m_Views As New Dictionary(Of Long, Block)
		Private m_NextHandle As Long = 0
		<ThreadStatic()> Private m_LastError As Integer

		Private Const ERROR_FILE_NOT_FOUND As Integer = 2
		Private Const ERROR_INVALID_HANDLE As Integer = 6
		Private Const ERROR_INVALID_PARAMETER As Integer = 87
		Private Const ERROR_ALREADY_EXISTS As Integer = 183
		Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122
		Private Const ERROR_INVALID_FLAGS As Integer = 1004

		''' <summary>The error code of the last call of this module on this thread (0 = success).</summary>
		Public Function GetLastError() As Integer
			Return m_LastError
		End Function

		Private Function NewHandle(ByVal b As Block) As IntPtr
			m_NextHandle += 4
			b.HandleCount += 1
			m_Handles(m_NextHandle) = b
			Return New IntPtr(m_NextHandle)
		End Function

		Private Sub Release(ByVal b As Block)
			If b.HandleCount > 0 Or b.ViewCount > 0 Then Exit Sub
			If Not b.Name Is Nothing Then m_Names.Remove(b.Name)
			Marshal.FreeHGlobal(b.Ptr)
			GC.RemoveMemoryPressure(b.Size)
		End Sub

		''' <summary>
		''' Creates the block named pName of dwMaximumSizeLow bytes, zero-filled, or opens the existing
		''' one of that name (then GetLastError = 183). Only memory-backed mappings (hFile = -1).
		''' </summary>
		Public Function CreateFileMapping(ByVal hFile As IntPtr, ByVal pAttributes As IntPtr, ByVal flProtect As Integer, ByVal dwMaximumSizeHigh As Integer, ByVal dwMaximumSizeLow As Integer, ByVal pName As String) As IntPtr
			SyncLock m_Lock
				Dim b As Block = Nothing
				If Not pName Is Nothing AndAlso m_Names.TryGetValue(pName, b) Then
					m_LastError = ERROR_ALREADY_EXISTS
					Return NewHandle(b)
				End If
				If hFile <> New IntPtr(-1) Or dwMaximumSizeHigh <> 0 Or dwMaximumSizeLow <= 0 Then
					m_LastError = ERROR_INVALID_PARAMETER
					Return IntPtr.Zero
				End If
				b = New Block
				b.Name = pName
				b.Size = dwMaximumSizeLow
				b.Ptr = Marshal.AllocHGlobal(b.Size)
				GC.AddMemoryPressure(b.Size)
				Marshal.Copy(New Byte(b.Size - 1) {}, 0, b.Ptr, b.Size)
				If Not pName Is Nothing Then m_Names(pName) = b
				m_LastError = 0
				Return NewHandle(b)
			End SyncLock
		End Function

		''' <summary>Opens the block created under name; IntPtr.Zero (GetLastError = 2) if there is none.</summary>
		Public Function OpenFileMapping(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Boolean, ByVal name As String) As IntPtr
			SyncLock m_Lock
				Dim b As Block = Nothing
				If name Is Nothing OrElse Not m_Names.TryGetValue(name, b) Then
					m_LastError = ERROR_FILE_NOT_FOUND
					Return IntPtr.Zero
				End If
				m_LastError = 0
				Return NewHandle(b)
			End SyncLock
		End Function

		''' <summary>The address of the block at the given offset; every view of a block is the same memory.</summary>
		Public Function MapViewOfFile(ByVal hFileMappingObject As IntPtr, ByVal dwDesiredAccess As Integer, ByVal dwFileOffsetHigh As Integer, ByVal dwFileOffsetLow As Integer, ByVal dwNumberOfBytesToMap As IntPtr) As IntPtr
			SyncLock m_Lock
				Dim b As Block = Nothing
				If Not m_Handles.TryGetValue(hFileMappingObject.ToInt64, b) Then
					m_LastError = ERROR_INVALID_HANDLE
					Return IntPtr.Zero
				End If
				If dwFileOffsetHigh <> 0 Or dwFileOffsetLow < 0 Or dwFileOffsetLow >= b.Size Then
					m_LastError = ERROR_INVALID_PARAMETER
					Return IntPtr.Zero
				End If
				b.ViewCount += 1
				Dim p As IntPtr = IntPtr.Add(b.Ptr, dwFileOffsetLow)
				m_Views(p.ToInt64) = b
				m_LastError = 0
				Return p
			End SyncLock
		End Function

		Public Function UnmapViewOfFile(ByVal address As IntPtr) As Boolean
			SyncLock m_Lock
				Dim b As Block = Nothing
				If Not m_Views.TryGetValue(address.ToInt64, b) OrElse b.ViewCount = 0 Then
					m_LastError = ERROR_INVALID_PARAMETER
					Return False
				End If
				b.ViewCount -= 1
				If b.ViewCount = 0 Then m_Views.Remove(address.ToInt64)
				Release(b)
				m_LastError = 0
				Return True
			End SyncLock
		End Function

		Public Function CloseHandle(ByVal handle As IntPtr) As Boolean
			SyncLock m_Lock
				Dim b As Block = Nothing
				If Not m_Handles.TryGetValue(handle.ToInt64, b) Then
					m_LastError = ERROR_INVALID_HANDLE
					Return False
				End If
				m_Handles.Remove(handle.ToInt64)
				b.HandleCount -= 1
				Release(b)
				m_LastError = 0
				Return True
			End SyncLock
		End Function

		''' <summary>
		''' Reads key lpKeyName of section [lpApplicationName] of the INI file (names without regard to
		''' case), else lpDefault; puts at most nSize - 1 characters and a Chr(0) at the start of
		''' lpReturnedString and returns the number of characters put, not counting the Chr(0).
		''' </summary>
		Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
			Dim sValue As String = RTrim(lpDefault)
			Dim bSection As Boolean
			If File.Exists(lpFileName) Then
				For Each sLine As String In File.ReadAllLines(lpFileName)
					sLine = Trim(sLine)
					If sLine.StartsWith("[") And sLine.EndsWith("]") Then
						bSection = String.Equals(Trim(Mid(sLine, 2, Len(sLine) - 2)), lpApplicationName, StringComparison.OrdinalIgnoreCase)
					ElseIf bSection And InStr(sLine, "=") > 1 Then
						If String.Equals(Trim(Left(sLine, InStr(sLine, "=") - 1)), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
							sValue = Trim(Mid(sLine, InStr(sLine, "=") + 1))
							If Len(sValue) > 1 And sValue.StartsWith("""") And sValue.EndsWith("""") Then sValue = Mid(sValue, 2, Len(sValue) - 2)
							Exit For
						End If
					End If
				Next
			End If
			If nSize < 1 Then Return 0
			If Len(sValue) > nSize - 1 Then sValue = Left(sValue, nSize - 1)
			lpReturnedString = sValue & Chr(0) & Mid(lpReturnedString, Len(sValue) + 2)
			Return Len(sValue)
		End Function

		''' <summary>The LCID of the current culture.</summary>
		Public Function GetUserDefaultLCID() As Integer
			Return CultureInfo.CurrentCulture.LCID
		End Function

		''' <summary>
		''' Puts the asked locale info and a Chr(0) at the start of lpData and returns the characters
		''' put, Chr(0) included (0 on failure). Only LOCALE_IFIRSTDAYOFWEEK (&amp;H100C, 0 = Monday ...
		''' 6 = Sunday) is asked for by the code.
		''' </summary>
		Public Function GetLocaleInfoA(ByVal lcid As Integer, ByVal LCType As Integer, ByRef lpData As String, ByVal cchData As Short) As Short
			Dim ci As CultureInfo
			Dim sValue As String
			Try
				ci = New CultureInfo(lcid)
			Catch ex As ArgumentException
				m_LastError = ERROR_INVALID_PARAMETER
				Return 0
			End Try
			Select Case LCType And &HFFFF
				Case &H100C
					sValue = CStr((CInt(ci.DateTimeFormat.FirstDayOfWeek) + 6) Mod 7)
				Case Else
					m_LastError = ERROR_INVALID_FLAGS
					Return 0
			End Select
			m_LastError = 0
			If cchData = 0 Then Return CShort(Len(sValue) + 1)
			If Len(sValue) + 1 > cchData Then
				m_LastError = ERROR_INSUFFICIENT_BUFFER
				Return 0
			End If
			lpData = sValue & Chr(0) & Mid(lpData, Len(sValue) + 2)
			Return CShort(Len(sValue) + 1)
		End Function

	End Module

End Namespace
