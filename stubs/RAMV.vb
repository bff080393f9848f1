' Stand-in for the RAMV assemblies of the host program, which can't be had here: DatFileOperations
' makes and removes the temporary data file that an incremental receive writes each received
' block into (<RPSPath>\Ramv\Temp_IncrRecv.Dat, see modToolbox.InsertResponse), and CUtility checks
' the port number typed in the connection dialog.
Imports System.IO
Imports Microsoft.Win32

Namespace RAMV.DatFileIntegration

	Public Class DatFileOperations

		' The folder the plug-in writes the file to: RPSPath under HKCU\Software\RPS\Setup, where
		' the plug-in keeps it too (c:\RPS when unset), then \Ramv\, joined as the plug-in joins it.
		Private Function RamvFolder() As String
			Dim RPSPath As String = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\RPS\Setup", "RPSPath", Nothing))
			If String.IsNullOrEmpty(RPSPath) Then RPSPath = "c:\RPS"
			Return RPSPath & "\Ramv\"
		End Function

		''' <summary>
		''' Starts FileName in the Ramv folder as a new empty file; the received blocks are then
		''' written into it at their offsets. The panel's own data file, which the host finds from
		''' PanelGUID, is not here, so nothing is copied from it.
		''' </summary>
		Public Sub CreateTempDat(ByVal PanelGUID As String, ByVal FileName As String)
			Directory.CreateDirectory(RamvFolder())
			File.Create(RamvFolder() & FileName).Close()
		End Sub

		''' <summary>Deletes FileName from the Ramv folder; no error when it is not there.</summary>
		Public Sub DeleteTempDatFile(ByVal FileName As String)
			File.Delete(RamvFolder() & FileName)
		End Sub

	End Class

End Namespace

Namespace RAMV.GlobalSettings

	Public Class CUtility

		''' <summary>True when Value is a whole number from Min to Max.</summary>
		Public Shared Function IsNumberWithinRange(ByVal Value As String, ByVal Min As Integer, ByVal Max As Integer) As Boolean
			Dim Number As Long
			If Not Long.TryParse(Value, Number) Then Return False
			Return Number >= Min AndAlso Number <= Max
		End Function

	End Class

End Namespace
