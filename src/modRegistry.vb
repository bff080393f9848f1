Option Strict Off
Option Explicit On
Imports Microsoft.Win32
''' <summary>
''' The program's settings in the current user's registry, one key per application and section:
''' HKEY_CURRENT_USER\Software\&lt;app&gt;\&lt;section&gt;. Values are strings.
''' </summary>
Module modRegistry
	
	''' <summary>
	''' Returns the value stored under app\section\key, or szDefault when there is none.
	''' </summary>
	Public Function ReadFromRegistry(ByVal szApp As String, ByVal szSection As String, ByVal szKey As String, ByVal szDefault As String) As String
		Dim oKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\" & szApp & "\" & szSection)
		If oKey Is Nothing Then Return szDefault
		Dim Value As Object = oKey.GetValue(szKey)
		oKey.Close()
		If Value Is Nothing Then Return szDefault
		Return CStr(Value)
	End Function
	
	''' <summary>
	''' Stores szValue under app\section\key, creating the key when needed.
	''' </summary>
	Public Sub WriteToRegistry(ByVal szApp As String, ByVal szSection As String, ByVal szKey As String, ByVal szValue As String)
		Dim oKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & szApp & "\" & szSection)
		oKey.SetValue(szKey, szValue)
		oKey.Close()
	End Sub
End Module
