' Stand-in for the CRC16 COM library (CChecksum / CChecksumClass), which can't be had here.
' modToolbox.Calc_crc16 feeds it one byte at a time. The CRC is CRC-16/ARC (reflected polynomial
' &HA001, start 0, no final Xor), the CRC whose table modGlobals.CalcBufferCRC_RADX holds, so
' "123456789" gives &HBB3D.
Namespace CRC16

	Public Interface CChecksum
		Sub calc_crc16(ByVal crcIn As Integer, ByVal data As Integer, ByRef crcOut As Integer)
	End Interface

	Public Class CChecksumClass
		Implements CChecksum

		''' <summary>crcOut = the CRC crcIn carried on over the byte data.</summary>
		Public Sub calc_crc16(ByVal crcIn As Integer, ByVal data As Integer, ByRef crcOut As Integer) Implements CChecksum.calc_crc16
			Dim crc As Integer = (crcIn And &HFFFF) Xor (data And &HFF)
			Dim bit As Integer
			For bit = 1 To 8
				If (crc And 1) <> 0 Then
					crc = (crc >> 1) Xor &HA001
				Else
					crc = crc >> 1
				End If
			Next bit
			crcOut = crc
		End Sub

	End Class

End Namespace
