' The stand-ins for the outside libraries and the Windows DLLs, through the plug-in's own routines.
Imports System.Linq

Public Class LibrariesTests

	<Fact>
	Public Sub Crc16OfTheCheckStringIsTheArcCheckValue()
		Dim Data As Object = System.Text.Encoding.ASCII.GetBytes("123456789")
		Assert.Equal(&HBB3D, modToolbox.Calc_crc16(Data))
	End Sub

	<Fact>
	Public Sub MakeLongAndHiByteShiftTheBytes()
		Assert.Equal(&H1234, modGlobals.MakeLong(&H12, &H34))
		Assert.Equal(&HFF00, modGlobals.MakeLong(&HFF, 0))
		Assert.Equal(CByte(&H23), modGlobals.HiByte(&H12345))
		Assert.Equal(CByte(&HFF), modGlobals.HiByte(-1))
	End Sub

	<Fact>
	Public Sub DecryptDataGivesBackWhatEncryptDataEncrypted()
		Dim Key As String = "00112233445566778899AABBCCDDEEFF"
		Dim Plain(1499) As Byte
		Dim i As Integer
		For i = 0 To 1499
			Plain(i) = CByte(i Mod 251)
		Next i
		' 16-byte IV, 2-byte length, a 1024-byte chunk and the last 476 bytes padded to 480.
		Dim Encrypted As Byte() = modEncryption.EncryptData(Plain, Key)
		Assert.Equal(18 + 1024 + 480, Encrypted.Length)
		Assert.False(Encrypted.Skip(18).Take(16).SequenceEqual(Plain.Take(16)))
		Assert.Equal(Plain, CType(modEncryption.DecryptData(Encrypted, Key), Byte()))
	End Sub

	<Fact>
	Public Sub DecryptDataRefusesAFrameShorterThanItsLength()
		Dim Key As String = "00112233445566778899AABBCCDDEEFF"
		' 40 bytes encrypt to 18 + 48; without the last block the stored length, 40, is more than is left.
		Dim Truncated As Byte() = CType(modEncryption.EncryptData(New Byte(39) {}, Key), Byte()).Take(18 + 32).ToArray()
		Dim Decrypt As System.Threading.Tasks.Task(Of Object) = System.Threading.Tasks.Task.Run(Function() modEncryption.DecryptData(Truncated, Key))
		Assert.True(Decrypt.Wait(5000))
		Assert.Null(Decrypt.Result)
	End Sub

	<Fact>
	Public Sub SendEchoToLoopbackIsAnswered()
		Dim Address As String = "127.0.0.1"
		Dim Status As String = ""
		' 1487 is the text of a successful reply.
		Assert.Equal(0, modICMP.SendEcho(Address, 64S, 2S, Status))
		Assert.Equal(modGlobals.GetMultiString(1487), Status)
	End Sub

End Class
