Option Strict Off
Option Explicit On
Module modEncryption
Private Const mcMODULE_NAME As String = "modEncryption"


Private Const MAX_DATA_SIZE As Short = 1024

' VB_blockEncrypt comes from the stubs' Win32.CbxEnc module and takes the IV and data arrays.

''' <summary>
''' Output layout is a 16-byte random IV, then the plaintext length as 2 bytes high-byte first, then
''' the ciphertext. Each chunk is padded to a multiple of 16, so 20 bytes in gives 18 + 32 = 50
''' bytes out.
''' </summary>
Public Function EncryptData(ByVal OutData As Object, ByVal Key As String) As Object
        
    Dim FLKey As New Compatibility.VB6.FixedLengthString(32)
    Dim Ivector(15) As Byte ' initial vector (unique vector to ensure unique encryption)
    Dim TempData(MAX_DATA_SIZE - 1) As Byte
    Dim LengthOfBytesToEncrypt As Integer ' for byte addition for length not divisable by 16
    Dim LoopPtr As Integer
    Dim TotalBytes As Short
    Dim FinalBuff() As Byte
    Dim NextDataToSend As Short
    Dim BytesThisPass As Short
    Dim OldUBound As Short
    Dim Rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
    
    On Error GoTo ErrorHandler
    
    ' set the encryption Key
    FLKey.Value = Key
        
    ' TotalBytes is a Short, so input over 32767 bytes overflows, goes to the error handler, and
    ' the function returns Nothing.
    TotalBytes = UBound(OutData) + 1
    
    ' Build up the InitilizationVector
    ReDim FinalBuff(17)
    Rng.GetBytes(Ivector)
    For LoopPtr = 0 To 15
        FinalBuff(LoopPtr) = Ivector(LoopPtr)
    Next LoopPtr
    ' DecryptData rebuilds this length as byte 16 * 256 + byte 17, so the byte order must match.
    FinalBuff(16) = HiByte(TotalBytes)
    FinalBuff(17) = LoByte(TotalBytes)
    
    ' Do the encryption in 1K chunks
    NextDataToSend = 0
    ' The loop always runs at least once, so empty input still yields the 18-byte header.
    Do
        If (TotalBytes - NextDataToSend) < MAX_DATA_SIZE Then
            BytesThisPass = TotalBytes - NextDataToSend
        Else
            BytesThisPass = MAX_DATA_SIZE
        End If
        For LoopPtr = NextDataToSend To NextDataToSend + BytesThisPass - 1
            TempData(LoopPtr - NextDataToSend) = OutData(LoopPtr)
        Next LoopPtr
        ' Get close to proper size buffer
        For LoopPtr = NextDataToSend + BytesThisPass To NextDataToSend + MAX_DATA_SIZE - 1
            TempData(LoopPtr - NextDataToSend) = 0
        Next LoopPtr
        
        ' LengthOfBytesToEncrypt must be divisible by 16
        ' plaintext to be encrypted
        ' and encrypt it
        NextDataToSend = NextDataToSend + BytesThisPass
        LengthOfBytesToEncrypt = BytesThisPass
        ' Rounds up to the cipher block size, for example 20 to 32. A full 1024-byte chunk is
        ' unchanged.
        If ((LengthOfBytesToEncrypt Mod 16) <> 0) Then LengthOfBytesToEncrypt = LengthOfBytesToEncrypt + (16 - (LengthOfBytesToEncrypt Mod 16))
        ' Only the final chunk is ever padded. This keeps every earlier chunk exactly 1024 bytes,
        ' which DecryptData relies on when it splits the ciphertext.
        VB_blockEncrypt(Ivector, FLKey.Value, LengthOfBytesToEncrypt, TempData, 255)
        
        ' Build up output buffer
        OldUBound = UBound(FinalBuff)
        ReDim Preserve FinalBuff(OldUBound + LengthOfBytesToEncrypt)
        For LoopPtr = 0 To LengthOfBytesToEncrypt - 1
            FinalBuff(OldUBound + LoopPtr + 1) = TempData(LoopPtr)
        Next LoopPtr
    
    Loop While TotalBytes > (UBound(FinalBuff) - 17)

    EncryptData = Compatibility.VB6.Support.CopyArray(FinalBuff)
    
ExitPoint:
    On Error Resume Next
    Exit Function
    
ErrorHandler:
    With gErrObj
        .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "EncryptData()", "", 0, "", "", gWarningLevel, "")
        .AddlText = ""
        .LogError()
    End With
    Resume ExitPoint
    Resume

End Function


''' <summary>
''' Expects exactly the layout EncryptData produces. Returns Nothing if the length check fails or an
''' error is logged.
''' </summary>
Public Function DecryptData(ByVal InData As Object, ByVal Key As String) As Object
    
    Dim FLKey As New Compatibility.VB6.FixedLengthString(32)
    Dim Ivector(15) As Byte ' initial vector (unique vector to ensure unique encryption)
    Dim TempData(MAX_DATA_SIZE - 1) As Byte
    Dim DecryptBuffer() As Byte
    Dim PlainText() As Byte
    Dim NumBytesRead As Short
    Dim TotalBytesToDecrypt As Short
    Dim LengthOfBytesToDecrypt As Integer ' for byte addition for length not divisable by 16
    Dim LoopPtr As Integer
    Dim BytesThisPass As Short
    Dim NextDataToDecrypt As Short
    Dim OutBuffPtr As Short
    
    On Error GoTo ErrorHandler
    
    ' set the encryption Key
    FLKey.Value = Key
    
    NumBytesRead = UBound(InData) + 1
    
    ' the encrypted buffer should ALWAYS be divisable by 16
    ' the "- 18" is for the additional 18 bytes (16 bytes for the Ivector and
    ' 2 bytes for the total number of bytes)
    If ((NumBytesRead - 18) Mod 16) <> 0 Then
     Exit Function
    End If
    
    ' read in bytes which are the Ivector
    ReDim DecryptBuffer(UBound(InData) - 18)
    For LoopPtr = 0 To 15
        Ivector(LoopPtr) = InData(LoopPtr)
    Next LoopPtr
    
    ' next two bytes is the actual size
    TotalBytesToDecrypt = (InData(16) * 256) + InData(17)
    If TotalBytesToDecrypt > (NumBytesRead - 18) Then
     Exit Function
    End If
    
    ' Get encrypted bytes
    For LoopPtr = 18 To UBound(InData)
        DecryptBuffer(LoopPtr - 18) = InData(LoopPtr)
    Next LoopPtr
        
    ReDim PlainText(TotalBytesToDecrypt - 1)
    OutBuffPtr = 0
    NextDataToDecrypt = 0
    Do
        ' Ciphertext is cut into 1024-byte chunks, matching the chunks EncryptData produced.
        If ((NumBytesRead - 18 - NextDataToDecrypt) < MAX_DATA_SIZE) Then
            BytesThisPass = NumBytesRead - 18 - NextDataToDecrypt
        Else
            BytesThisPass = MAX_DATA_SIZE
        End If
        
        For LoopPtr = NextDataToDecrypt To NextDataToDecrypt + BytesThisPass - 1
            TempData(LoopPtr - NextDataToDecrypt) = DecryptBuffer(LoopPtr)
        Next LoopPtr
        ' Get close to proper size buffer
        For LoopPtr = NextDataToDecrypt + BytesThisPass To NextDataToDecrypt + MAX_DATA_SIZE - 1
            TempData(LoopPtr - NextDataToDecrypt) = 0
        Next LoopPtr
        NextDataToDecrypt = NextDataToDecrypt + BytesThisPass
        ' Decryption uses the same native routine with the byte count negated.
        LengthOfBytesToDecrypt = -BytesThisPass
        VB_blockEncrypt(Ivector, FLKey.Value, LengthOfBytesToDecrypt, TempData, 255)

       For LoopPtr = 0 To BytesThisPass - 1
            ' Drops the zero padding beyond the length stored in the header.
            If (OutBuffPtr <= UBound(PlainText)) Then
                PlainText(OutBuffPtr) = TempData(LoopPtr)
                OutBuffPtr = OutBuffPtr + 1
            End If
        Next LoopPtr
        
    Loop Until (TotalBytesToDecrypt <= OutBuffPtr)
 
    DecryptData = Compatibility.VB6.Support.CopyArray(PlainText)

ExitPoint:
    On Error Resume Next
    Exit Function
    
ErrorHandler:
    With gErrObj
        .Add(CStr(Err.Number), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "DecryptData()", "", 0, "", "", gWarningLevel, "")
        .AddlText = ""
        .LogError()
    End With
    Resume ExitPoint
    Resume
    
End Function
End Module
