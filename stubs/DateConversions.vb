' Stand-in for the DateConversions COM component, which can't be had here. frmDateTime creates it
' with CreateObject("DateConversions.CDate") and shows the texts it builds from the clock's and
' the panel's numbers. Mono's CreateObject finds a class of a loaded assembly by its ProgId.
Imports System.Runtime.InteropServices

Namespace DateConversions

	<ComVisible(True), ProgId("DateConversions.CDate")>
	Public Class [CDate]

		''' <summary>The time in the user's long time format, e.g. 14:05:00.</summary>
		Public Function BuildTimeString(ByVal Hours As Integer, ByVal Minutes As Integer, ByVal Seconds As Integer) As String
			Return New DateTime(1, 1, 1, Hours, Minutes, Seconds).ToLongTimeString()
		End Function

		''' <summary>The date in the user's short date format.</summary>
		Public Function BuildDate(ByVal Day As Integer, ByVal Month As Integer, ByVal Year As Integer) As String
			Return New DateTime(Year, Month, Day).ToShortDateString()
		End Function

	End Class

End Namespace
