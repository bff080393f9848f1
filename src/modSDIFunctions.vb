' Sends single commands to a panel. Each function fills a byte parameter array, wraps it in a
' clsPanelMsg with priority 5 and the caller's parent object, and sends it with a command code and
' the value 40. A non-zero SendCmd result is raised as ERR_CONNECTION_TERMINATED; the handler
' shows and logs it through gErrObj and returns the error number, while success returns 0. No
' reply data is read here.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module modSDIFunctions
	
	Const mcMODULE_NAME As String = "modSDIFunctions"
	
	Function SDIRequestCRC(ByRef ParentObj As Object) As Object
		' Nine bytes, indices 0 to 8, all left zero.
		Dim bData(8) As Byte '0 thru 8
		
		On Error GoTo ErrHandler
		
		Dim PanelMsg As clsPanelMsg
		
		Dim Block As Short
		
		PanelMsg = New clsPanelMsg
		
		With PanelMsg
        ' The loop skips index 0, which keeps its default zero anyway.
        For Block = 1 To 8
            bData(Block) = 0
        Next Block
		.MsgParams = VB6.CopyArray(bData)
		.Name = "Request Total CRC"
		.Description = "Request Total CRC"
		.Priority = 5
		.Abort = False
		.parent = ParentObj
		End With
		
		' Uses the panel-status command with an all-zero payload.
		Dim retval As Integer = PanelMsg.SendCmd(ECommands.cmdREQ_PANELSTAT, 40)
		If retval <> 0 Then
			Err.Raise(ERR_CONNECTION_TERMINATED)
		End If
		
		' Returned as a Short inside an Object, unlike the Integer results of the other functions.
		SDIRequestCRC = CShort(0) 'No Error
		
ExitFunction: 
		On Error Resume Next
		PanelMsg = Nothing
		Exit Function
		
ErrHandler: 
		' Err.Number becomes the return value, so callers test for non-zero.
		SDIRequestCRC = Err.Number
		With gErrObj
			.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SDIRequestCRC()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.MsgBox_Renamed()
			.LogError()
		End With
		Resume ExitFunction
		
	End Function
	
	
	
	Function PutConfigurationData(ByRef cBlock As Short, ByRef DataBytes() As Object, ByRef ParentObj As Object) As Integer
		
		On Error GoTo ErrHandler
		
		Dim PanelMsg As New clsPanelMsg
		' Eight header bytes plus one per data item: four items at indices 0 to 3 give an array
		' indexed 0 to 11.
		Dim bData(7 + UBound(DataBytes) - LBound(DataBytes) + 1) As Byte
		
		Dim Block As Short
		
		':EZ200:5 Byte 1 contains the block ID (WID). Data starts with Byte 9.
		bData(1) = CByte(cBlock)
		bData(2) = 0
		bData(3) = 0
		For Block = 1 To 4
			bData(3 + Block) = 0
		Next Block
		
		For Block = LBound(DataBytes) To UBound(DataBytes)
			' With LBound 0 the items fill index 8 onward; a value outside 0 to 255 makes CByte
			' fail, and the handler returns that error.
			bData(8 + Block) = CByte(DataBytes(Block))
		Next Block
		
		With PanelMsg
        .MsgParams = VB6.CopyArray(bData)
        .Name = "Write cBlock"
        .Description = "SDI - WID" & cBlock
        .Priority = 5
        .Abort = False
        .parent = ParentObj
		End With
		
		Dim retval As Integer = PanelMsg.SendCmd(ECommands.cmdWIB, 40)
		If retval <> 0 Then
			Err.Raise(ERR_CONNECTION_TERMINATED)
		End If
		
		PutConfigurationData = 0 'No Error
		
ExitFunction: 
		On Error Resume Next
		PanelMsg = Nothing
		Exit Function
		
ErrHandler: 
		PutConfigurationData = Err.Number
		With gErrObj
			.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "PutConfigurationData()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.MsgBox_Renamed()
			.LogError()
		End With
		Resume ExitFunction
		
	End Function
	
	''' <summary>
	''' Sends only the block ID at index 1 with the other eight bytes zero; the result is a status
	''' code, not the block contents.
	''' </summary>
	Function GetConfigurationData(ByRef cBlock As Short, ByRef ParentObj As Object) As Integer
        Dim bData(8) As Byte
		
		On Error GoTo ErrHandler
		
		Dim PanelMsg As New clsPanelMsg
		
		Dim Block As Short
		
		'Byte 1 contains the block ID (RID). Data starts with Byte 9.
		bData(1) = CByte(cBlock)
		For Block = 2 To 8
			bData(Block) = 0
		Next Block
		
		With PanelMsg
        .MsgParams = VB6.CopyArray(bData)
        .Name = "Request cBlock"
        .Description = "SDI - RID" & cBlock
        .Priority = 5
        .Abort = False
        .parent = ParentObj
		End With
		
		Dim retval As Integer = PanelMsg.SendCmd(ECommands.cmdRIB, 40)
		If retval <> 0 Then
			Err.Raise(ERR_CONNECTION_TERMINATED)
		End If
		
		GetConfigurationData = 0 'No Error
		
ExitFunction: 
		On Error Resume Next
		PanelMsg = Nothing
		Exit Function
		
ErrHandler: 
		GetConfigurationData = Err.Number
		With gErrObj
			.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "GetConfigurationData()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.MsgBox_Renamed()
			.LogError()
		End With
		Resume ExitFunction
		
	End Function
	
	Function SDIRequestDataLock(ByRef ParentObj As Object) As Integer
        ' Three zero bytes, sent below with the same command code as GetConfigurationData.
        Dim bData(2) As Byte
		
		On Error GoTo ErrHandler
		
		Dim PanelMsg As New clsPanelMsg
		
		With PanelMsg
		'Byte[1] - null terminator.
		'Byte[2] - end cBlock.
		bData(1) = 0
		bData(2) = 0
        .MsgParams = VB6.CopyArray(bData)
        .Name = "Request Data Lock"
        .Description = "SDI - Request Data Lock"
        .Priority = 5
        .Abort = False
        .parent = ParentObj
		End With
		
		Dim retval As Integer = PanelMsg.SendCmd(ECommands.cmdRIB, 40)
		If retval <> 0 Then
			Err.Raise(ERR_CONNECTION_TERMINATED)
		End If
		
		
		SDIRequestDataLock = 0 'No Error
		
ExitFunction: 
		On Error Resume Next
		PanelMsg = Nothing
		Exit Function
		
ErrHandler: 
		SDIRequestDataLock = Err.Number
		With gErrObj
			.Add(Err.Number.ToString(), "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "SDIRequestDataLock()", "", 0, "", "", gWarningLevel, "")
			.AddlText = ""
			.MsgBox_Renamed()
			.LogError()
		End With
		Resume ExitFunction
		
	End Function
End Module
