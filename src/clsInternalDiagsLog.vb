' Writes an optional, timestamped diagnostics log to a file in the Lib folder under the path
' stored in the registry. The constructor reads the enable flag and file name from the registry
' and fills in defaults, and all later calls depend on that state. OpenInternalDiagsLog must run
' before entries are written, and CloseInternalDiagsLog releases the file handle. Each public
' method does nothing when logging is disabled. Any runtime error is passed to gErrObj and
' swallowed rather than raised to the caller.
Option Strict Off
Option Explicit On
Friend Class clsInternalDiagsLog

    Const mcMODULE_NAME As String = "clsInternalDiagsLog"

    ''' <summary>
    ''' The file number comes from FreeFile and is shared by the open, entry and close methods; it
    ''' only refers to an open file after OpenInternalDiagsLog has run with logging enabled.
    ''' </summary>
    Private mFN As Short
    Private m_bEnableLog As Boolean
    Private m_szLogName As String

    Public Sub OpenInternalDiagsLog(Optional ByRef szLogName As String = "")

        On Error GoTo ErrorHandler

        Dim szFileName As String
        Dim szMsg As String
        Dim szEntry As String
        Dim szLogPath As String

        ' This path is built before the enable check, so the registry is read even when logging is
        ' off; an empty RPSPath value gives "\Lib".
        szLogPath = ReadFromRegistry("RPS", "Setup", "RPSPath", "") & "\" + "Lib"

        If Not m_bEnableLog Then Exit Sub

        ' An empty argument falls back to the name read from the registry at construction.
        If (szLogName = "") Then
            szFileName = szLogPath & "\" & m_szLogName
        Else
            szFileName = szLogPath & "\" & szLogName
        End If

        mFN = FreeFile()

        ' delete/overwrite any existing log file.
        On Error Resume Next
        ' Errors from Kill, such as the file not existing yet, are ignored so a first run still
        ' goes on to open a new file.
        Kill(szFileName)
        On Error GoTo ErrorHandler

        ' Because the file was just deleted, opening in Append mode still starts each log empty.
        FileOpen(mFN, szFileName, OpenMode.Append)

        ' Put a start-of-log entry with a timestamp.
        szMsg = GetMultiString(327)
        szEntry = ReplaceVariable(szMsg, "TIMESTAMP", CStr(Now))

        ' PrintLine adds its own line ending, so the extra vbCrLf leaves a blank line after the
        ' start entry.
        PrintLine(mFN, szEntry & vbCrLf)

ErrorExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        Call gErrObj.Add(Err.Number.ToString(), "", "", 0, CDate(Today), CDate(TimeOfDay), -1, mcMODULE_NAME, "OpenInternalDiagsLog()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ErrorExit

    End Sub

    Public Sub CloseInternalDiagsLog()

        On Error GoTo ErrorHandler

        If m_bEnableLog Then
            FileClose(mFN)
        End If

ErrorExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        Call gErrObj.Add(Err.Number.ToString(), "", "", 0, CDate(Today), CDate(TimeOfDay), -1, mcMODULE_NAME, "CloseInternalDiagsLog()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ErrorExit

    End Sub

    Public Sub InternalDiagsLogEntry(ByRef szEntry As String, Optional ByRef vData As Object = Nothing, Optional ByRef toStr As Boolean = False, Optional ByRef firstTime As Boolean = False)

        On Error GoTo ErrorHandler

        If Not m_bEnableLog Then Exit Sub

        ' Nothing gives entry and time only, and a String is printed as-is on the next line. Other
        ' objects go through DebugConvert. When toStr is set and firstTime is clear, the time and
        ' separator are left out and the converted data follows szEntry directly.
        If IsNothing(vData) Then
            PrintLine(mFN, szEntry & ", " & CStr(TimeOfDay) & vbCrLf)
        Else
            If VarType(vData) = VariantType.String Then
                PrintLine(mFN, szEntry & ", " & CStr(TimeOfDay) & vbCrLf & CStr(vData) & vbCrLf)
            Else
                If toStr Then
                    If firstTime Then
                        PrintLine(mFN, szEntry & ", " & CStr(TimeOfDay) & vbCrLf & DebugConvert(vData, -1, -1, True))
                    Else
                        PrintLine(mFN, szEntry & DebugConvert(vData, -1, -1, True))
                    End If
                Else
                    PrintLine(mFN, szEntry & ", " & CStr(TimeOfDay) & vbCrLf & DebugConvert(vData, -1, -1, False) & vbCrLf)
                End If
            End If
        End If

ErrorExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        Call gErrObj.Add(Err.Number.ToString(), "", "", 0, CDate(Today), CDate(TimeOfDay), -1, mcMODULE_NAME, "InternalDiagsLogEntry()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ErrorExit

    End Sub

    Private Sub Class_Initialization()

        On Error GoTo ErrorHandler

        ' Any value other than exactly "No", including a missing one, turns logging on and writes
        ' "Yes" back so the setting exists next time.
        If (ReadFromRegistry("RPS", "Communications", "InternalDiagsEnable", "") = "No") Then
            m_bEnableLog = False
        Else
            Call WriteToRegistry("RPS", "Communications", "InternalDiagsEnable", "Yes")
            m_bEnableLog = True
        End If

        ' "-1" marks a missing value, which is replaced by internal_diags.log and saved.
        m_szLogName = ReadFromRegistry("RPS", "Communications", "InternalDiagsLogName", "-1")
        If (m_szLogName = "-1") Then
            Call WriteToRegistry("RPS", "Communications", "InternalDiagsLogName", "internal_diags.log")
            m_szLogName = "internal_diags.log"
        End If

ErrorExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        Call gErrObj.Add(Err.Number.ToString(), "", "", 0, CDate(Today), CDate(TimeOfDay), -1, mcMODULE_NAME, "Class_Initialization()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ErrorExit

    End Sub

    Public Sub New()
        MyBase.New()
        ' Settings load once per instance, so registry changes made after construction are not
        ' seen.
        Class_Initialization()
    End Sub

End Class
