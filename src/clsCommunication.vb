' Exposes a COM-creatable IDSComm implementation whose overrides open the program's forms and
' manage the logs and message queue. State lives in globals such as gPIF, gSettings, gTwoFish,
' FQueue and gErrObj rather than instance fields, so gPIF must be set, for example through Pif,
' before CommStartup reads parameters from it. Functions with handlers return 0 on success; on an
' error the handler logs it through gErrObj and the function returns Err.Number.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports NET_RpsTLB
Imports NET_MultiString
Imports NET_MsgQ
Imports ErrorObject

<System.Runtime.InteropServices.ProgId("clsCommunication_NET.clsCommunication")> _
Public Class clsCommunication
	Inherits IDSComm
	Private Const mcMODULE_NAME As String = "clsCommunication"
	
	Private Sub Class_Initialize_Renamed()
		Call InitApplicationVariables()
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		
		On Error Resume Next
		
	End Sub
	
    ''' <summary>
    ''' CommControl and Description have empty accessors: a read returns Nothing and an assigned
    ''' value is discarded.
    ''' </summary>
    Public Property CommControl() As Object
        Get

        End Get
        Set(ByVal value As Object)

        End Set
    End Property
	Public Property Description() As String
		Get
			
		End Get
		Set(ByVal Value As String)
			
		End Set
	End Property
	''' <summary>
	''' Always reports the running executable's name; assignments are ignored.
	''' </summary>
	Public Property Name() As String
		Get
			Name = VB6.GetEXEName()
		End Get
		Set(ByVal Value As String)
			
		End Set
	End Property
	Public Property Pif() As IPifDef
		Get
			' If reading gPIF fails, the handler logs it and the property returns Nothing instead
			' of raising.
			On Error GoTo ProcError
			
			Pif = gPIF
			
ProcExit: 
			On Error GoTo 0
			Exit Property
			
ProcError: 
			
			' Logs the error number as text with date, time, module and routine; clearing AddlText
			' and the object afterwards makes the next error start empty.
			gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "Pif[Get]",,,,, gWarningLevel)
			
			gErrObj.AddlText = ""
			
			gErrObj.LogError()
			gErrObj.Clear()
			Resume ProcExit
			Resume
			
		End Get
        Set(ByVal Value As IPifDef)
            On Error GoTo ProcError

            gPIF = Value

ProcExit:
            On Error GoTo 0
            Exit Property

ProcError:
            gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "Pif[Set]",,,,, gWarningLevel)

            gErrObj.AddlText = ""

            gErrObj.LogError()
            gErrObj.Clear()
            Resume ProcExit
            Resume

        End Set
	End Property
	Public Property Settings() As ICommSettings
		Get
			On Error GoTo ProcError
			
			Settings = gSettings
			
ProcExit: 
            On Error GoTo 0
            Exit Property

ProcError: 

			gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "Settings[Get]",,,,, gWarningLevel)
			
			gErrObj.AddlText = ""
			
			gErrObj.LogError()
			gErrObj.Clear()
			Resume ProcExit
			Resume
			
		End Get
        Set(ByVal Value As ICommSettings)

            On Error GoTo ProcError

            gSettings = Value

            ' A Nothing value is stored but skips the GUID and encryption checks, leaving
            ' gPanelGUID and gTwoFish as they were.
            If Not gSettings Is Nothing Then

                gPanelGUID = gSettings.szPanelGUID

                ' gTwoFish can only be turned off here: it stays True only for a key of exactly 32
                ' characters and a type other than eNone. A 16-character key sets it False, and a
                ' later valid key does not restore it.
                If gTwoFish Then gTwoFish = (Len(gSettings.sEncryptionKey) = 32)
                If gTwoFish Then gTwoFish = (gSettings.EncryptionType <> ICommSettings.eEncryptionTypes.eNone)
            End If

ProcExit:
            On Error GoTo 0
            Exit Property

ProcError:
            gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "Settings[Set]",,,,, gWarningLevel)
            gErrObj.AddlText = ""
            gErrObj.LogError()
            gErrObj.Clear()
            Resume ProcExit
            Resume

        End Set
	End Property
	Public Overrides Function CommSendReceive() As Integer
		On Error GoTo ProcError
		
		' The new form is kept in Fsync and handed to CheckPanelSyncronization; any nonzero result
		' raises vbObjectError + 5001, so the caller receives -2147216503.
		Fsync = New frmPanelSyncro()
		
        Dim lReturn As Integer = CheckPanelSyncronization(Fsync)

        If lReturn <> 0 Then Err.Raise(vbObjectError + 5001)

		CommSendReceive = System.Math.Abs(0)
		
ProcExit: 
		On Error Resume Next
		Exit Function
		
ProcError: 
        CommSendReceive = Err.Number

        gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "CommSendReceive()",,,,, gWarningLevel)
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ProcExit
        Resume

    End Function
	Public Overrides Function CommShutdown(Optional ByRef Force As Boolean = False) As Integer
		On Error GoTo ProcError
		
		Dim oForm_frmDisconnect As frmDisconnect
		
		' Forcing flags in-progress work to abort before Disconnect and sets AbortPending after
		' it; either flag is skipped when gCommControl is Nothing.
		If Force Then
			'clear any work in progress and abort
			
            If Not gCommControl Is Nothing Then gCommControl.AbortWorkInProgress = True
			Call Disconnect(0, 48, 5)
			If Not gCommControl Is Nothing Then gCommControl.AbortPending = True
			
		Else 
			
			oForm_frmDisconnect = New frmDisconnect
			
			oForm_frmDisconnect.Display()
			
		End If
		
		CommShutdown = System.Math.Abs(0)
		
' Reached on success and after an error, so the logs are always closed; setting them to Nothing
' makes a repeat call skip them.
ProcExit: 
		On Error Resume Next
		
		oForm_frmDisconnect = Nothing
		
		If Not gLog Is Nothing Then
			
			gLog.CloseLog()
			gLog = Nothing
			
		End If
		
		If Not gIntDiagsLog Is Nothing Then
			
			gIntDiagsLog.CloseInternalDiagsLog()
			gIntDiagsLog = Nothing
			
		End If
		
        Exit Function

ProcError:
		
		CommShutdown = Err.Number
		
        gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "CommShutdown()",,,,, gWarningLevel)
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ProcExit
        Resume

    End Function
	Public Overrides Function CommStartup() As Integer
        Dim nReturn As Short

        On Error GoTo ProcError

        ' An error left over from the last session (the queue's unload lets the objects go before
        ' the Goodbye that unloaded it has returned) is not reported again at this session's end.
        lErrNumber = 0
        Call InitQueue()
		Call InitImmediate()
		
        ' If these calls fail, for example because gPIF is Nothing, ProcExit sees a nonzero result
        ' and closes any open FQueue.
        Call gPIF.GetParam(55, 0, 2, gAutoSync)
        Call gPIF.GetParam(55, 0, 3, gAck1)
        Call gPIF.GetParam(55, 0, 4, gAck2)
		
		FComm = New frmCommInterface
		
		' nReturn starts at 0; only 1 with settings present reports a connection event and
		' synchronizes panel time, and any other value closes the queue.
		FComm.Display(nReturn)
		
		If nReturn = System.Math.Abs(1) And Not gSettings Is Nothing Then
			
            If gSettings.Remote Then
                DSCommEvent(IDSComm.eEventCodes.cpInProgress, 0, VB6.GetEXEName)
            Else
                DSCommEvent(IDSComm.eEventCodes.cpInternetConnect, 0, VB6.GetEXEName)
            End If

            Call RPSPanelTimeSynchronization()
		Else
			
			If Not FQueue Is Nothing Then
				
				FQueue.Close()
				FQueue = Nothing
				
			End If
			
		End If
		
		CommStartup = System.Math.Abs(0)
		
ProcExit:
        On Error Resume Next

        FComm = Nothing

        ' A nonzero result also closes any open queue, so an error does not leave FQueue in use.
        If CommStartup <> 0 And Not FQueue Is Nothing Then
            FQueue.Close()
            FQueue = Nothing
        End If
		
		' Finalize runs on every exit path, and SuppressFinalize keeps the garbage collector from
		' running it again for this object.
		Finalize()

        System.GC.SuppressFinalize(Me)
		
        Exit Function
		
ProcError:
		
		CommStartup = Err.Number

        gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "CommStartup()",,,,, gWarningLevel)
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ProcExit
        Resume

    End Function
	Public Overrides Sub DataArrival(ByRef Data() As Byte)
		
	End Sub
	Public Overrides Function DiagStartup() As Integer
		On Error GoTo ProcError
		
		Dim oForm_frmDiag As frmDiag
		
		oForm_frmDiag = New frmDiag
		' The DiagRefresh timer refreshes the window held here (Closed sets it back to Nothing).
		FDiag = oForm_frmDiag
		
		oForm_frmDiag.Display()
		
		DiagStartup = System.Math.Abs(0)
		
ProcExit: 
		On Error Resume Next
		
		' Only the local reference is dropped; FDiag still holds the window until it closes.
		oForm_frmDiag = Nothing
		
        Exit Function
		
ProcError: 
		
		DiagStartup = Err.Number

        gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "DiagStartup()",,,,, gWarningLevel)
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ProcExit
        Resume

    End Function
    ''' <summary>
    ''' Empty body, so it returns 0 whatever Actions requests.
    ''' </summary>
    Public Overrides Function DoUnattended(ByRef Actions As IDSComm.eUnattendedActions) As Integer
    End Function
	Public Overrides Function HistoryStartup() As Integer
		On Error GoTo ProcError
		
		Dim oForm_fHistory As frmHistory
		
		oForm_fHistory = New frmHistory
		
		' Returns 0 unless creating or showing frmHistory raises an error, whose number is
		' returned instead.
		oForm_fHistory.Display()
		
		HistoryStartup = System.Math.Abs(0)
		
ProcExit: 
		On Error Resume Next
		
		oForm_fHistory = Nothing
		
        Exit Function
		
ProcError: 
		
		HistoryStartup = Err.Number

        gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "HistoryStartup()",,,,, gWarningLevel)
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ProcExit
        Resume

    End Function
	
    Public Overrides Sub SetCallBack(ByRef Obj As Object)

        On Error GoTo ProcError

        ' Stores Obj in ClientCallback; as a Sub, a failure is only logged and never reported to
        ' the caller.
        ClientCallback = Obj

ProcExit:
        On Error GoTo 0
        Exit Sub

ProcError:

        gErrObj.Add(Err.Number.ToString,,,, Today, TimeOfDay(), -1, mcMODULE_NAME, "SetCallBack()",,,,, gWarningLevel)
        gErrObj.AddlText = ""
        gErrObj.LogError()
        gErrObj.Clear()
        Resume ProcExit
        Resume

    End Sub

End Class
