' Stand-in for the NET_MultiString library (clsMultiString), which can't be had here: it holds the
' program's user-visible texts by number, and those texts are not here. Each number answers with a
' text of its own, the number itself, so captions that the code compares with these texts (the
' connection types, the network link's name) still tell the modes apart. GetAppConfig gives the
' INI file that the grid column widths are read from.
Imports System.IO

Namespace NET_MultiString

	Public Class clsMultiString

		''' <summary>Text number Index of the communication texts.</summary>
		Public Function GetMultiStringCOMM(ByVal Index As Short) As String
			Return CStr(Index)
		End Function

		''' <summary>Text number Index of the special texts.</summary>
		Public Function GetMultiStringSPECIAL(ByVal Index As Short) As String
			Return CStr(Index)
		End Function

		''' <summary>
		''' Path of the application's INI file: the environment variable RPS_APPCONFIG when set,
		''' else AppConfig.ini beside this assembly. The file need not exist.
		''' </summary>
		Public Function GetAppConfig() As String
			Dim ConfigFile As String = Environment.GetEnvironmentVariable("RPS_APPCONFIG")
			If Not String.IsNullOrEmpty(ConfigFile) Then Return ConfigFile
			Return Path.Combine(Path.GetDirectoryName(GetType(clsMultiString).Assembly.Location), "AppConfig.ini")
		End Function

	End Class

End Namespace
