Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class clsPanelMsg
	
	Private Const mcMODULE_NAME As String = "clsPanelMsg"
	
	Dim MsgHeader As Byte
	Dim MsgLengthLo As Short
	Dim MsgLengthHi As Byte
	Dim MsgAppId As Byte
	Dim MsgReserve8() As Byte
	Dim MsgCommand As Byte
	Dim MsgReserve4() As Byte
	Dim MsgChksumHi As Byte
	Dim MsgChksumLo As Byte
	Dim MsgLength As Byte
	Public MsgParams As Object
	
	Public szGUID As String
	Public MsgType As modGlobals.eMsgType
	Public Name As String
	Public Timestamp As Date
	Public Description As String
	Public Priority As Short
	Public Abort As Boolean
	Public Auto_Renamed As Boolean
	Public parent As Object
	
	Public OutputData As Object
	Public CallBackFlag As Boolean
	Public RetryCount As Short
	Public RetryMax As Short
	Public TimeOut As Short
	
	Function SendCmd(ByRef CommandNo As modFunctions.ECommands, Optional ByRef FunctionNo As Object = 40) As Integer
		' ------------------------------------------------------------
		' PURPOSE:   This method outputs the command cmdmsg to the EZ-200
		'            and adds it to the respective queue.
		' ------------------------------------------------------------
		'Set up the static portion of header and output buffer
		On Error GoTo ErrHandler
		
		
		MsgHeader = 119
		If modGlobals.gCommControl.Name = modGlobals.GetMultiString(1356) Then
			MsgAppId = 129
		Else
			MsgAppId = 128
		End If
		
		MsgCommand = CommandNo
		
		' cmdEndSession/EOT will wait for an EOT
		If (CommandNo <> modFunctions.ECommands.cmdEndSession) OrElse (CommandNo = modFunctions.ECommands.cmdEndSession AndAlso MsgParams(2) = 48) Then
			' Only cmdEndSession with a MsgParams(2) other than 48 keeps its existing TimeOut.
			' OrElse reads MsgParams(2) only for cmdEndSession.
			TimeOut = 100
		End If
		
		OutputData = OutputBuffer
		' A failed build returns Nothing, so report an error instead of queueing it.
		If OutputData Is Nothing Then
			Err.Raise(5)
		End If
		
		' add the message to the outgoing queue
		If Not FQueue Is Nothing Then
			Dim iStatus As Integer
			iStatus = FQueue.Add_Renamed(szGUID, parent.szGUID, parent.Name, "", Name, Priority, Auto_Renamed, OutputData)
			' A nonzero status jumps to ErrHandler, which logs it and returns that number.
			If iStatus Then
				Err.Raise(iStatus)
			End If
		End If
		
		' Zero is also returned when there is no queue, even though nothing was queued.
		SendCmd = 0
		
ExitHere: 
		On Error Resume Next
		Exit Function
		
ErrHandler: 
		SendCmd = Err.Number
		Dim oErr As ErrorObject.clsErrorObject
		oErr = gErrObj
		oErr.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SendCmd()", "", 0, "", "", gWarningLevel, "")
		oErr.AddlText = ""
		oErr.LogError()
		oErr = Nothing
		Resume ExitHere
		Resume
		
	End Function
	
	Private ReadOnly Property Length() As Short
		Get
			' --------------------------------------------------------------------------
			' PURPOSE: Returns the Length value
			
			' PREREQ:  (1) Must assign MsgParams
			
			' --------------------------------------------------------------------------
			On Error GoTo ErrHandler
			
			If Not IsNothing(MsgParams) Then
				' Index 0 of MsgParams is never sent, so 17 covers 15 fixed bytes plus 2 trailing
				' bytes. For example, UBound 3 gives a length of 20. A sum over 255 overflows the
				' Byte, and the error is logged.
				MsgLength = UBound(MsgParams) + 17
			Else
				MsgLength = 17
			End If
			
			Length = MsgLength
			
ExitHere: 
			On Error Resume Next
			Exit Property
			
ErrHandler: 
			Dim oErr As ErrorObject.clsErrorObject
			oErr = gErrObj
			oErr.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Length[Get]", "", 0, "", "", gWarningLevel, "")
			oErr.AddlText = ""
			oErr.LogError()
			oErr = Nothing
			Resume ExitHere
			Resume
			
		End Get
	End Property
	
	Public ReadOnly Property OutputBuffer() As Object
		Get
			' ----------------------------------------------------------------------------
			' PURPOSE: Builds the output_buffer() array, calculates the checksum,
			'          and sets MsgLength
			
			' PREREQ:  (1) Must assign MsgParams first
			'          (2) Class variables must be set
			' ----------------------------------------------------------------------------
			On Error GoTo ErrHandler
			
			' Wraps 255 back to 0 before the increment, so sent IDs run 1 to 255. Every read of
			' OutputBuffer uses up one ID.
			If Not (gTransactionID < 255) Then gTransactionID = 0
			gTransactionID = gTransactionID + 1
			
			' Reading Length here sets MsgLength, which the length bytes and checksum positions
			' below depend on, so this line must come first.
			Dim output_buffer(Length - 1) As Byte
			Dim output_buffer_hash(Length - 3) As Byte
			Dim i As Short
			
			' Assign the items of output_buffer() the corresponding message fields
			output_buffer(0) = MsgHeader ' Message Header
			
			MsgLengthHi = HiByte(MsgLength) ' Parse byte into hi/lo
			MsgLengthLo = LoByte(MsgLength)
			output_buffer(1) = MsgLengthHi
			output_buffer(2) = MsgLengthLo
			
			output_buffer(3) = MsgAppId ' MsgAppId
			For i = 0 To 7
				output_buffer(4 + i) = MsgReserve8(i) ' reserved Byte(s)
			Next i
			
			output_buffer(12) = modGlobals.gSessionId ' From the dashboard controller
			output_buffer(13) = gTransactionID
			output_buffer(14) = MsgCommand ' MsgCommand
			
			' Fill in message parameters, if they exist
			
			If Not (IsNothing(MsgParams)) Then
				' Parameter i goes to byte 14 + i. With UBound 3, parameters fill bytes 15 to 17,
				' and bytes 18 and 19 stay free for the checksum or hash.
				For i = LBound(MsgParams) + 1 To UBound(MsgParams)
					output_buffer(14 + i) = MsgParams(i)
				Next i
			End If
			
			Dim temp_buffer() As Byte
			Dim pscd As Short
			Dim varTransactionID As Byte
			
			' Redim temp_buffer before each encryption
			ReDim temp_buffer(UBound(output_buffer))
			' Array assignment shares one array, so the writes to temp_buffer below also change
			' output_buffer.
			temp_buffer = output_buffer
			
			' "var" passcode and calculate transaction id
			pscd = Val("&H" & Right(gPassCode, 2))
			varTransactionID = ((gTransactionID + pscd) And 255)
			
			' Calculate and add the CRC-16 checksum bytes
			' Calculated on unencrypted bytes of temp_buffer
			Dim checksum As Integer
			If gCommControl.Name = modGlobals.GetMultiString(1356) Then
				If MsgCommand = 63 Then
					' Bytes 18 and 19 need a buffer of at least 20 bytes, so UBound(MsgParams)
					' must be 3 or more. A shorter buffer raises an error, which is logged, and
					' OutputBuffer returns Nothing.
					temp_buffer(18) = Rand(1, 250) 'add noise
					temp_buffer(19) = Rand(1, 250)
					output_buffer = temp_buffer
				Else
					If Not (key1 Is Nothing) Then
						' Matches hashalgo equation in portapp.ARM
						temp_buffer(18) = HashAlgo((MsgLengthLo), (gTransactionID), 1)
						temp_buffer(19) = HashAlgo((MsgLengthLo), (gTransactionID), 2)
					End If
				End If
			End If
			' Only the other control gets a CRC. It covers every byte except the last two and is
			' stored high byte first.
			If gCommControl.Name <> modGlobals.GetMultiString(1356) Then
				For i = 0 To UBound(output_buffer_hash)
					output_buffer_hash(i) = output_buffer(i)
				Next i
				checksum = Calc_crc16(output_buffer_hash)
				
				MsgChksumHi = HiByte(checksum)
				MsgChksumLo = LoByte(checksum)
				output_buffer(MsgLength - 2) = MsgChksumHi
				output_buffer(MsgLength - 1) = MsgChksumLo
			Else
				AddLogEntry("Send: Unencrypted format", temp_buffer)
			End If
			
			
			OutputBuffer = VB6.CopyArray(output_buffer)
			
ExitHere: 
			On Error Resume Next
			Exit Property
			
ErrHandler: 
			Dim oErr As ErrorObject.clsErrorObject
			oErr = gErrObj
			oErr.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "OutputBuffer[Get]", "", 0, "", "", gWarningLevel, "")
			oErr.AddlText = ""
			oErr.LogError()
			oErr = Nothing
			Resume ExitHere
			Resume
			
		End Get
	End Property
	
	Private Sub Class_Initialize_Renamed()
		' Fill these with some default or initial values
		On Error GoTo ErrHandler
		
		Timestamp = Now
		RetryMax = gNumOfNaks
		AddGUIDObject(Me)
		
ExitHere: 
		On Error Resume Next
		Exit Sub
		
ErrHandler: 
		Dim oErr As ErrorObject.clsErrorObject
		oErr = gErrObj
		oErr.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Class_Initialize()", "", 0, "", "", gWarningLevel, "")
		oErr.AddlText = ""
		oErr.LogError()
		oErr.Clear()
		oErr = Nothing
		Resume ExitHere
		Resume
		
	End Sub
	
	Public Sub New()
		' Both arrays stay all zero. MsgReserve8 fills bytes 4 to 11.
		ReDim MsgReserve8(7)
		ReDim MsgReserve4(3)
		Class_Initialize_Renamed()
	End Sub
End Class
