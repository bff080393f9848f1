' Writes a text session log in the Lib folder under the install path read from the registry, using
' an enable flag and file name that the constructor reads once. OpenLog opens the file for append
' on a shared file number, first renaming it to a timestamped backup once it passes about 2 GB.
' LogEntry appends to that file and CloseLog closes it, so OpenLog must be called first. When
' logging is disabled, all three do nothing.
Option Strict Off
Option Explicit On
Class clsSessionLog
	
	Const mcMODULE_NAME As String = "clsSessionLog"
	
	''' <summary>
	''' Set by OpenLog and used by LogEntry and CloseLog.
	''' </summary>
	Private mFN As Short
	Private m_bEnableLog As Boolean
	Private m_szLogName As String
	
	Public Sub OpenLog(Optional ByRef szLogName As String = "")
		
        On Error GoTo ErrHandler
        Dim sRPS_sLib As String
        sRPS_sLib = modRegistry.ReadFromRegistry("RPS", "Setup", "RPSPath", "") & "\Lib"
		
		Dim sLogLocation As String
		
		Dim szBackupName As String
		Dim rc As System.IO.FileInfo
		Dim lLen As Object
		Dim iDay As Integer
		Dim iMonth As Integer
		Dim iHour As Integer
		Dim iMin As Integer
		
		If Not m_bEnableLog Then
			Exit Sub
		End If
		
		If szLogName = "" Then
			sLogLocation = sRPS_sLib & "\" & m_szLogName
		Else
			sLogLocation = sRPS_sLib & "\" & szLogName
		End If
		
		mFN = FreeFile
        ' Errors are ignored through the rotation: for a missing file, reading Length fails, lLen
        ' stays unset and no backup is made; a failed move is skipped too.
        On Error Resume Next
        Dim logDirectory As String = sRPS_sLib
        rc = New System.IO.FileInfo(sLogLocation)
		lLen = rc.Length
		iDay = DatePart("d", Now)
		
		iMonth = DatePart("m", Now)
		iHour = DatePart("h", Now)
		iMin = DatePart("n", Now)
		
		' The threshold is 2^31 bytes. Each part is zero-padded, so day 5, month 3, hour 14,
		' minute 7 give Session_Backup_0503, then the four-digit year, then 1407.log.
		If lLen > 2.147483648E+09 Then ' Truncate Log
            szBackupName = logDirectory & "\Session_Backup_"
			If iDay <= 9 Then
                szBackupName = szBackupName & "0" & CStr(iDay)
            Else
                szBackupName = szBackupName & CStr(iDay)
            End If
			
			If iMonth <= 9 Then
                szBackupName = szBackupName & "0" & CStr(iMonth)
            Else
                szBackupName = szBackupName & CStr(iMonth)
            End If
			
			szBackupName = szBackupName & DatePart("yyyy", Now)
			
			If iHour <= 9 Then
                szBackupName = szBackupName & "0" & CStr(iHour)
            Else
                szBackupName = szBackupName & CStr(iHour)
            End If
			
			If iMin <= 9 Then
                szBackupName = szBackupName & "0" & CStr(iMin)
            Else
                szBackupName = szBackupName & CStr(iMin)
            End If
			
			szBackupName = szBackupName & ".log"
			Call System.IO.File.Move(sLogLocation, szBackupName)
		End If
		
On Error GoTo ErrHandler
		
		FileOpen(mFN, sLogLocation, OpenMode.Append)
		
		' The TIMESTAMP placeholder in message 327 is filled with the current time; because
		' PrintLine ends the line itself, the added vbCrLf leaves a blank line after it.
		Dim PrnBuf As String = GetMultiString(327)
		PrnBuf = ReplaceVariable(PrnBuf, "TIMESTAMP", CStr(Now))
        PrintLine(mFN, PrnBuf & vbCrLf)
		
ExitSub: 
		On Error Resume Next
		Exit Sub
		
ErrHandler: 
		With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "OpenLog()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		Resume ExitSub
		Resume
	End Sub
	
	Public Sub CloseLog()
		
		On Error GoTo ErrHandler
		
		If m_bEnableLog Then
            FileClose(mFN)
		End If
		
ExitSub: 
		On Error Resume Next
		Exit Sub
		
ErrHandler: 
		With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "CloseLog()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		Resume ExitSub
		Resume
	End Sub
	
	Public Sub LogEntry(ByRef szEntry As String, Optional ByRef vData As Object = Nothing)
		
		On Error GoTo ErrHandler
		
		If Not m_bEnableLog Then
			Exit Sub
		End If
		
		' Text and time share one line; string data follows verbatim on the next line, and other
		' data goes through DebugConvert.
		If IsNothing(vData) Then
            PrintLine(mFN, szEntry & ", " & CStr(TimeOfDay) & vbCrLf)
        Else
			If VarType(vData) = VariantType.String Then
                PrintLine(mFN, szEntry & ", " & CStr(TimeOfDay) & vbCrLf & CStr(vData) & vbCrLf)
            Else
                PrintLine(mFN, szEntry & ", " & CStr(TimeOfDay) & vbCrLf & DebugConvert(vData, -1, -1, False) & vbCrLf)
            End If
		End If
		
ExitSub: 
		On Error Resume Next
		Exit Sub
		
' Failures here are not passed to gErrObj; the entry is simply dropped.
ErrHandler: 
		Resume ExitSub
		Resume
		
	End Sub
	
	Private Sub Class_Initialize_Renamed()
		
        On Error GoTo ErrHandler
		
        ' Any value but "No", including a missing one, enables logging and stores "Yes".
        If ReadFromRegistry("RPS", "Communications", "SessionLogEnable", "") = "No" Then
			m_bEnableLog = False
		Else
			WriteToRegistry("RPS", "Communications", "SessionLogEnable", "Yes")
			m_bEnableLog = True
        End If
		
        ' "-1" marks a missing name, which is replaced by session.log and saved.
        m_szLogName = ReadFromRegistry("RPS", "Communications", "SessionLogName", "-1")
        If m_szLogName = "-1" Then
            WriteToRegistry("RPS", "Communications", "SessionLogName", "session.log")
            m_szLogName = "session.log"
        End If
		
ExitSub: 
		On Error Resume Next
		Exit Sub
		
ErrHandler: 
		With gErrObj
            .Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Class_Initialize()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		Resume ExitSub
		Resume
	End Sub
	
	''' <summary>
	''' Reads the settings before any OpenLog can use them.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
End Class
