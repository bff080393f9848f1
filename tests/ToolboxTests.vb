Imports System.IO
Imports Microsoft.Win32
Imports NET_RpsTLB

''' <summary>
''' Each test sets the shared globals it reads, such as gPIF, gErrObj or registry values, before
''' calling into the plug-in.
''' </summary>
Public Class ToolboxTests

	''' <summary>A PIF that only holds a configuration image.</summary>
	Private Class ImagePif
		Implements IPifDef
		''' <summary>
		''' The image has 4096 bytes (indexes 0 to 4095), all zero until a test writes marker bytes
		''' at chosen offsets.
		''' </summary>
		Public Image(4095) As Byte
		Public Function GetParam(ByVal ParamID As Integer, ByVal Index As Integer, ByVal Field As Integer, ByRef Value As Object) As Integer Implements IPifDef.GetParam
			Return 0
		End Function
		Public Function SetParam(ByVal ParamID As Integer, ByVal Index As Integer, ByVal Field As Integer, ByVal Value As Object) As Integer Implements IPifDef.SetParam
			Return 0
		End Function
		Public ReadOnly Property Datfile() As String Implements IPifDef.Datfile
			Get
				Return ""
			End Get
		End Property
		Public ReadOnly Property PifContents() As Byte() Implements IPifDef.PifContents
			Get
				' Returns a copy, so a caller that changes the returned array leaves Image
				' untouched.
				Return CType(Image.Clone(), Byte())
			End Get
		End Property
		Public Function PifInsert(ByVal Data() As Byte, ByVal Offset As Integer) As Integer Implements IPifDef.PifInsert
			' Array.Copy throws if Offset plus the data length passes the end of the 4096-byte
			' image.
			Array.Copy(Data, 0, Image, Offset, Data.Length)
			Return 0
		End Function
		Public Function LoadPIF(ByVal FileName As String) As Integer Implements IPifDef.LoadPIF
			Return 0
		End Function
		Public Function SavePIF(ByVal FileName As String) As Integer Implements IPifDef.SavePIF
			Return 0
		End Function
	End Class

	<Fact>
	Public Sub BlockChecksumsCoverEachBlockOfTheImage()
		Dim pif As New ImagePif
		' The test expects block 0 to be the 172 bytes from offset 23 and block 20 the 196 bytes
		' from 3900, so each marker lands in a different block.
		pif.Image(23) = &H31        ' first byte of block 0
		pif.Image(195 * 20) = &H32  ' first byte of block 20
		gPIF = pif
		' A result of 0 means success, with the block checksums stored in gCBlockChk_Rps.
		Assert.Equal(0, CalCBlockChecksums())
		Dim block0(171) As Object, block20(195) As Object, block1(194) As Object
		For i As Integer = 0 To 171 : block0(i) = pif.Image(23 + i) : Next
		For i As Integer = 0 To 195 : block20(i) = pif.Image(3900 + i) : Next
		' Block 1 holds no marker, so its expected checksum is that of 195 zero bytes.
		For i As Integer = 0 To 194 : block1(i) = CByte(0) : Next
		Assert.Equal(Calc_crc16(block0), CInt(gCBlockChk_Rps(0)))
		Assert.Equal(Calc_crc16(block20), CInt(gCBlockChk_Rps(20)))
		Assert.Equal(Calc_crc16(block1), CInt(gCBlockChk_Rps(1)))
		Assert.NotEqual(CInt(gCBlockChk_Rps(1)), CInt(gCBlockChk_Rps(0)))
	End Sub

	<Fact>
	Public Sub AnErrorIsWrittenToTheErrorFile()
		Dim errFile As String = Path.GetTempFileName()
		gErrObj = New ErrorObject.clsErrorObject
		gErrObj.AppErrorFile = errFile
		gErrObj.FileSection = "COMM"
		' Nothing in gPIF makes reading the image fail with Visual Basic error 91, the
		' object-not-set error.
		gPIF = Nothing
		' Without a PIF the checksums can't be read: the handler logs the error and returns it.
		Assert.Equal(91, CalCBlockChecksums())
		Dim logged As String = File.ReadAllText(errFile)
		Assert.Contains("COMM", logged)
		Assert.Contains("Error 91 in modToolbox.CalCBlockChecksums()", logged)
		File.Delete(errFile)
	End Sub

	<Fact>
	Public Sub DefaultsWrittenAtStartAreReadOnTheNextStart()
		' The value is deleted without failing if absent, so the first start finds no stored
		' NumOfNaks and writes the default.
		Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\RPS\Communications")
			key.DeleteValue("NumOfNaks", False)
		End Using
		InitApplicationVariables()
		' "-1" comes back only if the value is missing, so reading "5" shows the start stored its
		' default.
		Assert.Equal("5", ReadFromRegistry("RPS", "Communications", "NumOfNaks", "-1"))
		WriteToRegistry("RPS", "Communications", "NumOfNaks", "7")
		' The second start must read the stored "7" rather than overwrite it with the default.
		InitApplicationVariables()
		Assert.Equal(7, CInt(gNumOfNaks))
	End Sub

	''' <summary>
	''' A stored setting that is no number stops the start before the error object is made: the
	''' handler still reports the error and returns its number.
	''' </summary>
	<Fact>
	Public Sub ASettingThatIsNoNumberIsReportedAndReturned()
		' Converting "high" to a number raises error 13, the type-mismatch error.
		WriteToRegistry("RPS", "Setup", "WarningLevel", "high")
		gErrObj = Nothing
		' Every 200 ms the timer closes any open form whose type is named MessageBoxForm, so a
		' message shown during the failing start can't block the test.
		Dim closer As New Timer With {.Interval = 200}
		AddHandler closer.Tick, Sub()
			For Each f As Form In Application.OpenForms
				If f.GetType().Name = "MessageBoxForm" Then f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
			Next
		End Sub
		closer.Start()
		Try
			Assert.Equal(13, InitApplicationVariables())
		Finally
			closer.Dispose()
			' Restores a numeric WarningLevel in Finally, so later starts read a number even when
			' the assertion fails.
			WriteToRegistry("RPS", "Setup", "WarningLevel", "5")
		End Try
	End Sub
End Class
