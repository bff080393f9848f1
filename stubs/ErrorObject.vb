' Stand-in for the ErrorObject library (clsErrorObject), which can't be had here. Every error
' handler of the plug-in records its error with Add, may show it with MsgBox_Renamed and writes it
' with LogError to the application's error file.
Imports System.IO

Namespace ErrorObject

	Public Class clsErrorObject
		Private m_Number As String = ""
		Private m_Description As String = ""
		Private m_Module As String = ""
		Private m_Procedure As String = ""
		Private m_When As Date

		Public AppName As String = ""
		Public AppVersion As String = ""
		Public AppErrorFile As String = "Error.err"
		Public FileSection As String = ""
		Public WarningLevel As Short
		''' <summary>Extra text written after the error's own description.</summary>
		Public AddlText As String = ""

		''' <summary>
		''' Records an error. Where no description is given, the current Err object's is taken.
		''' </summary>
		Public Sub Add(ByVal Number As Object, Optional ByVal Description As String = "", Optional ByVal Source As String = "", _
			Optional ByVal HelpContext As Integer = 0, Optional ByVal ErrDate As Object = Nothing, Optional ByVal ErrTime As Object = Nothing, _
			Optional ByVal Line As Integer = -1, Optional ByVal ModuleName As String = "", Optional ByVal Procedure As String = "", _
			Optional ByVal HelpFile As String = "", Optional ByVal LastDllError As Integer = 0, Optional ByVal Extra1 As String = "", _
			Optional ByVal Extra2 As String = "", Optional ByVal Level As Short = 0, Optional ByVal Extra3 As String = "")
			m_Number = CStr(Number)
			m_Description = Description
			If m_Description = "" Then m_Description = Err.Description
			m_Module = ModuleName
			m_Procedure = Procedure
			m_When = Now
		End Sub

		''' <summary>The error as one line of text.</summary>
		Private Function Text() As String
			Dim s As String = "Error " & m_Number & " in " & m_Module & "." & m_Procedure & ": " & m_Description
			If AddlText <> "" Then s = s & " (" & AddlText & ")"
			Return s
		End Function

		''' <summary>Appends the recorded error to the error file, under the file section.</summary>
		Public Sub LogError()
			If m_Number = "" Then Exit Sub
			Dim sLine As String = Format(m_When, "yyyy-MM-dd HH:mm:ss") & vbTab & FileSection & vbTab & AppName & " " & AppVersion & vbTab & Text()
			Try
				File.AppendAllText(AppErrorFile, sLine & Environment.NewLine)
			Catch ex As IOException
			Catch ex As UnauthorizedAccessException
			End Try
		End Sub

		''' <summary>Shows the recorded error to the user.</summary>
		Public Sub MsgBox_Renamed()
			If m_Number = "" Then Exit Sub
			MsgBox(Text(), MsgBoxStyle.Exclamation, AppName)
		End Sub

		''' <summary>Forgets the recorded error.</summary>
		Public Sub Clear()
			m_Number = ""
			m_Description = ""
			m_Module = ""
			m_Procedure = ""
			AddlText = ""
		End Sub
	End Class

End Namespace
